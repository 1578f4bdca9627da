' Declares the state shared by Form1's members: the designer-created controls, Win32 declarations
' for synthesizing keystrokes and reading joystick positions, virtual-key constants, and plain
' fields for project, recording, licensing, OSD and joystick data. No member here runs logic.
' Every value starts at its type default or its field initializer, and VB runs initializers in
' declaration order when the form is constructed, which is why pressureDistArr can take its value
' from arr. Several Imports name types rather than namespaces (System.Math, System.Array,
' CultureInfo, Marshal, OleDbParameter), which makes their shared members usable unqualified. A
' bare Round therefore means Math.Round, which rounds half to even, so Round(2.5) gives 2.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinListView
Imports System.Threading

Imports System.Data.OleDb

Imports System.ComponentModel

Imports System
Imports System.Collections
Imports System.Data
Imports System.Drawing.Printing
Imports TORLATIX.Tech

Imports IxviTix.clsInterface

Imports System.Math
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinGrid

Imports System.Security.AccessControl
Imports System.Runtime.InteropServices
Imports Nini.Config

Imports TORLATIX.Tech.Multimedia

Imports TORLATIX.Data.Standards

Imports TORLATIX.Tech.CS

Imports System.Management
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Array
Imports System.Data.Common


Imports iTextSharp.text
Imports iTextSharp.text.pdf

Imports Infragistics.Win.UltraWinPropertyGrid
Imports IxviTix.QRZCalculation.QRZ

