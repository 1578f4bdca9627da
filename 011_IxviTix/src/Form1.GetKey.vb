' Reads joined section, inspection and observation rows from the project's Jet database and
' returns those of the first section ID in S_T, ordered by observation position. Any error returns
' Nothing, because the empty Catch swallows it and the return value is never set.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Function getkey() As DataRow()
        Try
            Dim sql As New System.Data.OleDb.OleDbCommand()

            Dim dt As New System.Data.DataTable
            Dim dtKey As New System.Data.DataTable
            ' The database file sits in the DB subfolder of the current project folder.
            Dim HTCurrentProjectDB As String = currentproject + "\DB\" + currentprojectDB
            Dim strcon As New OleDbConnection
            strcon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & HTCurrentProjectDB
            Dim sqlresult As Integer
            Dim sqlKey As String = "Select S_ID from S_T;"
            Dim sqlData As String = "SELECT S_T.S_Sectionlength,SI_InspDate, S_Spare1, S_Spare2, S_Spare3, S_Spare4, S_Spare5, S_SectionType,SI_InspectedLength,S_Type, S_Memo, SI_Memo, S_City,S_T.S_SectionlengthFeet,S_T.S_StartStreet, S_T.S_Counter, S_T.S_Location, S_T.S_Situation, S_T.S_Sectionname, S_T.S_SectionPurpose, S_T.S_SectionUse, S_T.S_PipeShape, S_T.S_PipeDia, S_T.S_PipeWidth, S_LocationDetails ,SI_InspectedLength, S_T.S_ID, SI_T.SI_ID, SI_T.SI_InspectionDir, SI_T.SI_Date,SI_T.SI_Cleaned, SI_T.SI_Time, SI_T.SI_Operator,SO_PhotoFlag1, SO_T.SO_Position, SO_T.SO_PositionFeet, SO_T.SO_Text, SO_T.SO_MPEGPosition, SO_T.SO_Photonumber1,S_StartNode,SO_PhotoFilename1,S_EndNode,S_PipeMaterial, SO_T.SO_OpCode, S_T.S_Sectionlength FROM (S_T INNER JOIN SI_T ON S_T.S_ID = SI_T.SI_Section_ID) INNER JOIN SO_T ON SI_T.SI_ID = SO_T.SO_Inspecs_ID ;"
            strcon.Open()
            Try
                Dim dataadapter As New OleDbDataAdapter(sqlData, strcon)
                Dim keyadapter As New OleDbDataAdapter(sqlKey, strcon)
                ' Both tables load in full before filtering, and the inner joins drop sections
                ' lacking inspections or observations.
                sqlresult = dataadapter.Fill(dt)
                sqlresult = keyadapter.Fill(dtKey)
            Finally
                ' Closes the connection even when a fill throws.
                strcon.Close()
            End Try
            ' An empty S_T makes this throw, so the function returns Nothing.
            Dim A_ID As String = dtKey.Rows(0)("S_ID").ToString
            ' Doubling apostrophes keeps the ID one quoted literal in the filter expression.
            Dim strSelect As String = "S_ID= '" + A_ID.Replace("'", "''") + "'"
            Dim sqlSort As String = "SO_Position ASC"
            Dim sct As DataRow() = dt.Select(strSelect, sqlSort)
            getkey = sct
        Catch
        End Try
    End Function

End Class
