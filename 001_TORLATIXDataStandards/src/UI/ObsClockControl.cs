/*
 * Lets the user pick a span of clock hours on a drawn clock face and reports it as a start and end
 * hour. Show must run once the control has its final size: it loads the face bitmap and derives
 * button size, fonts and the positions of centre button 0 and hours 1 to 12. Mouse clicks, keys
 * and the ClockSet setter all go through SetPoint, which advances the start/end state and draws
 * straight onto the control; each path then calls TimeChanged if one is set. The Paint handler
 * redraws face, highlighted hours and red arc from that same state.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Reflection;
using System.IO;

namespace TORLATIX.Data.Standards.UI
{
  [DefaultProperty("ToString")]
  public class ObsClockControl : System.Windows.Forms.UserControl
  { 
    #region Component Designer generated code
    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
      this.SuspendLayout();
      // 
      // ObsClockControl
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
      this.BackColor = System.Drawing.SystemColors.Control;
      this.Name = "ObsClockControl";
      this.Size = new System.Drawing.Size(204, 204);
      this.Paint += new System.Windows.Forms.PaintEventHandler(this.ObsClockControl_Paint);
      this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ObsClockControl_MouseDown);
      this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ObsClockControl_KeyDown);
      this.ResumeLayout(false);

    }
    #endregion

    #region Internal declarations
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// xPos/yPos is the top-left of the square hit box, xOff/yOff shift only the drawn number, and
    /// grad is the angle in degrees used to draw arcs.
    /// </summary>
    private struct ClockButton
    {
      public int xPos;
      public int yPos;
      public int xOff;
      public int yOff;
      public int grad;
    }

    /// <summary>
    /// Static, so one folder holding uhr.bmp serves every instance; null or empty means look next
    /// to the assembly.
    /// </summary>
    private static string m_resourcePath = null;

    private int m_buttonDim = 30;

    private Image m_clockImage = null;
    /// <summary>
    /// Index 0 is the centre button, 1 to 12 are the hours.
    /// </summary>
    private ClockButton[] m_buttonPoints = new ClockButton[13];

    private Font m_normalFont = null;
    private Font m_boldFont = null;

    private SolidBrush m_blackBrush = new SolidBrush(Color.Black);
    private SolidBrush m_redBrush = new SolidBrush(Color.Red);
    private SolidBrush m_whiteBrush = new SolidBrush(Color.White);

    private Pen m_blackPen = new Pen(Color.Black, 2);
    private Pen m_redPen = new Pen(Color.Red, 2);

    private double m_clockRadius = 0;
    /// <summary>
    /// -1 means no point chosen; start is set before end, and both go back to -1 on a full reset.
    /// </summary>
    private int m_startPoint = -1;
    private int m_endPoint = -1;
    /// <summary>
    /// Start and end both take this value for a full-circle selection, and SetPoint(0) compares the
    /// start against it to toggle that selection off.
    /// </summary>
    private int m_fullClock = 0;

    /// <summary>
    /// Forces the next Paint to draw the selection after ClockSet, then Paint clears it.
    /// </summary>
    private bool m_clockSet = false;
    private bool m_noPaint = false;
    private string m_text = "";

    private ObsClockControl_TimeChanged m_timeChanged = null;
    #endregion

    #region Initializing
    public ObsClockControl()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Example for the default 204x204 size: button size (int)(0.15*204) = 30, font size 12, button
    /// 0 at 87,87.
    /// </summary>
    public void Show() 
    {
      try
      {
        string path = "";
        if (m_resourcePath == null || m_resourcePath == "")
        {
          Assembly assem = Assembly.GetExecutingAssembly();
          path = Path.Combine(Path.GetDirectoryName(assem.Location), "uhr.bmp");
          // Falls back to a Resources folder beside the assembly.
          if (!File.Exists(path)) //Assembly in subdirectory
            path = Path.Combine(Path.GetDirectoryName(assem.Location) + "\\Resources", "uhr.bmp");
        }
        else
        {
          path = Path.Combine(m_resourcePath, "uhr.bmp");
        }

        m_clockImage = new Bitmap(path);
        m_clockRadius = Math.Min(Height, Width) / 2;
        m_buttonDim = CalcButtonDim();
        m_normalFont = new Font("Tahoma", CalcFont(), FontStyle.Regular);
        m_boldFont = new Font("Tahoma", CalcFont(), FontStyle.Bold);
        
        //Rest are offsets based on button 0
        m_buttonPoints[0].xPos = Width/2 - m_buttonDim/2;
        m_buttonPoints[0].yPos = Height/2 - m_buttonDim/2;
        m_buttonPoints[0].xOff = 0;
        m_buttonPoints[0].yOff = 0;
        m_buttonPoints[0].grad = 0;

        // Each hour position is computed from button 0, so button 0 must be set first.
        for (int i=1; i<=12; i++)
          CalcLocation(i);
      }
      catch(CatalogError ex)
      {
      CatalogError._throw(this, ex, ErrorLevel.High);
      }
    }

    /// <summary>
    /// Scales a 156x156 pixel region of the bitmap into the control with a one-pixel margin, then
    /// draws all twelve numbers in black; before Show loads the image it draws nothing.
    /// </summary>
    private void Clear(Graphics _this)
    {
      if (m_clockImage != null)
      {
        _this.DrawImage(m_clockImage, new Rectangle(1, 1, Width-2, Height-2),
          0, 0, 156, 156, GraphicsUnit.Pixel, new System.Drawing.Imaging.ImageAttributes());
        
        for (int i=1; i<=12; i++)
          DrawButton(i, _this, m_normalFont, m_blackBrush);
      }
    }

    private int CalcButtonDim()
    {
      return (int)(0.15 * Width);
    }

    private float CalcFont()
    {
      return (float) (0.4 * m_buttonDim);
    }

    /// <summary>
    /// Angles run counterclockwise from three o'clock, so hour 3 is 360 and hour 12 is 90. The
    /// radius is button 0's own position: with button 0 at 87,87, hour 12 lands at 87,0 and hour 3
    /// at 174,87. The per-hour offsets only nudge the number inside its box.
    /// </summary>
    private void CalcLocation(int buttonNo)
    {
      int degree = 0;
      int xOffset = 0;
      int yOffset = 3;

      switch (buttonNo)
      {
        case 1: degree = 60;
          xOffset += 8;
          yOffset += 2;
          break;
        case 2: degree = 30;
          xOffset += 9;
          yOffset += 3;
          break;
        case 3: degree = 360;
          xOffset += 8;
          yOffset += 1;
          break;
        case 4: degree = 330;
          xOffset += 8;
          yOffset += 2;
          break;
        case 5: degree = 300;
          xOffset += 8;
          yOffset += 3;
          break;
        case 6: degree = 270;
          xOffset += 8;
          yOffset += 3;
          break;
        case 7: degree = 240;
          xOffset += 8;
          yOffset += 3;
          break;
        case 8: degree = 210;
          xOffset += 8;
          yOffset += 2;
          break;
        case 9: degree = 180;
          xOffset += 9;
          yOffset += 1;
          break;
        case 10: degree = 150;
          xOffset += 4;
          yOffset += 2;
          break;
        case 11: degree = 120;
          xOffset += 4;
          yOffset += 2;
          break;
        case 12: degree = 90;
          xOffset += 5;
          yOffset += 1;
          break;
      }

      //Calc relative position to center button 0
      m_buttonPoints[buttonNo].xOff = xOffset;
      m_buttonPoints[buttonNo].yOff = yOffset;
      m_buttonPoints[buttonNo].grad = degree;
      m_buttonPoints[buttonNo].xPos = m_buttonPoints[0].xPos + (int)(m_buttonPoints[0].xPos * Math.Cos(degree * Math.PI / 180));
      m_buttonPoints[buttonNo].yPos = m_buttonPoints[0].yPos - (int)(m_buttonPoints[0].yPos * Math.Sin(degree * Math.PI / 180));
    }

    private void DrawButton(
      int buttonNo, Graphics _this, Font _font, SolidBrush brush)
    {
      RectangleF loc =
        new RectangleF(m_buttonPoints[buttonNo].xPos + m_buttonPoints[buttonNo].xOff,
        m_buttonPoints[buttonNo].yPos + m_buttonPoints[buttonNo].yOff,
        m_buttonDim, m_buttonDim);

      // Overpaints the black normal-font digit left by Clear in white so only the bold red one
      // shows.
      if (_font == m_boldFont)
        _this.DrawString(buttonNo.ToString(), m_normalFont, m_whiteBrush, loc);

      _this.DrawString(buttonNo.ToString(), _font, brush, loc);
    }

    /// <summary>
    /// Draws the arc as 4x4 red squares on a circle of radius Width/2 - buttonDim - 2, walking
    /// angles upward from the end hour to the start hour, which covers the clockwise span from
    /// start to end.
    /// </summary>
    private void DrawCircle(Graphics _this)
    {
      if (m_startPoint >= 0 && m_endPoint >= 0)
      {
        int start = m_buttonPoints[m_startPoint].grad;
        int end = m_buttonPoints[m_endPoint].grad;

        //Little bug: special case of whole circle (start=end)
        Rectangle rect = new Rectangle(0, 0, 4, 4);

        // Equal angles, including picking the same hour twice, draw a full ring with a 5-pixel pen
        // inside the numbers.
        if (start == end)
        {
          rect.X = m_buttonDim;
          rect.Y = m_buttonDim;
          rect.Width = Width - 2*m_buttonDim - 2;
          rect.Height = Height - 2*m_buttonDim - 2;
          _this.DrawEllipse(new Pen(Color.Red, 5), rect);
        }
        else
        {
          int offset = 0;
          // Example: start hour 1 (60) and end hour 3 (360) give i from 360 to 420, which maps
          // back to 0..60.
          if (start < end) //Adjust this to draw smoothly
            offset = 360; //Compensate (e.g. start=330 -> end=60)

          //after each step of 1-degree
          // retrieve circle point and draw a rectangle
          int step;
          for (int i=end; i<=start+offset; i+=2)//Speed Optimization: every other line
          {
            if (i > 360)
              step = i - offset;
            else
              step = i;
            rect.X = (int)((Width/2) + Math.Cos(step * Math.PI / 180) * 
              (Width/2 - m_buttonDim - 2));
            rect.Y = (int)((Height/2) - Math.Sin(step * Math.PI / 180) * 
              (Height/2 - m_buttonDim - 2));

            _this.FillRectangle(m_redBrush, rect);
          }
        }
      }
    }

    /// <summary>
    /// Draws at once through CreateGraphics rather than in Paint, so the Paint handler does not
    /// redraw it.
    /// </summary>
    public void DrawBorder(Color color)
    {
      Pen pen = new Pen(color, 2);
      CreateGraphics().DrawRectangle(pen, 0, 0, Width, Height);
    }
    #endregion

    #region Events
    private void ObsClockControl_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
    {
      if (!m_noPaint)
      {
        Clear(e.Graphics);

        // Hour 0 is skipped here because it is the centre, not a number to highlight.
        if (m_clockSet || m_startPoint >= 0)
        {
          if (m_startPoint > 0)
            DrawButton(m_startPoint, e.Graphics, m_boldFont, m_redBrush);
          if (m_endPoint > 0)
            DrawButton(m_endPoint, e.Graphics, m_boldFont, m_redBrush);
          DrawCircle(e.Graphics);
        }
        // The current selection is redrawn on every paint while a point is chosen.
        m_clockSet = false;
      }
    }

    internal bool NoPaint
    {
      set
      {
        m_noPaint = value;
      }
    }

    /// <summary>
    /// Tests the click against all 13 square boxes at xPos/yPos; the text offsets are ignored, and
    /// each hit calls SetPoint and TimeChanged with null arguments.
    /// </summary>
    private void ObsClockControl_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      int x = e.X;
      int y = e.Y;

      //Where did you click ?
      for (int i=0; i<=12; i++)
      {
        if (x >= m_buttonPoints[i].xPos && x <= m_buttonPoints[i].xPos + m_buttonDim)
        {
          if (y >= m_buttonPoints[i].yPos && y <= m_buttonPoints[i].yPos + m_buttonDim)
          {
            SetPoint(i);
            //TimeChanged
            if (m_timeChanged != null)
              m_timeChanged(sender, null);
          }
        }
      }
    }

    private void ObsClockControl_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
    {
      int buttonNo = 0;

      // Example: 'B' is 66, giving hour 11. Any other key leaves buttonNo at 0, so it acts like
      // the centre button.
      if (e.KeyValue >= 65 && e.KeyValue <= 67)// enter A,B,C for 10-12
        buttonNo = e.KeyValue - 55;
      else if (e.KeyValue >= 48 && e.KeyValue <= 58)// get clock number
      buttonNo = e.KeyValue - 48;

      SetPoint(buttonNo);
      //TimeChanged
      if (m_timeChanged != null)
        m_timeChanged(sender, null);
    }
    #endregion

    #region Functions
    /// <summary>
    /// Works as a small state machine: 0 toggles the full circle, the first hour becomes the start,
    /// the second becomes the end and draws the arc, and a third starts a new selection.
    /// </summary>
    private void SetPoint(int buttonNo)
    {
      Graphics g = CreateGraphics();
      //redraw highlights depending on what button is selected
      if (buttonNo == 0)//If starting pt, toggle full clock selection
      {
        if (m_startPoint == m_fullClock) //CLEAR FULL CLOCK
        {
          Clear(g);
          m_startPoint = -1;//clear
          m_endPoint = -1;//clear
        }
        else //SET FULL CLOCK
        {
          Clear(g);
          m_startPoint = m_fullClock;
          m_endPoint = m_fullClock;
          DrawCircle(g);
        }
      }
      else//Still edit a point - no 0
      {
        // A start of 0 here follows a full-circle selection when FullClock is 0, so the face is
        // wiped and this hour becomes the new start.
        if (m_startPoint == 0)//case hitting anything after 0 make it starting pt
        {
          Clear(g);//Reset complete clock
          m_startPoint = buttonNo;
          m_endPoint = -1;
        }
        else
          if (m_startPoint < 0)//no starting point - set it
        {
          m_startPoint = buttonNo;
          m_endPoint = -1;
          DrawButton(buttonNo, g, m_boldFont, m_redBrush);
        }
        else// starting point set - look for 
          if (m_endPoint < 0)
        {
          m_endPoint = buttonNo;
          DrawButton(buttonNo, g, m_boldFont, m_redBrush);
          DrawCircle(g);
        }
        else // reset end pt (start valid) and draw new
        {
          Clear(g);//Reset complete clock
          m_startPoint = buttonNo;
          m_endPoint = -1;
          DrawButton(buttonNo, g, m_boldFont, m_redBrush);
        }
      }
    }
    #endregion

    #region IDisposable Interface
    /// <summary>
    /// Frees the bitmap first, then lets the base Dispose(true) release components.
    /// </summary>
    public void
    Dispose()
    {
      try
      {
        if (m_clockImage != null) m_clockImage.Dispose();
      }
      catch(CatalogError ex)
      {
      CatalogError._throw(this, ex, ErrorLevel.Undefined);
      }
      m_clockImage = null;
      Dispose(true);
      GC.SuppressFinalize(this);
    }

    /// <summary>
    /// Runs only when Dispose was not called, since Dispose suppresses finalization.
    /// </summary>
    ~ObsClockControl()
    {
      Dispose(false);
    }
    #endregion

    #region Properties
    public static string ResourcePath
    {
      get
      {
        return m_resourcePath;
      }
      set
      {
        m_resourcePath = value;
      }
    }

    public string Text
    {
      get
      {
        return m_text;
      }
      set
      {
        m_text = value;
      }
    }

    [Browsable(false)]
    public ObsClockControl_TimeChanged TimeChanged
    {
      get
      {
        return m_timeChanged;
      }
      set
      {
        m_timeChanged = value;
      }
    }

    public int FullClock
    {
      get
      {
        return m_fullClock;
      }
      set
      {
        m_fullClock = value;
      }
    }

    /// <summary>
    /// The getter returns the start as X and the end as Y, -1 for unset.
    /// </summary>
    public System.Drawing.Point ClockSet
    {
      get
      {
        return new Point(m_startPoint, m_endPoint);
      }
      set
      {
        // With the default FullClock of 0, setting start to 0 makes SetPoint(0) clear both points.
        if (value.X < 0 && value.Y < 0)//NO CIRCLE
        {
          m_startPoint = 0; 
          SetPoint(0);
        }
        else if (value.X == value.Y) //WHOLE CIRCLE
        {
          // A start of 12 differs from the default FullClock of 0, so SetPoint(0) selects the full
          // circle.
          m_startPoint = 12;
          SetPoint(0);
        }
        else
        {
          // Clears the state first so SetPoint(X) takes the no-start branch and SetPoint(Y) then
          // sets the end.
          m_startPoint = -1;
          m_endPoint = -1;
          Clear(CreateGraphics());
          SetPoint(value.X);
          if (value.Y > 0)
            SetPoint(value.Y);
        }
        //TimeChanged
        if (m_timeChanged != null)
          m_timeChanged(this, null);
        m_clockSet = true;
      }
    }

    /// <summary>
    /// Example: a span from 11 to 2 gives "11;2", no selection gives "-1;-1".
    /// </summary>
    public override string ToString()
    {
      return m_startPoint + ";" + m_endPoint;
    }

    public new Type GetType()
    {
      return typeof(TORLATIX.Data.Standards.UI.ObsClockControl);
    }
    #endregion
  }
}
