' Declares data types shared by the form and the rest of the program, and holds no executable
' logic. Form1 gains a joystick state record laid out as thirteen 32-bit fields and a Long
' bit-flag enumeration that marks which parts an observation entry carries. Status and
' CurrentParameters are plain field holders with no methods, so every value in them comes from
' whatever code assigns it. Option Compare Text makes string comparisons written in this file,
' such as = and Like, ignore case.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports System.Math
Imports System.Net.Mail
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinTree
Imports System.ServiceModel
Imports TORLATIX.Data.Standards
Imports System.Xml.Serialization
Imports TORLATIX.Tech.CS
Imports TORLATIX.Tech.CS.Operations
Imports TORLATIX.Contract.IBAK
Imports TORLATIX.Tech
Imports TORLATIX.Contract.VideoPhoto
Imports TORLATIX.Contract.VideoPhoto.Operations
Imports TORLATIX.Contract.VideoPhoto.Operations.Settings
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.Utilities
Imports TORLATIX.Contract.IBAK.wsResources

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The thirteen UInteger fields follow the order and 32-bit width of the native JOYINFOEX
    ''' record. A VB Structure is laid out sequentially by default, so reordering, retyping or
    ''' adding a field would shift every later offset if the record is passed to native code.
    ''' </summary>
    Structure JOYINFOEX
        Dim dwSize As UInteger ' Size, in bytes, of this structure.
        Dim dwFlags As UInteger 'Flags indicating the valid information returned in this structure.
        Dim dwXpos As UInteger 'Current X-coordinate.
        Dim dwYpos As UInteger 'Current Y-coordinate.
        Dim dwZpos As UInteger 'Current Z-coordinate.
        Dim dwRpos As UInteger 'Current position of the rudder or fourth joystick axis.
        Dim dwUpos As UInteger 'Current fifth axis position.
        Dim dwVpos As UInteger 'Current sixth axis position.
        Dim dwButtons As UInteger 'Current state of the 32 joystick buttons.
        Dim dwButtonNumber As UInteger 'Current button number that is pressed.
        Dim dwPOV As UInteger 'Current position of the point-of-view control (POV hat). It is indicated in hundredths of a degree clockwise from North (away from the player).
        Dim dwReserved1 As UInteger 'Reserved for system use.
        Dim dwReserved2 As UInteger 'Reserved for system use.
    End Structure

    ''' <summary>
    ''' Each member except Clock and None is meant to be combined with Or and tested with And. Long
    ''' is the underlying type so that ObsCode and ObsText can use bits 32 and 33, which an Integer
    ''' enum cannot hold.
    ''' </summary>
    Public Enum ObsEntryTypeFlag As Long
        None = &H0
        Memo = &H1
        Subparameter = &H2
        Reserve0 = &H4
        Clock1 = &H100
        Clock2 = &H200
        ''' <summary>
        ''' Clock is the union of Clock1 and Clock2 (&amp;H100 Or &amp;H200 = &amp;H300). Testing
        ''' (value And Clock) &lt;&gt; 0 is true if either clock bit is set, while a test against
        ''' Clock1 alone is true only for that bit.
        ''' </summary>
        Clock = &H300
        AtJoint = &H400
        ContinuousDefect = &H800
        Char1 = &H1000
        Other1 = &H2000
        Quant1 = &H4000
        Quant2 = &H8000
        Quant3 = &H10000
        Remarks = &H20000
        Reserve1 = &H40000
        Reserve2 = &H80000
        Char2 = &H100000
        Other2 = &H200000
        Other3 = &H400000
        Unit1 = &H800000
        Unit2 = &H1000000
        Unit3 = &H2000000
        Reserve4 = &H4000000
        Reserve5 = &H8000000
        CodeClass = &H10000000
        BaseCode = &H20000000
        Extension1 = &H40000000
        ''' <summary>
        ''' The L suffix keeps the literal positive. Without it, &amp;H80000000 is read as the
        ''' Integer -2147483648, which widens to &amp;HFFFFFFFF80000000 and would also set ObsCode,
        ''' ObsText and every other bit from 31 upward.
        ''' </summary>
        Extension2 = &H80000000L
        ''' <summary>
        ''' Hex literals above the Integer range are typed Long automatically, so this value and
        ''' ObsText need no suffix.
        ''' </summary>
        ObsCode = &H100000000
        ObsText = &H200000000
        ''' <summary>
        ''' &amp;H40 is a bit that no other member uses. It lies between Reserve0 (&amp;H4) and
        ''' Clock1 (&amp;H100), so it does not overlap either of them.
        ''' </summary>
        BendAngel = &H40
        ''' <summary>
        ''' This value equals Reserve1 (&amp;H40000), so a mask test for either name is true
        ''' whenever that bit is set. ToString returns only one of the two names for it.
        ''' </summary>
        LatAngel = &H40000
    End Enum

