Imports System.IO
Imports IxviTix

''' <summary>
''' The licence status clsMOC.check hands to Form1.spell.
''' </summary>
Public Class LicenseTests

    ''' <summary>
    ''' Each call writes to a new GUID-named file in the temp folder, so the tests never read one
    ''' another's files.
    ''' </summary>
    Private Function licFile(ByVal content As String) As FileInfo
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".lic")
        File.WriteAllText(path, content)
        Return New FileInfo(path)
    End Function

    <Fact>
    Public Sub NoFileIsNoLicence()
        ' A path that is not expected to exist; check gives "3", the same status as a bare request
        ' file.
        Assert.Equal("3", New clsMOC().check(New FileInfo(IO.Path.Combine(IO.Path.GetTempPath(), "missing-licence.lic"))))
    End Sub

    <Fact>
    Public Sub RequestFileIsNoLicenceYet()
        ' what createlicFile writes
        Dim moc As New clsMOC
        ' Only the encrypted moc() text, Base64-encoded, with no VALID or SIG lines.
        Dim file As FileInfo = licFile(Convert.ToBase64String(moc.Encrypt(moc.moc())))
        Assert.Equal("3", moc.check(file))
        ' Shows that Decrypt restores the request text, so the "3" above comes from a readable
        ' file.
        Assert.Equal(moc.moc(), moc.Decrypt(Convert.FromBase64String(IO.File.ReadAllText(file.FullName))))
    End Sub

    <Fact>
    Public Sub UnreadableFileIsReadError()
        ' Plain text that is not the encrypted Base64 format gives "4", which differs from the
        ' missing-file "3".
        Assert.Equal("4", New clsMOC().check(licFile("this is no licence")))
    End Sub

    <Fact>
    Public Sub LicenceWithoutIssuerSignatureIsNotValid()
        Dim moc As New clsMOC
        Dim text As String = moc.moc() & vbLf & "VALID=0" & vbLf & ";;;DWA149;;;3D" & vbLf & "SIG=" & Convert.ToBase64String(New Byte(255) {})
        ' check and check2 both give "2" for a licence whose SIG line was not made by the issuer.
        Assert.Equal("2", moc.check(licFile(Convert.ToBase64String(moc.Encrypt(text)))))
        Assert.Equal("2", moc.check2(licFile(Convert.ToBase64String(moc.Encrypt(text)))))
    End Sub

End Class
