Option Explicit On

Imports IxviTix.prjDeclarations
Imports IxviTix.clsMessage
Imports IxviTix.subHelpers
Imports IxviTix.Language
Imports IxviTix.clsTCP
Imports System.Data.OleDb
Imports TORLATIX.Tech.CS
Imports TORLATIX.Data.Standards
Imports TORLATIX.Data.Standards.Standard
Imports TORLATIX.Data.Standards.Category
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.PhotoAssistant.ImageHandler
Imports System.Security
Imports System.ServiceModel
Imports TORLATIX.WinCanCOMM_V4
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Security.AccessControl
Imports TORLATIX.Lasercommunication.ClassCollection
Imports TORLATIX.Language
Imports TORLATIX.Tech.CS.Interfaces


Partial Class Form1
    Inherits System.Windows.Forms.Form


End Class