End Class

''' <summary>
''' Every member is a public String field with no initializer, so each one is Nothing until it is
''' assigned. Comparisons made with = in this file treat Nothing as equal to an empty string.
''' </summary>
Public Class status
    Public statusTextErrorPausingResuming As String
    Public statusTextErrorStopping As String
    Public statusTextErrorStarting As String
    Public statusTextErrorInitializingGrabber As String
    Public statusTextRecording As String
    Public statusTextRecordingStopped As String
    Public statusTextRecordingPaused As String
    Public statusTextPictureTaken As String
    Public SectionGroupBox As String
    Public InspectionGroupBox As String
    Public GridButtonOpen As String
    Public ContractorURL As String
    Public ContractorResponsible As String
    Public ContractorMail As String
    Public ContractorTel As String
    Public ContractorFax As String
    Public ContractorCity As String
    Public ContractorPostCode As String
    Public ContractorStreet As String
    Public ContractorName As String
    Public RecordingTime As String
    Public GeneralPicture As String
    Public ProjectPath As String
    Public ReportHeader As String
    Public DiskSpace As String
    Public ReportSectionname As String
    Public ReportStreet As String
    Public ReportCity As String
    Public ReportInspectionDirection As String
    Public ReportProfile As String
    Public ReportMaterial As String
    Public chooseCategory As String
    Public Ad As String
    Public deleteQuestion As String
    Public OverwriteVideo As String
    Public OverwritePhoto As String
    Public License As String
    Public chooseDrive As String
    Public Drawing As String
    Public ProjectSettings As String
    Public Contractor As String
    Public Client As String
    Public Delete As String
    Public Project As String
    Public Datum As String
    Public Projectmemo As String
    Public Objectref As String
    Public LabelPStatus As String
    Public InspectionReport As String
    Public ContentPage As String
    Public StrPage As String
    Public RenameProject As String
    Public Failure As String
    Public Success As String
    Public QuestionDelete As String
    Public chooseSat As String
    Public ViewerExport As String
    Public PleaseWait As String
    Public LeavingProjectVideoStillOn As String
    Public LeavingProject As String
    Public LicenseCode As String
    Public inclinationpercent As String
    Public inclinationcurve As String
    Public Distance As String
    Public inclinationabs As String
    Public IBAKAutoFocusOff As String
    Public IBAKAutoFocusOn As String
    Public IBAKCameraControl As String
    Public IBAKCameraHome As String
    Public IBAKCrackWidthMeasurement As String
    Public IBAKDiameterMeasurement As String
    Public IBAKFocusMinus As String
    Public IBAKFocusPlus As String
    Public IBAKFullControl As String
    Public IBAKLaserStatusOFF As String
    Public IBAKLaserStatusON As String
    Public IBAKLight As String
    Public IBAKLightControl As String
    Public IBAKShutterDefault As String
    Public IBAKShutterMinus As String
    Public IBAKShutterPlus As String
    Public IBAKTrackingStatusOff As String
    Public IBAKTrackingStatusOn As String
    Public IBAKVersion As String
    Public IBAKZoomMinus As String
    Public IBAKZoomPlus As String
    Public IBAKCameraModePanTilt As String
    Public IBAKCameraModeUpDown As String
End Class
''' <summary>
''' Pairs a standards parameter with a flag and an ordering number. A new instance starts with par
''' Nothing, current False and sequence 0, so code that reads it before setting the fields sees
''' those defaults.
''' </summary>
Public Class CurrentParameters
    Public par As TORLATIX.Data.Standards.Param
    Public current As Boolean
    Public sequence As Integer
End Class
