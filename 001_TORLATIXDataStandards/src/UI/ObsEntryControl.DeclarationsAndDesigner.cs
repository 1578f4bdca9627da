/*
 * Holds the layout spacing constants, the lookup from catalog class icon IDs to image slots, the
 * rating action and the designer setup. InitializeComponent fills two image lists with blank 16x16
 * bitmaps and names each slot, so the indexes returned by MapClassIcon land on those key names.
 * Rate copies the current entry fields into a defect record, hands it to the evaluator and shows
 * the returned score and grade.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TORLATIX.Data.Standards.UI
{
  public partial class ObsEntryControl : System.Windows.Forms.UserControl
  {
    #region Internal declarations
    /// <summary>
    /// These spacing values are public static and writable, so changing them affects every layout
    /// computed afterwards. WIDTH_SPACING and HEIGHT_SPACING feed the row height, the command strip
    /// width and the code font size.
    /// </summary>
    public static int WIDTH_SPACING = 10;
    public static int HEIGHT_SPACING = 10;
    public static int LABEL_HEIGHT = 20;
    public static int SCROLLBAR_WIDTH = 25;

    private static string m_resourcePath = null;

    /// <summary>
    /// Callback taking one quantity value. The layout methods use a single lambda of this type both
    /// to initialise and to position each quantity in turn.
    /// </summary>
    private delegate void Quant(ObsQuantValue qv);

    /// <summary>
    /// Maps a catalog class icon ID to an index in imageClass; the match ignores case, and unknown
    /// IDs fall back to index 18. Several IDs share one index, so these numbers must track the key
    /// order set in InitializeComponent.
    /// </summary>
    private int MapClassIcon(string iconID)
    {
      // A null iconID throws here instead of reaching the default branch.
      switch (iconID.ToUpper())
      {
        // Example: "cls_ico_crack" upper-cases to CLS_ICO_CRACK and yields 42, the slot keyed
        // heart_broken.ico.
        case "CLS_ICO_CHANGE": return 38;
        case "CLS_ICO_CONSTR": return 2;
        case "CLS_ICO_OPER": return 1;
        case "CLS_ICO_MISC": return 30;
        case "CLS_ICO_COMMON": return 2;
        case "CLS_ICO_STRUCT": return 5;
        case "CLS_ICO_ABORT": return 15;
        case "CLS_ICO_ABRASION": return 43;
        case "CLS_ICO_BUILDING": return 6;
        case "CLS_ICO_CLEANING": return 16;
        case "CLS_ICO_CORROSION": return 27;
        case "CLS_ICO_CONN_MISS": return 23;
        case "CLS_ICO_CONNECTION": return 24;
        case "CLS_ICO_DEFORMATION": return 26;
        case "CLS_ICO_CONTROL": return 28;
        case "CLS_ICO_CRACK": return 42;
        case "CLS_ICO_DEFECT": return 30;
        case "CLS_ICO_DEVIATION": return 46;
        case "CLS_ICO_DRAINAGE": return 34;
        case "CLS_ICO_FLOODING": return 8;
        case "CLS_ICO_ELEM_MISS": return 23;
        case "CLS_ICO_ELEM_DEFECT": return 30;
        case "CLS_ICO_ENTRY": return 36;
        case "CLS_ICO_MAMHOLE": return 39;
        case "CLS_ICO_PIPE": return 40;
        case "CLS_ICO_OBSTACLE": return 9;
        case "CLS_ICO_JUNCTION": return 41;
        case "CLS_ICO_LEAKY": return 29;
        default: return 18;
      }
    }

    /// <summary>
    /// The evaluator is created and bound on first use only, so a catalog or profile changed after
    /// the first rating is not picked up by this instance.
    /// </summary>
    private void Rate()
    {
      if (m_evaluator == null)
      {
        m_evaluator = new Evaluator();
        m_evaluator.Bind(m_catalog, m_profile);
      }

      // With no clock selection the defect is rated at 0/0 rather than skipped.
      Point raw = new Point(0, 0);
      // A non-null OriginalValue is unboxed as a Point, so any other stored type throws
      // InvalidCastException.
      if (m_clkValue.OriginalValue != null)
        raw = (Point)m_clkValue.OriginalValue;

      // A new Guid is generated on every call, so each rating builds a separate record.
      DefectRecord dr = new DefectRecord(Guid.NewGuid(), 0d, m_obsValue.TextValue, 0);
      // ClockSet packs start into X and end into Y, so Clock1 takes the end point and Clock2 the
      // start point.
      dr.Clock1 = raw.Y;
      dr.Clock2 = raw.X;
      dr.ContinuousDefect = m_cdValue.TextValue;
      dr.Quant1 = m_q1Value.OriginalValue;
      dr.Quant2 = m_q2Value.OriginalValue;
      dr.Quant3 = m_q3Value.OriginalValue;
      dr.Other1 = m_o1Value.OriginalValue;
      dr.Other2 = m_o2Value.OriginalValue;
      dr.Other3 = m_o3Value.OriginalValue;
      dr.AtJoint = m_ajValue.CheckValue();
      dr.Memo = m_memValue.TextValue;

      // The rating result replaces dr, so Score and Grade are read from the returned record.
      dr = m_evaluator.RateSingleDefect(dr, m_catalog.Construction);
      MessageBox.Show("Rating result:\nScore = " + dr.Score + "\nGrade = " + dr.Grade,
        "Defect Rating", MessageBoxButtons.OK, MessageBoxIcon.Information);
    }
    #endregion

    /// <summary>
    /// Fills an image list with blank 16x16 placeholders for the icons the control indexes.
    /// </summary>
    private static void AddBlankImages(System.Windows.Forms.ImageList list, int count)
    {
      // Slots must exist before SetKeyName names them, so count has to exceed the highest index
      // that is named later.
      for (int i = 0; i < count; i++)
        list.Images.Add(new System.Drawing.Bitmap(16, 16));
    }

    #region Component Designer generated code
    protected override void Dispose(bool disposing)
    {
      // Both image lists were created with this container, so disposing it releases them too. The
      // base Dispose runs whether or not disposing is true.
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary> 
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ObsEntryControl));
      this.imageClass = new System.Windows.Forms.ImageList(this.components);
      this.imageCmd = new System.Windows.Forms.ImageList(this.components);
      this.SuspendLayout();
      // 
      // imageClass
      // 
      AddBlankImages(this.imageClass, 48);
      this.imageClass.TransparentColor = System.Drawing.Color.Transparent;
      this.imageClass.Images.SetKeyName(0, "selection_recycle.ico");
      this.imageClass.Images.SetKeyName(1, "wrench.ico");
      this.imageClass.Images.SetKeyName(2, "view.ico");
      this.imageClass.Images.SetKeyName(3, "node.ico");
      this.imageClass.Images.SetKeyName(4, "edit.ico");
      this.imageClass.Images.SetKeyName(5, "cube_molecule.ico");
      this.imageClass.Images.SetKeyName(6, "house.ico");
      this.imageClass.Images.SetKeyName(7, "package.ico");
      this.imageClass.Images.SetKeyName(8, "branch.ico");
      this.imageClass.Images.SetKeyName(9, "bug_green.ico");
      this.imageClass.Images.SetKeyName(10, "component.ico");
      this.imageClass.Images.SetKeyName(11, "breakpoint_selection.ico");
      this.imageClass.Images.SetKeyName(12, "layout_horizontal.ico");
      this.imageClass.Images.SetKeyName(13, "registry.ico");
      this.imageClass.Images.SetKeyName(14, "exchange.ico");
      this.imageClass.Images.SetKeyName(15, "stop.ico");
      this.imageClass.Images.SetKeyName(16, "drink_blue.ico");
      this.imageClass.Images.SetKeyName(17, "bullet_ball_glass_green.ico");
      this.imageClass.Images.SetKeyName(18, "bullet_ball_glass_red.ico");
      this.imageClass.Images.SetKeyName(19, "bullet_ball_glass_yellow.ico");
      this.imageClass.Images.SetKeyName(20, "bullet_ball_glass_blue.ico");
      this.imageClass.Images.SetKeyName(21, "nut_and_bolt.ico");
      this.imageClass.Images.SetKeyName(22, "pill_blue.ico");
      this.imageClass.Images.SetKeyName(23, "pill_red.ico");
      this.imageClass.Images.SetKeyName(24, "pill_green.ico");
      this.imageClass.Images.SetKeyName(25, "flash.ico");
      this.imageClass.Images.SetKeyName(26, "bomb.ico");
      this.imageClass.Images.SetKeyName(27, "coffeebean.ico");
      this.imageClass.Images.SetKeyName(28, "joystick.ico");
      this.imageClass.Images.SetKeyName(29, "tube.ico");
      this.imageClass.Images.SetKeyName(30, "certificate_broken.ico");
      this.imageClass.Images.SetKeyName(31, "flag_blue.ico");
      this.imageClass.Images.SetKeyName(32, "flag_yellow.ico");
      this.imageClass.Images.SetKeyName(33, "element_into.ico");
      this.imageClass.Images.SetKeyName(34, "element_down.ico");
      this.imageClass.Images.SetKeyName(35, "element.ico");
      this.imageClass.Images.SetKeyName(36, "step.ico");
      this.imageClass.Images.SetKeyName(37, "signpost.ico");
      this.imageClass.Images.SetKeyName(38, "replace2.ico");
      this.imageClass.Images.SetKeyName(39, "funnel.ico");
      this.imageClass.Images.SetKeyName(40, "laserpointer.ico");
      this.imageClass.Images.SetKeyName(41, "cubes.ico");
      this.imageClass.Images.SetKeyName(42, "heart_broken.ico");
      this.imageClass.Images.SetKeyName(43, "gears.ico");
      this.imageClass.Images.SetKeyName(44, "line-chart.ico");
      this.imageClass.Images.SetKeyName(45, "dot-chart.ico");
      this.imageClass.Images.SetKeyName(46, "gauge.ico");
      this.imageClass.Images.SetKeyName(47, "compass.ico");
      // 
      // imageCmd
      // 
      AddBlankImages(this.imageCmd, 8);
      this.imageCmd.TransparentColor = System.Drawing.Color.Transparent;
      this.imageCmd.Images.SetKeyName(0, "check.ico");
      this.imageCmd.Images.SetKeyName(1, "delete.ico");
      this.imageCmd.Images.SetKeyName(2, "check2.ico");
      this.imageCmd.Images.SetKeyName(3, "delete2.ico");
      this.imageCmd.Images.SetKeyName(4, "about.ico");
      this.imageCmd.Images.SetKeyName(5, "copy.ico");
      this.imageCmd.Images.SetKeyName(6, "garbage.ico");
      this.imageCmd.Images.SetKeyName(7, "calculator.ico");
      // 
      // ObsEntryControl
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.Margin = new System.Windows.Forms.Padding(4);
      this.Name = "ObsEntryControl";
      this.Size = new System.Drawing.Size(800, 400);
      this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ObsEntryControl_KeyDown);
      this.ResumeLayout(false);

    }
    #endregion
  }
}
