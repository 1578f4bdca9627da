' Reads and writes binary survey trace files, each a little-endian header followed by two
' equal-length blocks of 4-byte values. DTSFileHeader.Read and Write handle the header layout and
' use headerVersion and hdrSize to decide which optional fields are present. DTSManagerFile uses
' the parsed header to find the two blocks. It turns them into Single arrays for final survey
' types or UInteger arrays for raw ones. ReadHeader and ReadContents open the file read-only under
' a lock on the DTSManagerFile type, so reads within one process run one at a time. Write puts the
' header at position 0 and appends the value blocks at the stream end.
Imports System.IO

Namespace DTSEnterprise.DTSManager

    Public Class readTemperature

        Public Class FileInfo
            Public Path As String
            Public Timestamp As Long
        End Class

        <Serializable()> _
        Public Class DTSManagerFile
            Private Const MAX_FIBER_NAME_LENGTH As UInteger = 128 ' This corresponds to MAX_FIBER_NAME_LENGTH defined in DTSData.h
            Private m_filename As String
            Private m_header As DTSFileHeader

            Private xFloatValues As Single() = Nothing
            Private xUIntValues As UInteger() = Nothing
            Private yFloatValues As Single() = Nothing
            Private yUIntValues As UInteger() = Nothing

            ''' <summary>
            ''' Returns True only for one of the four concrete survey types with fewer than 100000
            ''' points and a version no higher than MAX_VERSION. Any exception from opening or
            ''' parsing becomes False instead of propagating, including the MAX_POINTS check in
            ''' DTSFileHeader.Read and a file too short for its header.
            ''' </summary>
            Public Shared Function IsValid(ByVal filename As String) As Boolean
                Try
                    Dim header As DTSFileHeader = ReadHeader(filename)
                    If (header.surveyType = SurveyType.FINAL_DTS OrElse header.surveyType = SurveyType.FINAL_OTDR OrElse header.surveyType = SurveyType.RAW_DTS OrElse header.surveyType = SurveyType.RAW_OTDR) AndAlso header.numPoints < 100000 AndAlso header.headerVersion <= HeaderVersion.MAX_VERSION Then
                        Return True
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Loads every point, because Int32.MaxValue is clamped to the header's numPoints by
            ''' the overload below.
            ''' </summary>
            Public Overloads Shared Function ReadContents(ByVal filename As String) As DTSManagerFile
                Return DTSManagerFile.ReadContents(filename, Int32.MaxValue)
            End Function
            ''' <summary>
            ''' Reads the header, then up to maxPoints values from each block. maxPoints is clamped
            ''' to the range 0 to numPoints: with numPoints 5000, a maxPoints of 1000 stays 1000 and
            ''' a negative one becomes 0. Open and parse exceptions reach the caller, and the
            ''' Finally closes the reader and stream even though the return happens inside the
            ''' SyncLock.
            ''' </summary>
            Public Overloads Shared Function ReadContents(ByVal filename As String, ByVal maxPoints As Integer) As DTSManagerFile
                Dim input As FileStream = Nothing
                Dim reader As BinaryReader = Nothing
                Try
                    SyncLock GetType(DTSManagerFile)
                        Console.WriteLine("ReadContents: " + filename)

                        input = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read)
                        reader = New BinaryReader(input)
                        Dim header As New DTSFileHeader()
                        header.Read(reader)
                        ' Double check maxPoints
                        maxPoints = Math.Max(0, Math.Min(header.numPoints, maxPoints))

                        ' Skip ahead in the file if more header stuff needs to be read than we know how to parse.
                        If header.hdrSize > 0 Then input.Seek(header.hdrSize, SeekOrigin.Begin)

                        ' When hdrSize is 0 the seek above is skipped, so the data is taken to
                        ' start right after the fields Read consumed; headers older than VER_3_4
                        ' never set hdrSize.
                        Dim xpos As Long = input.Position
                        ' The y block starts after the full x block of numPoints values, not after
                        ' the maxPoints values read, so a partial load still finds it. For
                        ' example, hdrSize 294 and 5000 points put x at 294 and y at 294 + 20000 =
                        ' 20294.
                        Dim ypos As Long = xpos + header.numPoints * 4
                        ' ReadBytes returns fewer bytes than requested if the file ends early, so
                        ' a buffer can be shorter than maxPoints * 4.
                        Dim xBuffer As Byte() = reader.ReadBytes(maxPoints * 4)
                        input.Seek(ypos, SeekOrigin.Begin)
                        Dim yBuffer As Byte() = reader.ReadBytes(maxPoints * 4)

                        ' Overwrites the count so the constructor sizes its arrays to the loaded
                        ' points and Points reports that number rather than the file's total.
                        header.numPoints = maxPoints
                        Return New DTSManagerFile(filename, header, xBuffer, yBuffer)
                    End SyncLock
                Finally
                    If reader IsNot Nothing Then reader.Close()
                    If input IsNot Nothing Then input.Close()
                End Try
            End Function
            ''' <summary>
            ''' Parses only the header and closes the file in the Finally. Read's exceptions pass
            ''' through to the caller, and IsValid relies on catching them.
            ''' </summary>
            Public Shared Function ReadHeader(ByVal filename As String) As DTSFileHeader
                Dim input As FileStream = Nothing
                Dim reader As BinaryReader = Nothing
                Try
                    SyncLock GetType(DTSManagerFile)
                        input = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read)
                        reader = New BinaryReader(input)
                        Dim header As New DTSFileHeader()
                        header.Read(reader)
                        Return header
                    End SyncLock
                Finally
                    If reader IsNot Nothing Then reader.Close()
                    If input IsNot Nothing Then input.Close()
                End Try
            End Function

            ''' <summary>
            ''' For final survey types the arrays are copied element by element into new arrays. For
            ''' raw types the 4-byte Single bit patterns are copied unchanged into UInteger arrays
            ''' sized by header.numPoints, so each value keeps its bits rather than being converted
            ''' numerically.
            ''' </summary>
            Public Sub New(ByVal filename As String, ByVal header As DTSFileHeader, ByVal xValues As Single(), ByVal yValues As Single())
                m_filename = filename
                m_header = header

                If (header.surveyType = SurveyType.FINAL_DTS OrElse header.surveyType = SurveyType.FINAL_OTDR) Then
                    ReDim xFloatValues(xValues.Length - 1)
                    ReDim yFloatValues(yValues.Length - 1)
                    Array.Copy(xValues, 0, xFloatValues, 0, xValues.Length)
                    Array.Copy(yValues, 0, yFloatValues, 0, yValues.Length)
                Else
                    ReDim xUIntValues(header.numPoints - 1)
                    ReDim yUIntValues(header.numPoints - 1)
                    Buffer.BlockCopy(xValues, 0, xUIntValues, 0, xValues.Length * 4)
                    Buffer.BlockCopy(yValues, 0, yUIntValues, 0, yValues.Length * 4)
                End If


            End Sub
            ''' <summary>
            ''' Builds an instance from the byte blocks read by ReadContents, reinterpreting each 4
            ''' bytes as a Single for final survey types or a UInteger for raw ones. The arrays are
            ''' sized by header.numPoints, which ReadContents has set to the loaded count. If a
            ''' buffer is short, the elements past its end stay zero.
            ''' </summary>
            Public Sub New(ByVal filename As String, ByVal header As DTSFileHeader, ByVal xValues As Byte(), ByVal yValues As Byte())
                m_filename = filename
                m_header = header

                If (header.surveyType = SurveyType.FINAL_DTS OrElse header.surveyType = SurveyType.FINAL_OTDR) Then
                    ReDim xFloatValues(header.numPoints - 1)
                    ReDim yFloatValues(header.numPoints - 1)
                    Buffer.BlockCopy(xValues, 0, xFloatValues, 0, xValues.Length)
                    Buffer.BlockCopy(yValues, 0, yFloatValues, 0, yValues.Length)
                Else
                    ReDim xUIntValues(header.numPoints - 1)
                    ReDim yUIntValues(header.numPoints - 1)
                    Buffer.BlockCopy(xValues, 0, xUIntValues, 0, xValues.Length)
                    Buffer.BlockCopy(yValues, 0, yUIntValues, 0, yValues.Length)
                End If
            End Sub

            Public Property Header() As DTSFileHeader
                Get
                    Return Me.m_header
                End Get
                Set(value As DTSFileHeader)
                    m_header = value
                End Set
            End Property
            Public ReadOnly Property Filename() As String
                Get
                    Return Me.m_filename
                End Get
            End Property
            ''' <summary>
            ''' Taken from Header, so replacing Header also changes which value arrays Write emits.
            ''' </summary>
            Public ReadOnly Property SurveyType() As SurveyType
                Get
                    Return Me.Header.surveyType
                End Get
            End Property
            Public ReadOnly Property ProbeName() As String
                Get
                    Return Me.Header.probeName
                End Get
            End Property
            ''' <summary>
            ''' Non-empty text that is not a GUID string makes New Guid throw FormatException. Read
            ''' supplies the hyphenated 36-character form.
            ''' </summary>
            Public ReadOnly Property ProbeGuid() As Guid
                Get
                    ' Updated to implement the check for null, since if the file comes as "empty", then there is no point in trying to create a
                    ' valid guid from this. Thus, just return Guid.Empty which is the best we can do.

                    If Not IsNothing(Me.Header.probeGuid) AndAlso Not Me.Header.probeGuid.Equals(String.Empty) Then
                        Return New Guid(Me.Header.probeGuid)
                    Else
                        Return Guid.Empty
                    End If

                End Get
            End Property
            ''' <summary>
            ''' Read stores this as seconds after the Unix epoch on a Utc DateTime, so headers
            ''' loaded from a file have Kind Utc.
            ''' </summary>
            Public ReadOnly Property Timestamp() As DateTime
                Get
                    Return Me.Header.date
                End Get
            End Property
            Public ReadOnly Property Points() As UInteger
                Get
                    Return Me.Header.numPoints
                End Get
            End Property

            ''' <summary>
            ''' xFloatValues is filled only for FINAL_DTS and FINAL_OTDR files. For raw types it is
            ''' Nothing, and this call throws NullReferenceException.
            ''' </summary>
            Public Function DistanceAt(ByVal index As Integer) As Single
                Return xFloatValues(index)
            End Function
            ''' <summary>
            ''' Only FINAL_DTS counts here. FINAL_OTDR files also carry Single arrays but return
            ''' False, and RAW_OTDR files likewise return False from IsRawFile.
            ''' </summary>
            Public ReadOnly Property IsTemperatureFile() As Boolean
                Get
                    Return (Me.Header.surveyType = SurveyType.FINAL_DTS)
                End Get
            End Property
            Public ReadOnly Property IsRawFile() As Boolean
                Get
                    Return (Me.Header.surveyType = SurveyType.RAW_DTS)
                End Get
            End Property
            ''' <summary>
            ''' The setter replaces the array without touching Header.numPoints, so Write emits
            ''' whatever length is set here.
            ''' </summary>
            Public Property DistanceValues() As Single()
                Get
                    Return xFloatValues
                End Get
                Set(ByVal value As Single())
                    xFloatValues = value
                End Set
            End Property

            ''' <summary>
            ''' yFloatValues holds the second block of a final survey file and is Nothing for raw
            ''' types.
            ''' </summary>
            Public Function TemperatureAt(ByVal index As Integer) As Single
                Return yFloatValues(index)
            End Function
            Public Property TemperatureValues() As Single()
                Get
                    Return yFloatValues
                End Get
                Set(ByVal value As Single())
                    yFloatValues = value
                End Set
            End Property

            ''' <summary>
            ''' xUIntValues holds the first block of RAW_DTS and RAW_OTDR files and is Nothing for
            ''' final types.
            ''' </summary>
            Public Function StokesAt(ByVal index As Integer) As UInteger
                Return xUIntValues(index)
            End Function
            Public Property StokesValues() As UInteger()
                Get
                    Return Me.xUIntValues
                End Get
                Set(ByVal value As UInteger())
                    Me.xUIntValues = value
                End Set
            End Property

            ''' <summary>
            ''' yUIntValues holds the second block of raw files and is Nothing for final types.
            ''' </summary>
            Public Function AntiStokesAt(ByVal index As Integer) As UInteger
                Return yUIntValues(index)
            End Function
            Public Property AntiStokesValues() As UInteger()
                Get
                    Return Me.yUIntValues
                End Get
                Set(ByVal value As UInteger())
                    Me.yUIntValues = value
                End Set
            End Property
            ''' <summary>
            ''' Needs a seekable stream. On an empty stream, seeking to the end after the header
            ''' places the blocks directly after the 294 header bytes, which matches the hdrSize the
            ''' header records. The block type follows Header.surveyType, so the header and the
            ''' populated arrays must agree.
            ''' </summary>
            Public Sub Write(ByVal output As Stream)
                Dim writer As BinaryWriter = New BinaryWriter(output)
                writer.Seek(0, SeekOrigin.Begin)
                Me.Header.Write(writer)
                writer.Seek(0, SeekOrigin.End)
                Dim i As Integer
                If (Me.Header.surveyType = SurveyType.FINAL_DTS OrElse Me.Header.surveyType = SurveyType.FINAL_OTDR) Then
                    For i = 0 To xFloatValues.Length - 1
                        writer.Write(xFloatValues(i))
                    Next
                    For i = 0 To yFloatValues.Length - 1
                        writer.Write(yFloatValues(i))
                    Next
                Else
                    For i = 0 To xUIntValues.Length - 1
                        writer.Write(xUIntValues(i))
                    Next
                    For i = 0 To yUIntValues.Length - 1
                        writer.Write(yUIntValues(i))
                    Next
                End If

            End Sub
        End Class

        ''' <summary>
        ''' Read and Write process these fields in their on-disk order, and each field's width is
        ''' set by its .NET type.
        ''' </summary>
        <Serializable()> _
        Public Structure DTSFileHeader
            Public Const MAX_FIBER_NAME_LENGTH As UInteger = 128
            Public Const MAX_PROBE_GUID_LENGTH As UInteger = 74 ' MAX_PROBE_GUID_STRING_TCHARS defined in DTSCommon.h
            ''' <summary>
            ''' Read throws InvalidDataException for any header whose numPoints exceeds this cap.
            ''' The cap also keeps numPoints * 4 in ReadContents within Integer range.
            ''' </summary>
            Public Const MAX_POINTS As UInteger = 1000000
            'NOTE that this number can change in newer version of the file. Specifically for 107

            ' -- REMEMBER TO UPDATE DTS SaveAs.cxx TO WRITE ANY NEW FIELDS WITH BACKWARDS COMPATIBILITY -- 

            Public surveyType As SurveyType
            ''' <summary>
            ''' Read compares this with &gt;= against HeaderVersion members to decide which optional
            ''' fields follow the fixed part.
            ''' </summary>
            Public headerVersion As HeaderVersion
            'xUnits as well as the length are meaningful for only 0 and 1 version files!!! In 2 or more version files they are blank I think!!!
            Public xUnits As Integer
            Public yUnits As Integer

            Public numPoints As Integer
            Public numPulses As Integer
            Public channelID As Integer '(in Generic DTS)
            'The following are information regarding the number of averages contained in the file:
            Public numSubTraces As Integer '(in Generic DTS)
            Public numSkipped As Integer '(in Generic DTS)
            Public rcTemp As Single
            Public [date] As DateTime

            Public probeName As String
            ''' <summary>
            ''' Read fills this only when headerVersion is at least VER_PROBE_GUID and hdrSize is at
            ''' least 212; otherwise it stays Nothing.
            ''' </summary>
            Public probeGuid As String
            ' -- VER_3_4 Only (2)

            Public hdrSize As Integer
            Public hwConfig As UInteger

            Public isDoubleEnded As Boolean ' deprecated

            Public laserPower As Single
            Public fiberBreak As Boolean
            Public RCStart As Single
            Public RCEnd As Single
            Public RCSignal As Single
            Public ENVC0 As Single
            Public ENVC1 As Single
            Public ENVC2 As Single
            Public acquisitionParameters As Integer
            Public doubleEnded As Boolean
            Public boardTemp As Single
            ' --- End VER_3_4 only data
            Public Sub Read(ByVal reader As BinaryReader)
                ' These are for backwards compatibility
                Me.isDoubleEnded = False
                ' These defaults remain for headers that lack the optional fields. Other optional
                ' fields keep whatever the structure already held, so Read expects a freshly
                ' created header.
                Me.laserPower = 1.0F
                Me.fiberBreak = False
                ' The fixed part is two Int16 fields, seven Int32 fields, a Single, a UInt32 time
                ' and a 128-byte name, 168 bytes in all.
                Me.surveyType = CType(reader.ReadInt16, SurveyType)
                Me.headerVersion = CType(reader.ReadInt16, HeaderVersion)
                Me.xUnits = reader.ReadInt32
                Me.yUnits = reader.ReadInt32
                Me.numPoints = reader.ReadInt32
                If Me.numPoints > DTSFileHeader.MAX_POINTS Then Throw New InvalidDataException(String.Format("invalid number of points in file header: {0}", Me.numPoints))
                Me.numPulses = reader.ReadInt32
                Me.channelID = reader.ReadInt32
                Me.numSubTraces = reader.ReadInt32
                Me.numSkipped = reader.ReadInt32
                Me.rcTemp = reader.ReadSingle
                ' The time is stored as unsigned seconds after 1970-01-01 UTC; for example, a
                ' stored 3600 gives one hour past the epoch.
                Me.date = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(reader.ReadUInt32)

                ' The name bytes are read here but decoded at the end, because their encoding
                ' depends on headerVersion.
                Dim nameBuffer As Byte() = reader.ReadBytes(CInt(DTSFileHeader.MAX_FIBER_NAME_LENGTH))
                ' Only VER_3_4 (2) and later versions carry hdrSize and hwConfig, bringing the
                ' header to 176 bytes.
                If Me.headerVersion >= HeaderVersion.VER_3_4 Then
                    Me.hdrSize = reader.ReadInt32
                    Me.hwConfig = reader.ReadUInt32
                End If
                ' This layout adds four Int32 values and seven Singles, reaching 220 bytes. From
                ' VER_PROBE_GUID on, a 74-byte GUID field follows, reaching 294 bytes.
                If Me.hdrSize >= 212 Then
                    ' Assume current revision
                    Me.fiberBreak = (reader.ReadInt32 <> 0)
                    ' Laser power is kept on disk as a whole Int32 and widened to Single here.
                    Me.laserPower = CType(reader.ReadInt32, Single)
                    Me.doubleEnded = (reader.ReadInt32 <> 0)
                    Me.acquisitionParameters = reader.ReadInt32
                    Me.RCStart = reader.ReadSingle
                    Me.RCEnd = reader.ReadSingle
                    Me.RCSignal = reader.ReadSingle
                    Me.ENVC0 = reader.ReadSingle
                    Me.ENVC1 = reader.ReadSingle
                    Me.ENVC2 = reader.ReadSingle
                    Me.boardTemp = reader.ReadSingle

                    If Me.headerVersion >= HeaderVersion.VER_PROBE_GUID Then
                        Dim probeGuidBuffer As Byte() = reader.ReadBytes(CInt(DTSFileHeader.MAX_PROBE_GUID_LENGTH))
                        ' Decodes only the first 72 of the 74 bytes, which is 36 UTF-16 characters
                        ' and exactly fits a hyphenated GUID string; trailing null padding is
                        ' trimmed.
                        Me.probeGuid = System.Text.Encoding.Unicode.GetString(probeGuidBuffer, 0, 72).TrimEnd(ControlChars.NullChar)
                    End If
                Else
                    ' Headers from VER_DBL_ENDED (7) on that lack the newer layout carry three
                    ' Int32 values here. The double-ended flag goes to isDoubleEnded rather than
                    ' doubleEnded.
                    If Me.headerVersion >= HeaderVersion.VER_DBL_ENDED Then
                        ' Read the old-style paddings
                        Me.fiberBreak = (reader.ReadInt32 <> 0)
                        Me.laserPower = reader.ReadInt32
                        Me.isDoubleEnded = (reader.ReadInt32 <> 0)
                    End If
                End If
                ' From UNICODE (1) on, the 128 bytes decode as 64 UTF-16 characters; earlier
                ' versions decode them as 128 ASCII characters.
                If Me.headerVersion >= HeaderVersion.UNICODE Then
                    Me.probeName = System.Text.Encoding.Unicode.GetString(nameBuffer)
                Else
                    Me.probeName = System.Text.Encoding.ASCII.GetString(nameBuffer)
                End If
                ' Cuts the name at the first null so the padding of the fixed-size field is
                ' dropped.
                If Me.probeName.Contains(vbNullChar) Then
                    Me.probeName = Me.probeName.Substring(0, Me.probeName.IndexOf(ControlChars.NullChar))
                End If
            End Sub
            ''' <summary>
            ''' Always writes the newest layout and stamps VER_PROBE_GUID regardless of
            ''' headerVersion. A header read from an older file is therefore written in the new
            ''' form, with default values for the fields it lacked.
            ''' </summary>
            Public Sub Write(ByVal writer As BinaryWriter)
                'see the comment on the structure 
                writer.Write(CType(Me.surveyType, Int16))
                writer.Write(CType(HeaderVersion.VER_PROBE_GUID, Int16))
                writer.Write(Me.xUnits)
                writer.Write(Me.yUnits)
                writer.Write(Me.numPoints)
                writer.Write(Me.numPulses)
                writer.Write(Me.channelID)
                writer.Write(Me.numSubTraces)
                writer.Write(Me.numSkipped)
                writer.Write(CType(Me.rcTemp, Single))

                ' Converting to UTC first makes a Local DateTime store the same instant that Read
                ' later returns as UTC. Truncating drops any fraction of a second.
                Dim unix As TimeSpan = Me.date.ToUniversalTime().Subtract(New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc))
                writer.Write(CType(Math.Truncate(unix.TotalSeconds), UInteger))

                ' The name is always written as UTF-16, matching the decoding Read uses for this
                ' version. A 6-character name gives 12 bytes plus 116 zero bytes. A name longer
                ' than 64 characters is cut to 128 bytes, and the padding loop then runs zero
                ' times.
                Dim nameBuffer As Byte() = System.Text.Encoding.Unicode.GetBytes(Me.probeName)
                writer.Write(nameBuffer, 0, CInt(Math.Min(nameBuffer.Length, CLng(DTSFileHeader.MAX_FIBER_NAME_LENGTH))))
                Dim i As Integer = 0
                For i = 0 To DTSFileHeader.MAX_FIBER_NAME_LENGTH - nameBuffer.Length - 1
                    writer.Write(CType(0, Byte))
                Next i

                ' Recorded as hdrSize, the size of the whole header: 168 fixed bytes + 4 for this
                ' value + 4 for hwConfig + 16 for four Int32s + 28 for seven Singles + 74 for the
                ' GUID field = 294. ReadContents seeks to this offset to find the data.
                Dim len As Integer = 294
                writer.Write(len)

                ' -- This information comes from VER_DBL_ENDED

                ' -- This information comes from VER_3_4

                writer.Write(Me.hwConfig)
                writer.Write(CType(If(Me.fiberBreak, 1, 0), Int32))
                ' Converting to Int32 rounds the laser power to a whole number, since the file
                ' keeps it as an Int32.
                writer.Write(CType(Me.laserPower, Int32))
                writer.Write(CType(If(Me.doubleEnded, 1, 0), Int32))
                writer.Write(Me.acquisitionParameters)
                writer.Write(Me.RCStart)
                writer.Write(Me.RCEnd)
                writer.Write(Me.RCSignal)
                writer.Write(Me.ENVC0)
                writer.Write(Me.ENVC1)
                writer.Write(Me.ENVC2)
                writer.Write(Me.boardTemp)

                ' A Nothing probeGuid is written as 74 zero bytes. A 36-character GUID gives 72
                ' bytes plus 2 bytes of padding.
                Dim probeguidBuffer As Byte() = System.Text.Encoding.Unicode.GetBytes(If(Me.probeGuid, String.Empty))
                writer.Write(probeguidBuffer, 0, CInt(Math.Min(probeguidBuffer.Length, CLng(DTSFileHeader.MAX_PROBE_GUID_LENGTH))))
                Dim j As Integer = 0
                For j = 0 To DTSFileHeader.MAX_PROBE_GUID_LENGTH - probeguidBuffer.Length - 1
                    writer.Write(CType(0, Byte))
                Next j


            End Sub

        End Structure

        ''' <summary>
        ''' Read compares versions with &gt;=, so the numeric order of these members decides which
        ''' fields a header has. IsValid rejects any version above MAX_VERSION.
        ''' </summary>
        Public Enum HeaderVersion As Short
            ' -- REMEMBER TO UPDATE THIS WHEN CHANGING THE DTSFileHeader STRUCTURE
            ' -- Note that all Generic_DTS files should be of the version "VER_3_4"

            ASCII = 0 ' The original version was written using Native code and 8 bit chars instead of 16 bit chars for the probe name.
            UNICODE = 1 ' The consecutive files do no longer store xUnits, yUnits and numPulses 
            VER_3_4 = 2 ' There is an additional header length specified in this version, as beginning of the data
            VER_DBL_ENDED = 7 ' can be ommitted in newer files and inserted otherwise (inserted as fiberBreak, laserPower, isDoubleEnded)
            VER_PROBE_GUID = 10 ' Probe MAC address as a string stored in PROBE_GUID environment variable. 
            MAX_VERSION = 10000
        End Enum

        ''' <summary>
        ''' FINAL types carry Single value blocks and RAW types carry UInteger blocks. IsValid
        ''' accepts only these four concrete types, so a file marked ANY is rejected.
        ''' </summary>
        Public Enum SurveyType As Short
            FINAL_DTS = 0 'FINAL_SECTION_TRACE
            FINAL_OTDR = 1
            RAW_DTS = 2 'RAW_SECTION_TRACE
            RAW_OTDR = 16
            ANY = -1
        End Enum

    End Class

End Namespace
