' Adds a public PictureBox field named picLiveVideo to the partial Form1 class, which inherits
' from Windows Forms Form.
Imports System.IO.Ports
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports TORLATIX.WinCanCOMM_V4.WinCanCOMM_V4
Imports TORLATIX.Filebase
Imports System.ServiceModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Management
Imports Microsoft.Win32
Imports TORLATIX.Engine.Data
Imports System.ComponentModel
Imports TORLATIX.Core
Imports System.Xml.Serialization

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' WithEvents lets Form1 methods handle this PictureBox's events with Handles clauses, and
    ''' being Public lets code outside the form reach the control.
    ''' </summary>
    Public WithEvents picLiveVideo As System.Windows.Forms.PictureBox
End Class
