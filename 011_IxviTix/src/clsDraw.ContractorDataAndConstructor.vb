' Loads the contractor's name, address and contact details from the Settings section of the INI
' configuration into fields when a clsDraw instance is constructed, keeping the placeholder for
' any key that is not found.
Imports Nini.Config
Imports TORLATIX.Data.Standards
Imports System.Drawing.Imaging
Imports System.Drawing

Partial Public Class clsDraw
    Dim lineb As New clsDE
    Dim log As New clsLogging
    ''' <summary>
    ''' Field initializers run before the constructor body, so this source already exists when New
    ''' calls getcontractordata.
    ''' </summary>
    Dim source As New IniConfigSource(Form1.configfile)
#Region "Contractor"
    ''' <summary>
    ''' " - " is the value kept when a key is absent or reading fails.
    ''' </summary>
    Dim ContractorName As String = " - "
    Dim ContractorStreet As String = " - "
    Dim ContractorPC As String = " - "
    Dim ContractorCity As String = " - "
    Dim ContractorTel As String = " - "
    Dim ContractorMail As String = " - "
    Dim ContractorURL As String = " - "
#End Region
    Public Sub getcontractordata()
        Try
            ' Each Get passes the field's current value as default, so a missing key keeps the
            ' placeholder, and a failure part way through keeps values read before it.
            ContractorName = source.Configs("Settings").Get("ContractorName", ContractorName)
            ContractorStreet = source.Configs("Settings").Get("ContractorStreet", ContractorStreet)
            ContractorPC = source.Configs("Settings").Get("ContractorPC", ContractorPC)
            ContractorCity = source.Configs("Settings").Get("ContractorCity", ContractorCity)
            ContractorTel = source.Configs("Settings").Get("ContractorTel", ContractorTel)
            ContractorMail = source.Configs("Settings").Get("ContractorMail", ContractorMail)
            ContractorURL = source.Configs("Settings").Get("ContractorURL", ContractorURL)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try
        
    End Sub

    Public Sub New()
        Try
            ' getcontractordata logs its own failures, so the instance is still created with
            ' whatever values were loaded.
            getcontractordata()
        Catch ex As Exception

        End Try

    End Sub
End Class