Imports CyneTec
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports Infragistics.Win.UltraWinEditors
Imports System.Globalization.CultureInfo
Imports OSD.ValvaRiaTG09
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Ports
Imports System.Data.OleDb.OleDbParameter
Imports System.Drawing.Imaging
Imports WC3DHandler
Imports TORLATIX.ValvaRiaCOMM_V4
Imports TORLATIX.PhotoAssistant
Imports System.ServiceModel
Imports TORLATIX.LaserScan

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.

    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    ''' <summary>
    ''' Because the controls are declared WithEvents, handler methods can attach through Handles
    ''' clauses. Assigning a new instance to one of these fields detaches those handlers from the
    ''' old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Form1_Fill_Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' The four dock areas are the form edges where toolbars can dock. They are Private, so only
    ''' Form1 can reach them, while the Friend controls are visible to any code in the same
    ''' assembly.
    ''' </summary>
    Private WithEvents _Form1_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _Form1_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _Form1_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _Form1_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents ButtonRecord As System.Windows.Forms.Button
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents ButtonPause As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Both System.Threading and System.Windows.Forms are imported, and each defines a Timer type,
    ''' so a bare Timer would be ambiguous. That is why the form's timers are declared with the
    ''' fully qualified System.Windows.Forms.Timer.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents UltraGrid1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UltraCombo1 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ButtonOpenProgamFolder As System.Windows.Forms.Button
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraGridContractor As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraGridSec As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraTextEditor2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents UltraTabControl3 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl8 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl9 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraGridSectionDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGrid4 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGrid6 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGrid5 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGrid7 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGridCV As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGridObs As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents UltraGrid8 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGrid9 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraGrid10 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraExpandableGroupBox2 As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel2 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents UltraExpandableGroupBox1 As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents es As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents UltraExplorerBarContainerControl2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ButtonDown As System.Windows.Forms.Button
    Friend WithEvents ButtonUp As System.Windows.Forms.Button
    Friend WithEvents ButtonAddObs As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents no As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents en As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents be As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerOSD As System.Windows.Forms.Timer
    Friend WithEvents UltraTabPageControl7 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UltraGroupBox6 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents jp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelLicNr As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents UltraTabPageControl10 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraActivityIndicator1 As Infragistics.Win.UltraActivityIndicator.UltraActivityIndicator
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents UltraTabPageControl11 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents UltraGroupBox7 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents dk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    ''' <summary>
    ''' A BackgroundWorker raises DoWork on a thread-pool thread, so code handling it must not touch
    ''' controls directly. ProgressChanged and RunWorkerCompleted are raised back on the thread that
    ''' called RunWorkerAsync when that thread is the UI thread.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents ButtonVideo As System.Windows.Forms.Button
    Friend WithEvents ButtonProject As System.Windows.Forms.Button
    Friend WithEvents LabelObsText As System.Windows.Forms.Label
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents UltraTabControl2 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl6 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl12 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl17 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl

#Region "declarations"


    ''' <summary>
    ''' A Declare without a charset modifier marshals strings as Ansi. The call synthesizes one key
    ''' transition, so a press needs a call with dwFlags 0 followed by one with KEYEVENTF_KEYUP.
    ''' Leaving out the key-up call leaves the key logically held down for the rest of the system.
    ''' </summary>
    Declare Sub keybd_event Lib "user32" Alias "keybd_event" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    Public Grabber As clsVCR
    Public projectpath As String

    ''' <summary>
    ''' At class level, Dim makes a field Private, so source, cat, cc, cbc, pa, DE and the other Dim
    ''' fields are visible only inside Form1.
    ''' </summary>
    Dim source As Nini.Config.IniConfigSource

    Public currentproject As String
    Public currentprojectvideos As String
    Public currentprojectfotos As String
    Public currentprojectinclination As String

    Public currentprojectDB As String
    Public currentprojectName As String
    Public grabberstatus As String

    ''' <summary>
    ''' Declared without New, so it is Nothing until something assigns a DataSet to it, and reading
    ''' its tables before then throws NullReferenceException.
    ''' </summary>
    Public ds As DataSet

    '   obs catalog is fed by the output of cbs catalog database, it contains all the valid codes 

    Public videonorm As String

    Public logo As String

    '      locale declarations======================================================





    Dim cat As TORLATIX.Data.Standards.Catalog
    Dim cc As CodeClass
    Dim cbc As BaseCode

    ''' <summary>
    ''' An array declared with empty parentheses has no storage and is Nothing until ReDim or an
    ''' assignment gives it one, so indexing it before that throws NullReferenceException.
    ''' </summary>
    Public CurrentParameters() As CurrentParameters

    Public kbrvalue As String
    Public fotoflag As Boolean

    Public fotocounter As Integer

    ''' <summary>
    ''' The As New initializer creates this object when the form is constructed, before the
    ''' constructor body runs, so it exists even before InitializeComponent.
    ''' </summary>
    Public CObs As New clsCurrentObservation
    Public lang As String
    ''' <summary>
    ''' Fully qualified so the name binds to the PhotoAssistant namespace's clsInterface rather than
    ''' to another clsInterface brought into scope by the imports.
    ''' </summary>
    Dim pa As TORLATIX.PhotoAssistant.clsInterface

    Dim DE As String

    Public oBOB4 As OSD.WinCanTG09.WinCanTG09 'object for OSD

    Public clsWriteDE As clsDE


    'new in VideoVTR -----------------------------------------------
    Dim Timer As Integer
    Dim statusRecording As Integer = 1 ' 1: stopped (as ButtonStop sets it), 0: recording, 2: paused

    Private m_elcard_player As clsVideoPlayback

    Private elcard_player As clsVideoPlayback
    Dim flag As Integer
    Dim video_or_photo As Integer

    Dim fol As frmObsList


    'new in Obs List----------------------------------------------
    Dim Parameter As String ' name of observation parameter 
    Dim cpString As String
    Dim DistanceManual As String
    ''' <summary>
    ''' Even after ReDim, each element of this array of SortedList starts as Nothing and must be
    ''' given its own New SortedList before use.
    ''' </summary>
    Public read() As SortedList


    'Licensing-------------------------------------------------------------

    'enregistrement des valeurs de la licence : 
    Public Licensee As String
    Public Licensdate As String
    Public Licensenumber As String
    ''' <summary>
    ''' A SortedList keeps its entries ordered by key. Add throws ArgumentException on a duplicate
    ''' or Nothing key, while assigning through the Item indexer replaces the value already stored
    ''' under an existing key.
    ''' </summary>
    Public arr As New SortedList

    Private timer4counter As Long

    ''' <summary>
    ''' These Booleans have no initializer, so they read False until Form1 assigns them.
    ''' </summary>
    Private Lic3D As Boolean
    Private LicPA As Boolean

    Public m_ValvaRiaCOMM As TORLATIX.WinCanCOMM_V4.WinCanCOMM

    Dim PDFFile As String

    Public TFH As clsTempFilesContainer

    Public TouchKeyboard As String
    ''' <summary>
    ''' Like the other unbounded arrays, this is Nothing until it is sized, and after ReDim every
    ''' slot holds a zeroed Guid.
    ''' </summary>
    Public stepguid() As Guid

    Public p_keyguid As Guid

    Public laststep As Integer

    Public ACUnit As Integer

    Public g_ProbeName As String

    ''' <summary>
    ''' Decimal, like pressureDist, stores base-10 fractions exactly: 0.1 + 0.2 equals exactly 0.3,
    ''' where Double gives 0.30000000000000004.
    ''' </summary>
    Public hPos As Decimal

    Public pressureDist As Decimal
    ''' <summary>
    ''' SortedList is a reference type and arr is initialized earlier in declaration order, so this
    ''' field points at the same list object as arr. Adding, removing or clearing through either
    ''' name is seen through both, and assigning a new list to one of them later breaks the link.
    ''' </summary>
    Public pressureDistArr As SortedList = arr ' to store pressure code and current distance (the list Button49 clears)
    Public VisibleID As String
    Public UpdateIndicator As Integer
    Public WorkMaskSet As Boolean
    Public OSDJointCounter As Boolean
    Public SectionMaskSet As Boolean
    Public firstline As Boolean
    Public getIncl As Boolean
    Public currentIncFile As String
    Public Debuglabel As Boolean
    Public debuglevel As Integer

    Public lightmode As Integer

    Public configfile As String

    Public DWA_NEU As String


    Public executablefileversion As Integer
    Public databaseversion As Integer
    Public SaveRemark As String
    Dim cp As CyneTec.CyneTec

    ''' <summary>
    ''' Drawing.Color resolves through Imports System, because VB allows a nested namespace to be
    ''' named relative to an imported one, while System.Drawing itself is not imported.
    ''' </summary>
    Dim col As Drawing.Color
    Dim CDCloseNr As String
    Dim SO_ContinousDefect As String

    Private m_XAxis As Integer
    Private m_YAxis As Integer
    Private m_ZAxis As Integer
    Private m_RAxis As Integer

    Private jointcounter As Double

    Private picturebox2image As String

    Private OSDTime As Integer

    ''' <summary>
    ''' These three constants are typed Byte, matching the bVk parameter of keybd_event, so they can
    ''' be passed without conversion. They are the standard Windows codes for Ctrl, Alt and Delete.
    ''' </summary>
    Public Const VK_CONTROL As Byte = &H11
    Public Const VK_MENU As Byte = &H12
    Public Const VK_DELETE As Byte = &H2E

    ''' <summary>
    ''' These constants are typed Integer, so passing one as the Byte bVk argument is a narrowing
    ''' conversion and needs CByte under Option Strict On. VK_C and VK_D are the letter keys, whose
    ''' codes equal the ASCII uppercase letters, for example &amp;H43 is "C".
    ''' </summary>
    Public Const VK_TAB As Integer = &H9
    Public Const VK_UP As Integer = &H26
    Public Const VK_DOWN As Integer = &H28
    Public Const VK_C As Integer = &H43
    Public Const VK_D As Integer = &H44
    ''' <summary>
    ''' Passed in dwFlags to send the release half of a keystroke. A dwFlags value of 0 sends the
    ''' press.
    ''' </summary>
    Public Const KEYEVENTF_KEYUP As Integer = &H2


    '################################################################################################################################
    REM Announce Constants
    Public Const COMPANY_NAME As String = "TORLATIX"
    REM Joystick API Declarations
    Private Const cJoystickQueryTime As Integer = 500
    Private m_GetJoyStickTimer As Integer

    ''' <summary>
    ''' Returns how many joysticks the installed driver supports, not how many are plugged in, and
    ''' returns 0 when no driver is present. Whether a given ID is connected has to be checked
    ''' through joyGetPos or joyGetPosEx.
    ''' </summary>
    Public Declare Function joyGetNumDevs Lib "winmm.dll" () As UInt32

    ''' <summary>
    ''' Fills the JOYINFO structure in place because it is passed ByRef, and returns 0 on success. A
    ''' nonzero code, such as when the device is unplugged, leaves the structure's contents
    ''' unusable.
    ''' </summary>
    Public Declare Function joyGetPos Lib "winmm.dll" (ByVal uJoyID As UInteger, ByRef pji As JOYINFO) As UInteger
    ''' <summary>
    ''' A single structure reused for each query, so after a failed call it may still hold the
    ''' previous reading.
    ''' </summary>
    Private m_pji As JOYINFO

    ''' <summary>
    ''' This attribute skips the runtime's per-call stack walk for unmanaged-code permission, which
    ''' lowers the cost of calls made repeatedly.
    ''' </summary>
    <System.Security.SuppressUnmanagedCodeSecurity()> _
    Public Declare Function joyGetPosEx Lib "winmm.dll" (ByVal uJoyID As UInteger, ByRef pjiex As JOYINFOEX) As UInteger
    ''' <summary>
    ''' For joyGetPosEx, the caller must set the structure's dwSize to its byte size and set dwFlags
    ''' to choose which fields are returned before every call. Otherwise the call fails or reports
    ''' only part of the state.
    ''' </summary>
    Private m_pjiex As JOYINFOEX

    REM Joystick Flags
    Private m_joystickID As UInteger
    ''' <summary>
    ''' The six fields mirror the X, Y, Z, R, U and V axis fields of JOYINFOEX, which are unsigned
    ''' 32-bit values, hence UInteger. Only X, Y and Z exist in the plainer JOYINFO.
    ''' </summary>
    Private m_joyXpos As UInteger
    Private m_joyYpos As UInteger
    Private m_joyZpos As UInteger
    Private m_joyRpos As UInteger
    Private m_joyUpos As UInteger
    Private m_joyVpos As UInteger

    ''' <summary>
    ''' Private Booleans with no initializer, so they read False until Form1 sets them, as does
    ''' m_NewMousePos.
    ''' </summary>
    Private m_MoveActive As Boolean
    Private m_WheelActive As Boolean

    Private m_MouseObject As TORLATIX.WinCanCOMM_V4.WinCanCOMM.OSDObjects
    Private m_NewMousePos As Boolean

#End Region

End Class
