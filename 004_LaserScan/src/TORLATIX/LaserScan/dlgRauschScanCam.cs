/*
 * Modal dialog that runs the external scanner program and, while it runs, answers distance
 * requests through window messages. On Load it writes its window handle to [DEG] Handle in the INI
 * named by WINKANALiniPath and WINKANALiniName, and starts the macro control if [MACRO] Handle is
 * zero. On closing it clears that handle, and it ends the macro control only if it started it. The
 * button starts the program and polls m_WinCanCOMM every 100 ms into m_Distance, and WndProc
 * replies to each status request with that value. The caller must set the public fields before
 * showing the dialog.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;

using Microsoft.Win32;
using System.Runtime.InteropServices;
using Emgu.CV;
using Emgu.CV.Structure;
using TORLATIX.Core;
namespace TORLATIX.LaserScan
{
  /// <summary>
  /// Summary description for dlgRauschScanCam.
  /// </summary>
  internal class dlgRauschScanCam : System.Windows.Forms.Form
  {
    #region private Konstanten
    private const string CLASS_NAME = "dlgRauschScanCam";
    private const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes.clsLaser;
    private const clsLogging.enmMsgTypes MSG_INFO = clsLogging.enmMsgTypes.monInfo;
    private const clsLogging.enmMsgTypes MSG_WARN = clsLogging.enmMsgTypes.monWarn;
    private const clsLogging.enmMsgTypes MSG_ERR = clsLogging.enmMsgTypes.monErr;

    private const int WM_USER = 0x400;   //1024
    /// <summary>
    /// Custom message in the WM_USER range: 0x400 + 1 = 0x401. It is both the request received and
    /// the reply sent.
    /// </summary>
    private const int WM_from_dll = WM_USER + 1;
    private const int MRAU_DEG_OK = 0x20;
    private const int MRAU_DEG_STATUS = 0x22;
    private const int MRAU_ScanCam_Close = 0x00000700;

    #endregion
    #region var declarations
    /// <summary>
    /// Distance in hundredths of the polled meter value; the polling loop writes it and WndProc
    /// reads it.
    /// </summary>
    int m_Distance;
    bool m_InWndProc;
    clsConfiguration m_WinKanalINI;
    /// <summary>
    /// True only when this dialog started the macro control, so FormClosing does not end one that
    /// was already running.
    /// </summary>
    bool m_MacroStarted;
    #endregion
    /// <summary>
    /// Guards m_Distance between the polling loop and the reply in WndProc.
    /// </summary>
    private readonly object m_locker = new object();

    #region WinAPI-functions
    /// <summary>
    /// SendMessage is synchronous: it returns only after the target window has handled the reply.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint = "SendMessage", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
    [System.Security.SuppressUnmanagedCodeSecurity()]
    static extern IntPtr SendMessage(IntPtr hWnd, int Msg, int wParam, int lParam);
    #endregion
    #region public fields
    /// <summary>
    /// Set by the caller before ShowDialog; the Load handler and the button handler read them.
    /// </summary>
    public string prog;
    public string args;
    public string WINKANALiniPath;
    public string WINKANALiniName;
    public bool m_Logging;
    public TORLATIX.WinCanCOMM_V4.WinCanCOMM m_WinCanCOMM;   // if capture WinCan Data
    #endregion
    #region UI-Declarations
    private System.Windows.Forms.Button btnStartScanCam;
    private System.Windows.Forms.Label lblDistance;
    private System.ComponentModel.IContainer components;
    #endregion

    #region public methods
    public dlgRauschScanCam()
    {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();

      InitializeTranslations();
      this.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath);
    }
    #endregion

    private void InitializeTranslations()
    {
      this.btnStartScanCam.Text = IFaceVXTranslation.Txt(CLASS_NAME, "btnStartScanCam", "Start ScanCam");
      this.Text = IFaceVXTranslation.Txt(CLASS_NAME, "Title", "ScanCam");

    }

    private void dlgRauschScanCam_Load(object sender, System.EventArgs e)
    {
      m_WinKanalINI = new clsConfiguration(WINKANALiniPath, "", WINKANALiniName);
      // create ANSI file
      m_WinKanalINI.CreateANSIFile = true;
      m_WinKanalINI.DontEmbedStringsInQuotationMarks = true;
      if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
        "dlgRauschScanCam_Load", "writing window handle: " + m_WinKanalINI.DocumentFullName + ", [DEG].Handle = "
        + this.Handle.ToInt32().ToString());

      // set window handle. Register a peer window to be a DEG (distanceMeas GotPosition)
      // in the WINKANAL.ini
      int prevDEGHandle = m_WinKanalINI.GetInt("DEG", "Handle", -1);
      // Overwrites any previous handle with this window's handle; FormClosing sets it back to 0.
      m_WinKanalINI.Set("DEG", "Handle", this.Handle.ToInt32());

      bool isRunning = m_WinKanalINI.GetInt("MACRO", "Handle", 0) != 0;
      if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
        "dlgRauschScanCam_Load", "macro control is running: " + (isRunning ? "yes" : "no"));
      // The macro control is started only when the INI reports no running instance.
      m_MacroStarted = !isRunning;
      if (m_MacroStarted)
      {
        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
          "dlgRauschScanCam_Load", "starting macro control");
        
        clsRauschCamControl.Start_Macro(this.Handle.ToInt32());
        clsCore.FindLoadedUnmanagedDll("DmacroP_VC.DLL", true);
      }
    }  // dlgRauschScanCam_Load

    private void dlgRauschScanCam_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
    {
      if (m_MacroStarted)
      {
        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
          "dlgRauschScanCam_FormClosing", "closing macro control");
        clsRauschCamControl.End_Macro();
      }
      // Cleared on every close, whether or not this dialog started the macro control.
      m_WinKanalINI.Set("DEG", "Handle", 0);
    }

    protected override void WndProc(ref Message m)
    {
      m_InWndProc = true;
      // Only WM_from_dll with MRAU_DEG_STATUS is answered, and LParam carries the requesting
      // window's handle; every message still goes on to base.WndProc.
      if (m.Msg == WM_from_dll)
      {
        if (m.WParam.ToInt32() == MRAU_DEG_STATUS)
        {
          clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
            "WndProc", "Distance request. Sending " + m_Distance.ToString());
          lock (m_locker)
          {
            SendMessage(m.LParam, WM_from_dll, MRAU_DEG_OK, (int)m_Distance);
          }

        }
      }
      m_InWndProc = false;
      base.WndProc(ref m);
    }  // WndProc

    #region UI event handlers
    private void btnStartScanCam_Click(object sender, System.EventArgs e)
    {
      StartScanCam();
    }
    #endregion

    /// <summary>
    /// starts ScanCam program with given arguments and polls for distance
    /// value every 100 ms
    /// </summary>
    /// <returns>
    /// true : success/ok
    /// false : monError
    /// </returns>
    private bool StartScanCam()
    {
      Process proc;
      try
      {
        // start program
        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "StartScanCam", 
          "starting: " + prog + " " + args);
        // Disabling the form blocks a second start while the loop pumps messages through DoEvents.
        this.Enabled = false;
        proc = Process.Start(prog, args);
        while (!proc.HasExited)
        {
          // Waits up to 100 ms per pass, so the distance is refreshed about ten times a second
          // until the program exits.
          proc.WaitForExit(100);
          bool isOK = false;
          double value = m_WinCanCOMM.GetValue(global::WinCan.VideoInterfaces.Values.plMeters, out isOK);
          if (isOK) lock (m_locker)
          {
            // The cast truncates while the label rounds: 12.347 stores 1234 and shows 12.35. A
            // failed read keeps the previous value.
            m_Distance = (int)(value * 100.0);
          }
          if (isOK) this.lblDistance.Text = value.ToString("0.00");

          // DoEvents pumps the message queue so that WndProc can answer distance requests while
          // this loop runs on the UI thread.
          System.Windows.Forms.Application.DoEvents();
        }
        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "StartScanCam", "Process ended");
        return true;

      }
      catch (Exception exc)
      {
        clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "StartScanCam", "", exc);
        return false;
      }
      finally
      {
        // Re-enabled after a normal exit and after an exception alike.
        this.Enabled = true;
      }

    }  // StartScanCam
    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing"></param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
      this.btnStartScanCam = new System.Windows.Forms.Button();
      this.lblDistance = new System.Windows.Forms.Label();
      this.SuspendLayout();
      //
      // btnStartScanCam
      //
      this.btnStartScanCam.Location = new System.Drawing.Point(64, 32);
      this.btnStartScanCam.Name = "btnStartScanCam";
      this.btnStartScanCam.Size = new System.Drawing.Size(144, 23);
      this.btnStartScanCam.TabIndex = 0;
      this.btnStartScanCam.Text = "Start ScanCam";
      this.btnStartScanCam.UseVisualStyleBackColor = true;
      this.btnStartScanCam.Click += new System.EventHandler(this.btnStartScanCam_Click);
      //
      // lblDistance
      //
      this.lblDistance.AutoSize = true;
      this.lblDistance.Location = new System.Drawing.Point(16, 64);
      this.lblDistance.Name = "lblDistance";
      this.lblDistance.Size = new System.Drawing.Size(19, 13);
      this.lblDistance.TabIndex = 1;
      this.lblDistance.Text = "----";
      //
      // dlgRauschScanCam
      //
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(271, 88);
      this.Controls.Add(this.lblDistance);
      this.Controls.Add(this.btnStartScanCam);
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "dlgRauschScanCam";
      this.ShowInTaskbar = false;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      this.Text = "ScanCam";
      this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.dlgRauschScanCam_FormClosing);
      this.Load += new System.EventHandler(this.dlgRauschScanCam_Load);
      this.ResumeLayout(false);
      this.PerformLayout();

    }
  }
}
