''' <summary>
''' Builds a plain text file at filepath joined with file. createInclination appends a block of
''' labelled header lines ending with "Values...", and attachToInclination appends one value per
''' line. Both methods create the folder and the file if they are missing, then reopen the file in
''' append mode, so each call adds to the end and never overwrites. Errors are sent to the error log
''' rather than thrown. The two path fields are joined with no separator, so filepath must end with
''' its own separator.
''' </summary>
Public Class clsSensor

    Private log As New clsLogging
    Public filepath As String
    Public file As String
    Public Sub attachToInclination(ByVal DistInc As String)
        Try
            Try
                ' Commas become dots, so "1,5" is written as "1.5". If DistInc is Nothing, Replace
                ' throws, the empty catch ignores it, and only a line break is appended.
                DistInc = DistInc.Replace(",", ".")
            Catch ex As Exception

            End Try
            If (Not System.IO.Directory.Exists(filepath)) Then
                System.IO.Directory.CreateDirectory(filepath)
            End If
            ' Opening with OpenOrCreate and closing at once only makes sure the file exists. It
            ' writes nothing and keeps the existing content.
            Dim fs_regen As New System.IO.FileStream(filepath & file, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
            Dim swFromFile As New System.IO.StreamWriter(fs_regen)
            swFromFile.Close()
            fs_regen.Close()

            Using fs As System.IO.FileStream = New System.IO.FileStream(filepath & file, IO.FileMode.Append, IO.FileAccess.Write)
                Using sr As New System.IO.StreamWriter(fs)
                    sr.Write(DistInc & vbCrLf)
                    sr.Close()
                End Using
                fs.Close()
            End Using
        Catch ex As Exception
            ' The caller is not told that the value was not written.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Sub createInclination()
        Try
            If (Not System.IO.Directory.Exists(filepath)) Then
                System.IO.Directory.CreateDirectory(filepath)
            End If
            Dim fs_regen As New System.IO.FileStream(filepath & file, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
            Dim swFromFile As New System.IO.StreamWriter(fs_regen)
            swFromFile.Close()
            fs_regen.Close()
            Using fs As System.IO.FileStream = New System.IO.FileStream(filepath & file, IO.FileMode.Append, IO.FileAccess.Write)
            Using sr As New System.IO.StreamWriter(fs)
            ' The date follows the short date format of the current culture.
            sr.Write("Date:" & Date.Today.ToShortDateString & vbCrLf)
            sr.Write("Visa:" & vbCrLf)
            sr.Write("Method:VALVARIA" & vbCrLf)
            sr.Write("Location:" & vbCrLf)
            sr.Write("Start ManHole:" & vbCrLf)
            sr.Write("End ManHole:" & vbCrLf)
            sr.Write("Unit:" & vbCrLf)
            sr.Write("Start Altitude:" & vbCrLf)
            sr.Write("End Altitude:" & vbCrLf)
            sr.Write("Start Offset:" & vbCrLf)
            sr.Write("End Length:" & vbCrLf)
            sr.Write("Pipe Shape:" & vbCrLf)
            sr.Write("Pipe Height:" & vbCrLf)
            sr.Write("Pipe Width:" & vbCrLf)
            sr.Write("Class A:" & vbCrLf)
            sr.Write("Class B:" & vbCrLf)
            sr.Write("Class C:" & vbCrLf)
            sr.Write("Scale Alt:" & vbCrLf)
            sr.Write("Scale Pos:" & vbCrLf)
            sr.Write("Values..." & vbCrLf)
            sr.Close()
            fs.Close()
            End Using
            End Using
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Sub New(ByVal file_get As String, ByVal filepath_get As String)
        file = file_get
        filepath = filepath_get
    End Sub

End Class
