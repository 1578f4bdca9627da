Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The licence. A licence file (License.lic) holds Base64(Encrypt(text)), the text being lines
''' <code>
''' MOC=&lt;request code of the licensed machine&gt;
''' VALID=&lt;last day yyyyMMdd, or 0 for no end&gt;
''' ;;;&lt;standard&gt;;;;&lt;feature&gt;...
''' SIG=&lt;Base64 RSA/SHA-256 signature of the lines above&gt;
''' </code>
''' The signature is checked with the licence issuer's public key below; the issuer's private key
''' is no part of the program. A file that holds only the request code (createlicFile) is no licence
''' yet. check returns "1" (ran out of time), "2" (not valid: signature or machine), "3" (no
''' licence), "4" (unreadable) or the ";;;" tags of a valid licence.
''' </summary>
Public Class clsMOC

    Private Const IssuerModulus As String = "m0f+SHTXrnpcRdN2t3EksPFcXj1roIMZ0RCS0Er22cEE8qFFiviQH9hRXTIzG1eGTJn6akcUL6k95+XqowFhCrWWvsXYB040kW4z7UD0JCb3YN1U//W4cQPgyOV+N28tYM1BYEJ2wAT8e+UhNOw8KesCpckKoGjF7y3gLz5NCawt5bD/6jFgZdYSbGlXnDQr3LLCWbOobUp1naYQz50PH2e6LeHLt0OXFOziQFt5NmarSTD4z5cCyHJrhRwHeOQDkgmdzWzjrvxDtrt7pKOaQ+521JMtz3Z9fleSHNd1CDVWcBCkZRmvYtKPdfWzGGOYRU7wiZmUlXUkxOasosXyZQ=="
    Private Const IssuerExponent As String = "AQAB"

    ''' <summary>
    ''' The request code of this machine: a hash of the machine name, the processor count and the
    ''' operating system, as five groups of four hex digits.
    ''' </summary>
    Public Function moc() As String
        Dim machine As String = Environment.MachineName & "|" & Environment.ProcessorCount & "|" & Environment.OSVersion.Platform.ToString & "|" & Environment.Is64BitOperatingSystem
        Dim hash() As Byte
        Using sha As SHA256 = SHA256.Create()
            hash = sha.ComputeHash(Encoding.UTF8.GetBytes(machine))
        End Using
        Dim hex As String = BitConverter.ToString(hash, 0, 10).Replace("-", "")
        Return "MOC=" & hex.Substring(0, 4) & "-" & hex.Substring(4, 4) & "-" & hex.Substring(8, 4) & "-" & hex.Substring(12, 4) & "-" & hex.Substring(16, 4)
    End Function

    Private Function cipher() As Aes
        Dim a As Aes = Aes.Create()
        Using sha As SHA256 = SHA256.Create()
            a.Key = sha.ComputeHash(Encoding.UTF8.GetBytes("TORLATIX License"))
        End Using
        a.IV = New Byte(15) {}
        Return a
    End Function

    Public Function Encrypt(ByVal text As String) As Byte()
        Using a As Aes = cipher(), enc As ICryptoTransform = a.CreateEncryptor()
            Dim plain() As Byte = Encoding.UTF8.GetBytes(text)
            Return enc.TransformFinalBlock(plain, 0, plain.Length)
        End Using
    End Function

    ''' <summary>
    ''' Returns "" for bytes that are no encrypted text.
    ''' </summary>
    Public Function Decrypt(ByVal data() As Byte) As String
        Try
            Using a As Aes = cipher(), dec As ICryptoTransform = a.CreateDecryptor()
                Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 0, data.Length))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function check(ByVal file As IO.FileInfo) As String
        If IsNothing(file) OrElse Not file.Exists Then Return "3"
        Dim text As String
        Try
            text = Decrypt(Convert.FromBase64String(IO.File.ReadAllText(file.FullName).Trim()))
        Catch ex As Exception
            Return "4"
        End Try
        If text = "" Then Return "4"

        Dim lines() As String = text.Replace(vbCr, "").Split(New Char() {vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
        Dim body As New StringBuilder
        Dim signature As String = Nothing
        Dim machine As String = Nothing
        Dim valid As String = Nothing
        Dim tags As String = ""
        For Each line As String In lines
            If line.StartsWith("SIG=") Then
                signature = line.Substring(4)
                Exit For
            End If
            body.Append(line).Append(vbLf)
            If line.StartsWith("MOC=") Then machine = line
            If line.StartsWith("VALID=") Then valid = line.Substring(6)
            If line.StartsWith(";;;") Then tags &= line
        Next
        ' only the request code: no licence yet
        If IsNothing(signature) Then Return "3"

        Try
            Dim key As New RSAParameters
            key.Modulus = Convert.FromBase64String(IssuerModulus)
            key.Exponent = Convert.FromBase64String(IssuerExponent)
            Using rsa As New RSACryptoServiceProvider()
                rsa.ImportParameters(key)
                If Not rsa.VerifyData(Encoding.UTF8.GetBytes(body.ToString), CryptoConfig.MapNameToOID("SHA256"), Convert.FromBase64String(signature)) Then Return "2"
            End Using
        Catch ex As Exception
            Return "2"
        End Try
        If machine <> moc() Then Return "2"

        If IsNothing(valid) Then Return "2"
        If valid <> "0" Then
            Dim lastday As Date
            If Not Date.TryParseExact(valid, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, lastday) Then Return "2"
            If Date.Today > lastday Then Return "1"
        End If
        Return tags
    End Function

    ''' <summary>
    ''' The check for MiniLite licences: a licence that ran out of time is not valid ("2").
    ''' </summary>
    Public Function check2(ByVal file As IO.FileInfo) As String
        Dim result As String = check(file)
        If result = "1" Then Return "2"
        Return result
    End Function

End Class
