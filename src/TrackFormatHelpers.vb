' Helpers for a GPS track program: packing and parsing of bytes, hex and BCD values, NMEA-style
' XOR checksums, coordinate formatting, reading and writing the binary track file, KML text
' output, and distances between points. LoadTrackFile reads one of two layouts. A leading version
' word below 20 means a versioned header followed by one or more logs, which go into the header's
' Entries. Any other value means a raw run of 20-byte records, which go into the header's own
' Points. SaveTrackFile always writes the version-11 layout that LoadTrackFile's newest branch
' reads back. The KML writers share module state: KMLStart stores the log name that KMLClose later
' writes, and both advance smCurLog, so TrackLeg.WriteFile calls them in that order around its
' point lines.
Option Explicit On

Imports System.IO
Imports System.Text

''' <summary>
''' Global functions - are directly accessible from any class
''' </summary>
Partial Module TrackFormatHelpers

    ''' <summary>
    ''' Log counter written into every KML start and close block; it is only ever incremented, so
    ''' each block gets a higher number than the one before.
    ''' </summary>
    Private smCurLog As Short
    Private smLogRecords As Integer
    ''' <summary>
    ''' Written as the first field by SaveTrackFile. Being a Short, BinaryWriter stores it in two
    ''' bytes, which matches the ReadUInt16 in LoadTrackFile. LoadTrackFile rejects versioned files
    ''' above this value.
    ''' </summary>
    Private smLogVersion As Short = 11 ' Track file format version
    ''' <summary>
    ''' Set by each KMLStart and read back by KMLClose, so a close block repeats the name of the
    ''' most recent start.
    ''' </summary>
    Private smLogName As String = ResourceStrings.kf(1106039265)
    ''' <summary>
    ''' Radius of the sphere used both to place points in ConvertGeodeticToEcef and to turn an angle
    ''' into a length in ArcLength.
    ''' </summary>
    Private smEarthR As Integer = 6378100 ' Earth radius in meters

    ''' <summary>
    ''' Register value from 4 bytes in Intel endian order
    ''' </summary>
    Friend Function PackBytesToInt(ByVal c1 As Byte, ByVal c2 As Byte, ByVal c3 As Byte, ByVal c4 As Byte) As Integer
        ' Little-endian: c1 is the lowest byte. For example, 1,2,3,4 gives &H04030201.
        Return (CInt(c4) << 24) + (CInt(c3) << 16) + (CInt(c2) << 8) + CInt(c1)
    End Function

    ''' <summary>
    ''' Same byte order as PackBytesToInt, with each character's Asc code as one byte. For example,
    ''' "A","B","C","D" (65..68) gives &amp;H44434241. Each Asc value must fit in one byte, or it
    ''' overlaps the next field.
    ''' </summary>
    Friend Function PackCharsToInt(ByVal c1 As Char, ByVal c2 As Char, ByVal c3 As Char, ByVal c4 As Char) As Integer
        Return (Asc(c4) << 24) + (Asc(c3) << 16) + (Asc(c2) << 8) + Asc(c1)
    End Function

    ''' <summary>
    ''' Swaps the four bytes end for end. For example, &amp;H12345678 becomes &amp;H78563412. Each
    ''' masked byte is moved to its mirrored position, and the four parts are summed.
    ''' </summary>
    Friend Function ReverseByteOrder(ByVal v As UInt32) As UInt32
        Dim ReSum As UInt32 = 0
        ReSum += (v And &HFF) << 24
        ReSum += (v And &HFF00) << 8
        ReSum += (v And &HFF0000) >> 8
        ReSum += (v And &HFF000000) >> 24
        Return ReSum
    End Function

    Friend Sub AppendToLog(ByVal txt As String)
        ' The same fixed resource string is placed after every entry, including the last one.
        OutputState.LogText = OutputState.LogText & txt & ResourceStrings.kf(1106043313)
    End Sub

    ''' <summary>
    ''' Hands a telegram to OutputState.TelegramBuffer. TelegramBuffer must not be Nothing, because
    ''' its Length is read first. The loop counter is Int16, so buf must stay within 32767 bytes.
    ''' </summary>
    Friend Sub CopyToBuffer(ByVal buf() As Byte)
        Dim bFEnc As Encoding = Encoding.UTF8                          ' Used Encoding
        Dim s As String = bFEnc.GetString(buf)                    ' make string from byte buffer
        ' wait until the previous telegram is taken
        While OutputState.TelegramBuffer.Length > 3
            ' DoEvents keeps the UI and other handlers running during the wait. The loop ends only
            ' when TelegramBuffer is replaced or resized to at most three elements.
            Application.DoEvents()
        End While

        ' ReDim without Preserve creates a new zeroed array with upper bound buf.Length. That is
        ' one element more than buf, and the extra last byte stays 0.
        ReDim OutputState.TelegramBuffer(buf.Length)                               ' resize trek buffer and add telegram
        Dim i As Int16
        For i = 0 To buf.Length - 1
            OutputState.TelegramBuffer(i) = buf(i)
        Next i
    End Sub

    ''' <summary>
    ''' Hex gives one digit for values below 16. Only in that case is the resource string placed in
    ''' front.
    ''' </summary>
    Friend Function ToHexPadded(ByVal bcdData As Byte) As String
        If Len(Hex(bcdData)) < 2 Then
            Return ResourceStrings.kf(1106045213) + Hex(bcdData)
        Else
            Return Hex(bcdData)
        End If
    End Function

    ''' <summary>
    ''' Converts 0..99 to packed BCD: 42 becomes (4&lt;&lt;4)+2 = &amp;H42. Inputs from 100 to 159
    ''' give out-of-range nibbles. From 160 up, the sum reaches 256, and CByte throws
    ''' OverflowException.
    ''' </summary>
    Friend Function ToBcdByte(ByVal BinVal As Byte) As Byte
        Return CByte(((BinVal \ 10) << 4) + (BinVal Mod 10))
    End Function

    ''' <summary>
    ''' Convert hex string (optionally in Intel byte order) to Integer
    ''' </summary>
    Friend Function ParseHexInt(ByVal bcdData As String, ByVal IntelOrder As Boolean) As Integer
        Dim s As String = String.Empty
        Dim i As Integer
        ' In Intel order, hex pairs are taken from the end: "78563412" becomes "12345678", which
        ' is &H12345678. The string must have an even length, or the last step indexes position -1
        ' and throws.
        If IntelOrder Then
            For i = bcdData.Length To 1 Step -2
                s += bcdData(i - 2)
                s += bcdData(i - 1)
            Next
        Else
            s = bcdData
        End If
        ' Base-16 Convert.ToInt32 takes up to eight digits as a two's-complement bit pattern, so
        ' "FFFFFFFF" gives -1. More digits or non-hex characters throw.
        Return Convert.ToInt32(s, 16)
    End Function

    Friend Function ParseHexDouble(ByVal valHex As String, ByVal IntelOrder As Boolean) As Double
        Dim i As Int16
        Dim s As String = String.Empty
        Try
            ' Uses the same pair reversal as ParseHexInt. The resulting 16 hex digits are the raw
            ' IEEE bits of the Double and are not a numeric value.
            If IntelOrder Then
                For i = valHex.Length To 1 Step -2
                    s += valHex(i - 2)
                    s += valHex(i - 1)
                Next
            Else
                s = valHex
            End If
            ' For example, "3FF0000000000000" gives 1.0.
            Return BitConverter.Int64BitsToDouble(Convert.ToInt64(s, 16))
        Catch e As Exception
            Throw
        End Try
    End Function

    Friend Function ParseHexSingle(ByVal valHex As String, ByVal IntelOrder As Boolean) As Single
        Dim s As String = String.Empty
        Dim bval(8) As Byte
        Try
            Dim i, idx As Int16
            idx = 0
            ' With IntelOrder, the last hex pair becomes bval(0) and the first pair goes last.
            ' Without it, the first pair becomes bval(0). Both branches need an even-length
            ' string.
            If IntelOrder Then
                For i = valHex.Length To 1 Step -2
                    s = String.Empty
                    s += valHex(i - 2)
                    s += valHex(i - 1)
                    bval(idx) = Convert.ToByte(s, 16)
                    idx += 1
                Next
            Else
                For i = 0 To valHex.Length - 1 Step 2
                    s = String.Empty
                    s += valHex(i)
                    s += valHex(i + 1)
                    bval(idx) = Convert.ToByte(s, 16)
                    idx += 1
                Next
            End If
            ' Only bval(0) to bval(3) are read, in the machine's byte order. Any pairs beyond the
            ' first four bytes do not affect the result.
            Return BitConverter.ToSingle(bval, 0)
        Catch e As Exception
            Throw
        End Try
    End Function

    Friend Function ReadUInt16At(ByRef buf() As Byte, ByVal n As Byte) As UInt16
        Try
            ' Little-endian 16-bit read at offset n: buf(n)=&H34 and buf(n+1)=&H12 give &H1234.
            ' Because n is a Byte, offsets above 255 cannot be addressed. A short buffer throws
            ' IndexOutOfRangeException.
            Return (CUShort(buf(n + 1)) << 8) + buf(n)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' XORs the characters from index 1 to Length-2, so the first and last characters of s are left
    ''' out. For "$AB*", only "A" and "B" are combined. A string of two characters or fewer gives CS
    ''' = 0.
    ''' </summary>
    Friend Function ComputeChecksumSuffix(ByRef s As String) As String
        Dim CS As Byte = 0
        Try
            ' compute check sum
            For i As Integer = 1 To s.Length - 2
                ' CByte never overflows here, because XOR of two values below 256 stays below 256.
                ' AscW codes above 255 would throw.
                CS = CByte(CS Xor AscW(s(i)))
            Next i
            ' CS+256 lies between 256 and 511 for every CS, so the formatted number always has the
            ' same leading part. Substring keeps only its final two characters.
            Dim sn As String = Format(CS + 256, ResourceStrings.kf(1106040176))
            Return sn.Substring(sn.Length - 2)
        Catch fex As System.Exception
            Throw
        End Try
    End Function

    'Add Chk-Sum to NMEA string
    Friend Function AppendChecksum(ByVal s As String) As String
        ' The sum covers s without its first and last characters, but the suffix is appended after
        ' the whole of s.
        Return s & ComputeChecksumSuffix(s)
    End Function

    'Verify Chk-Sum of NMEA string
    Friend Function VerifyChecksum(ByRef s As String) As Boolean
        Dim i As Integer            ' loop counter
        Dim CS As Byte = 0          ' control sum of GPS data
        Dim part() As String        ' check sum exist?
        ' Everything before the first '*' is summed, and the two characters after it are read as
        ' hex. If the part after '*' is shorter than two characters, Substring throws instead of
        ' returning False.
        part = s.Split("*"c)
        If part.Length < 2 Then
            Return False
        End If
        ' compute check sum
        For i = 1 To part(0).Length - 1
            ' Starts at index 1, so the leading character is skipped, matching
            ' ComputeChecksumSuffix.
            CS = CByte(CS Xor AscW(part(0)(i)))
        Next
        ' read control check sum
        If CS = ParseHexInt(part(1).Substring(0, 2), False) Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' The packed value holds whole degrees above 1,000,000 and the remainder in units of 1/600000
    ''' degree. For example, 50123456 gives 50 + 123456/600000 = 50.20576. For negative input, \ and
    ''' Mod both truncate toward zero, so both parts keep the sign.
    ''' </summary>
    Friend Function DmsPackedToDegrees(ByVal inFormat As Integer) As Double
        Dim h As Integer = inFormat \ 1000000
        Dim m As Integer = (inFormat Mod 1000000)
        ' h*600000 stays within Integer for every Integer input, because h is at most 2147.
        Return CDbl(h * 600000 + m) / 600000.0
    End Function

    ''' <summary>
    ''' The sign is dropped by Math.Abs, so the hemisphere is not part of the result. The Substring
    ''' calls need the format to give fixed-width degree digits, 2 for latitude and 3 for longitude,
    ''' followed by at least six more characters.
    ''' </summary>
    Friend Function DegreesToDmsString(ByVal gpsCrd As Double, ByVal LatLon As Boolean) As String
        Dim s, ss As String
        If LatLon Then    ' Lat (-90 to 90)
            ss = Format(Math.Abs(gpsCrd), ResourceStrings.kf(1106040186))
            ' The six characters after the degrees are read as a fraction and multiplied by 60 to
            ' give minutes.
            s = ss.Substring(0, 2) + Format(CDbl(ss.Substring(2, 6)) * 60, ResourceStrings.kf(1106040170))
        Else ' Lon (-180 to +180)
            ss = Format(Math.Abs(gpsCrd), ResourceStrings.kf(1106040088))
            s = ss.Substring(0, 3) + Format(CDbl(ss.Substring(3, 6)) * 60, ResourceStrings.kf(1106040170))
        End If
        Return s
    End Function

    ''' <summary>Clear track point structure </summary>
    ''' <param name="dPnt">track point structure</param>
    Friend Sub ResetPointRecord(ByRef dPnt As OutputState.TrackPoint)
        ' Strings are set to String.Empty rather than Nothing, and Color to Black. These are the
        ' same values LoadTrackFile gives pre-version-6 points.
        dPnt.Time = DateTime.MinValue
        dPnt.Latitude = 0
        dPnt.Longitude = 0
        dPnt.Speed = 0
        dPnt.Hemisphere = 0
        dPnt.Flags = 0
        dPnt.Altitude = 0
        dPnt.Depth = 0
        dPnt.Temperature = 0
        dPnt.rc = 0
        dPnt.Video = String.Empty
        dPnt.Audio = String.Empty
        dPnt.PointType = 0
        dPnt.Color = Color.Black
        dPnt.ExtFileMask = 0
        dPnt.ri = 0
        dPnt.rk = 0
        dPnt.rl = 0
        dPnt.rm = 0
    End Sub

    ''' <summary> Clear log header </summary>
    ''' <param name="LogH">log header</param>
    Friend Sub ResetTrack(ByRef LogH As MainWindow)
        ' SourcePath, FileName, DefaultFolder, DefaultDpi and Entries are not touched here. In
        ' particular, loaded entries are appended to whatever Entries already holds.
        LogH.PhotoCount = 0
        LogH.PageIndex = 0
        LogH.TargetPath = String.Empty
        LogH.LastModified = Now
        LogH.Caption = String.Empty
        LogH.ZoomLevel = 0
        LogH.TimeZoneMinutes = 0
        LogH.Latitude = 0
        LogH.Longitude = 0
        LogH.Altitude = 0
        LogH.State.GridX = 0
        LogH.State.GridY = 0
    End Sub

    ''' <summary>
    ''' Returns a new DateTime; LogHdr is only read, even though it is passed ByRef.
    ''' </summary>
    Friend Function ApplyTimeZoneOffset(ByVal actTime As DateTime, ByRef LogHdr As MainWindow) As DateTime
        ' TimeZoneMinutes is in minutes: 120 moves the time 2 hours later, and negative values move it
        ' earlier.
        Return actTime.AddMinutes(LogHdr.TimeZoneMinutes)
    End Function

    ''' <summary>Read track log file into the log header</summary>
    Friend Function LoadTrackFile(ByRef fileName As String, ByRef LogH As MainWindow) As Boolean
        ' Returns True only after a full read. An empty fileName returns False with no message. A
        ' missing file, a too-new version or any read error shows a message and returns False.
        Dim pointCount As Integer
        Dim logCount As Integer
        Dim offs As Long
        Dim fs As FileStream = Nothing
        Dim br As BinaryReader = Nothing

        LoadTrackFile = False
        If fileName <> String.Empty Then
            Try
                Dim minTime As Double
                Dim u4 As Integer
                Dim gpsch As String
                Dim s As UInt16
                Dim i As Integer
                Dim logNr As Integer
                Dim RecHdr As MainWindow
                Dim baseDate As DateTime
                ' Checked before opening, so a missing file gets its own message instead of the
                ' generic read-error one.
                If Not My.Computer.FileSystem.FileExists(fileName) Then
                    MessageBox.Show(ResourceStrings.kf(1106040075), ResourceStrings.kf(1106040532), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                br = New BinaryReader(fs)
                ' The first two bytes decide the layout: below 20 they are a version number. Any
                ' other value is the first half of a raw record, and the stream is rewound for the
                ' raw branch.
                s = br.ReadUInt16()                                       ' File version
                If s < 20 Then
                    If s > smLogVersion Then
                        MessageBox.Show(ResourceStrings.kf(1106040538) + fileName + ResourceStrings.kf(1106040571), ResourceStrings.kf(1106040356), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If
                    ' Read Log Header
                    ResetTrack(LogH)
                    ' Before version 9, the single log's point count is stored in the header. From
                    ' version 9 on, each log carries its own count.
                    If s < 9 Then
                        pointCount = br.ReadInt32()
                        LogH.PhotoCount = br.ReadInt32()
                        LogH.PageIndex = br.ReadInt32()
                    End If
                    If s > 1 Then
                        LogH.SourcePath = br.ReadString()
                        LogH.TargetPath = br.ReadString()
                        offs = br.ReadInt64()
                        LogH.LastModified = DateTime.FromBinary(offs)
                    Else
                        LogH.SourcePath = String.Empty
                        LogH.TargetPath = String.Empty
                        LogH.LastModified = Now
                    End If
                    If s > 2 Then LogH.FileName = br.ReadString() Else LogH.FileName = String.Empty
                    If s > 3 Then LogH.Caption = br.ReadString() Else LogH.Caption = String.Empty
                    If s >= 6 Then
                        LogH.ZoomLevel = br.ReadInt16()
                    Else
                        LogH.ZoomLevel = 0
                    End If
                    ' Versions 8 to 10 hold the same field in hours.
                    If s >= 11 Then      ' New Log definition
                        LogH.TimeZoneMinutes = br.ReadInt16()
                    Else        ' Old Log definition
                        If s > 7 Then
                            ' Versions 8-10 store hours, and TimeZoneMinutes holds minutes, so 2
                            ' becomes 120.
                            LogH.TimeZoneMinutes = CShort(br.ReadInt16() * 60)             ' time zone in the file is stored in hours
                        Else
                            LogH.TimeZoneMinutes = 0
                        End If
                    End If

                    ' The two strings read into gpsch and the Int32 read next are discarded. A
                    ' DefaultDpi of 0 or less keeps the current value.
                    If s >= 8 Then
                        LogH.DefaultFolder = br.ReadString()
                        gpsch = br.ReadString()
                        gpsch = br.ReadString()
                        u4 = br.ReadInt32()
                        If u4 > 0 Then LogH.DefaultDpi = u4
                        u4 = br.ReadInt32()                                   ' used points count
                        LogH.Latitude = br.ReadDouble()
                        LogH.Longitude = br.ReadDouble()
                    Else
                        LogH.DefaultFolder = String.Empty
                        LogH.Latitude = 0
                        LogH.Longitude = 0
                    End If
                    If s >= 10 Then LogH.Altitude = br.ReadDouble() Else LogH.Altitude = 0
                    If s >= 9 Then       ' New Log definition
                        LogH.State.GridX = br.ReadInt32()
                        LogH.State.GridY = br.ReadInt32()
                        logCount = br.ReadInt32()
                        minTime = br.ReadDouble()
                        minTime = br.ReadDouble()
                    Else        ' Old Log definition
                        LogH.State.GridX = 0
                        LogH.State.GridY = 0
                        logCount = 1
                    End If
                    ' The first log is stored in LogH itself, so LogH becomes its own first entry.
                    ' Each later log gets a new MainWindow built from LogH.
                    RecHdr = LogH
                    For logNr = 1 To logCount
                        ' This is also true from the second iteration on, because LogH was added
                        ' on the first one. If Entries already held items before the call, even
                        ' the first log gets a new object.
                        If LogH.Entries.Count <> 0 Then
                            ' At the Demo and Basic levels, a message is shown once, when the
                            ' second log starts. Loading continues at every level.
                            Select Case AppState.ActiveLevel
                                Case RegistryHelper.v.Demo, RegistryHelper.v.Basic
                                    If logNr = 2 Then
                                        MessageBox.Show(ResourceStrings.kf(1106040786), ResourceStrings.kf(1106040588), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                Case RegistryHelper.v.Standard
                                Case RegistryHelper.v.Professional
                            End Select
                            RecHdr = New MainWindow(LogH)
                            RecHdr.DefaultTitle = ResourceStrings.kf(1106040617)
                        End If
                        ' Files before version 9 keep the header's pointCount, PhotoCount and
                        ' PageIndex. An empty session key in the file keeps the existing
                        ' SessionKey.
                        If s >= 9 Then
                            pointCount = br.ReadInt32()
                            RecHdr.PhotoCount = br.ReadInt32()
                            RecHdr.PageIndex = br.ReadInt32()
                            gpsch = br.ReadString()
                            If gpsch <> String.Empty Then
                                RecHdr.SessionKey = gpsch
                            End If
                        End If
                        ' every point record takes at least 44 bytes of the remaining file
                        If pointCount < 0 OrElse CLng(pointCount) * 44 > fs.Length - fs.Position Then
                            ' The minimum of 44 bytes comes from the fixed fields: 8 (time) + 2×8
                            ' (coordinates) + 3×2 (Int16s) + 2×4 (Singles) + 4 (Int32) + 2 (rc). A
                            ' negative count or one larger than the remaining data fails here,
                            ' before ReDim allocates, and the caller gets False.
                            Throw New EndOfStreamException()
                        End If
                        ' Upper bound pointCount gives one spare element. PointCount, not the
                        ' array length, tells how many points are used.
                        ReDim RecHdr.Points(pointCount)
                        ' The field order must match the point loop in SaveTrackFile exactly.
                        ' Video exists from version 5, and Audio, PointType, Color and ExtFileMask
                        ' from version 6.
                        For i = 0 To pointCount - 1
                            With RecHdr.Points(i)
                                offs = br.ReadInt64()
                                .Time = DateTime.FromBinary(offs)
                                .Latitude = br.ReadDouble()
                                .Longitude = br.ReadDouble()
                                .Speed = br.ReadInt16()
                                .Hemisphere = br.ReadInt16()
                                .Flags = br.ReadInt16()
                                .Altitude = br.ReadSingle()
                                .Depth = br.ReadSingle()
                                .Temperature = br.ReadInt32()
                                .rc = br.ReadInt16()
                                If s >= 5 Then
                                    .Video = br.ReadString()                            ' video
                                Else
                                    .Video = String.Empty
                                End If
                                If s >= 6 Then
                                    .Audio = br.ReadString()                            ' audio
                                    .PointType = br.ReadInt16()
                                    .Color = Color.FromArgb(br.ReadInt32())
                                    .ExtFileMask = br.ReadInt16()
                                Else
                                    .Audio = String.Empty
                                    .PointType = 0
                                    .Color = Color.Black
                                    .ExtFileMask = 0
                                End If
                            End With
                        Next
                        ' PointCount is the point count that SaveTrackFile uses to write the
                        ' points back.
                        RecHdr.PointCount = pointCount
                        LogH.Entries.Add(RecHdr, RecHdr.SessionKey)
                        RecHdr.Recalculate(RecHdr)
                    Next

                Else
                    Dim bp(5) As Integer
                    br.BaseStream.Seek(0, SeekOrigin.Begin)

                    ' Each raw record is five Int32 values, or 20 bytes. A trailing part shorter
                    ' than 20 bytes is ignored, and an all-zero record ends the list early.
                    LogH.PointCount = CInt(fs.Length \ 20)
                    ReDim LogH.Points(LogH.PointCount)
                    For i = 0 To LogH.PointCount - 1
                        bp(0) = br.ReadInt32()
                        bp(1) = br.ReadInt32()
                        bp(2) = br.ReadInt32()
                        bp(3) = br.ReadInt32()
                        bp(4) = br.ReadInt32()
                        ' A record with every bit zero marks the end of the data, and PointCount
                        ' is cut to its index.
                        If (bp(0) Or bp(1) Or bp(2) Or bp(3) Or bp(4)) = 0 Then
                            LogH.PointCount = i
                            Exit For
                        End If
                        ' convert binary to datetime format
                        With LogH.Points(i)
                            baseDate = CDate(ResourceStrings.kf(1106041024))
                            ' bp(0) packs the time as: bits 0-5 seconds, 6-11 minutes, 12-16
                            ' hours, 17-21 day, 22-25 month, 26-30 years after 2000. Day and month
                            ' are 1-based, hence the -1 below. The days are added last, so that a
                            ' day such as February 29 is not cut to the base year's month length.
                            baseDate = baseDate.AddSeconds(bp(0) And 63)                        ' sekundy 
                            baseDate = baseDate.AddMinutes((bp(0) >> 6) And 63)                 ' minuty 
                            baseDate = baseDate.AddHours((bp(0) >> 12) And 31)                  ' hodiny
                            baseDate = baseDate.AddMonths(((bp(0) >> 22) And 15) - 1)           ' mesice 
                            baseDate = baseDate.AddYears(((bp(0) >> 26) And 31) + 2000 - 1)     ' roky 
                            baseDate = baseDate.AddDays(((bp(0) >> 17) And 31) - 1)             ' dny 
                            .Time = baseDate
                            .Latitude = DmsPackedToDegrees(bp(1))                                    ' Latitude 
                            .Longitude = DmsPackedToDegrees(bp(2))                                    ' Longitude 
                            ' Bits 23 to 31 hold the speed, masked to 9 bits after the arithmetic
                            ' shift. Bit 22 (4194304) selects the hemisphere, and bits 20 and 21
                            ' hold the flags.
                            .Speed = CShort((bp(3) >> 23) And 511)                       ' speed 
                            If (bp(3) And 4194304) = 0 Then                           ' North/South, East/West 
                                .Hemisphere = 0
                            Else
                                .Hemisphere = -1
                            End If
                            .Flags = CShort((bp(3) >> 20) And 3)                      ' flags 
                            ' Bits 0 to 19 hold tenths of a metre: 12345 becomes 1234.5.
                            .Altitude = CSng((bp(3) And 1048575) / 10)                    ' altitude in 0.1m 
                            ' Bits 9 to 23 of the fifth word hold depth in tenths of a metre, and
                            ' bits 0 to 8 hold temperature.
                            .Depth = CSng(((bp(4) >> 9) And 32767) / 10)               ' depth in 0.1m 
                            .Temperature = bp(4) And 511                                 ' temperature 
                        End With

                    Next
                    ' After a full loop, i equals PointCount, because a VB For leaves the
                    ' counter one past the limit. After Exit For it is the index of the zero
                    ' record.
                    pointCount = i
                    ' The raw layout has no header, so the header fields are reset. Unlike the
                    ' versioned branch, the points stay on LogH and nothing is added to Entries.
                    LogH.PhotoCount = 0
                    LogH.PageIndex = pointCount
                    LogH.SourcePath = String.Empty
                    LogH.TargetPath = String.Empty
                    LogH.LastModified = Now
                    LogH.FileName = String.Empty
                    LogH.Caption = String.Empty
                    LogH.ZoomLevel = 0
                    LogH.TimeZoneMinutes = 0
                    LogH.PointCount = pointCount
                End If
                LoadTrackFile = True
            Catch e As Exception
                ' Every exception in the read, including the EndOfStreamException thrown above,
                ' ends here. The result is a message and False.
                MsgBox(ResourceStrings.kf(1106041034) + fileName + ResourceStrings.kf(1106041067) + e.Message, MsgBoxStyle.Exclamation, ResourceStrings.kf(1106040989))
                Return False
            Finally
                ' Runs on every path after the stream was opened, including the early Return False
                ' for a too-new version.
                If Not br Is Nothing Then br.Close()
                If Not fs Is Nothing Then fs.Close()
            End Try
        End If

    End Function


    ''' <summary>
    ''' Always writes the smLogVersion layout, whatever version was loaded. The strings written here
    ''' and SessionKey follow the same non-Nothing rule as Video and Audio. Errors are shown as a
    ''' message and are not returned to the caller.
    ''' </summary>
    Public Sub SaveTrackFile(ByRef fNam As String, ByRef RecHdr As MainWindow)
        Dim lint As Long
        Dim fs As FileStream = Nothing
        Dim bw As BinaryWriter = Nothing
        Dim nrecs As Integer = 0
        Dim maxt As Double = 0
        If fNam <> String.Empty Then
            Try
                ' FileMode.Create replaces any existing file. After a failure, whatever was
                ' written before the error remains on disk.
                fs = New FileStream(fNam, FileMode.Create)
                bw = New BinaryWriter(fs)
                bw.Write(smLogVersion)                         ' file format version
                bw.Write(RecHdr.SourcePath)                            ' file name
                bw.Write(RecHdr.TargetPath)                            ' file comment
                lint = RecHdr.LastModified.ToBinary()
                bw.Write(lint)                              ' file last written date
                bw.Write(RecHdr.FileName)                              ' channel (ABCD...)
                bw.Write(RecHdr.Caption)                            ' Session name
                bw.Write(RecHdr.ZoomLevel)                             ' Time zone
                bw.Write(RecHdr.TimeZoneMinutes)                             ' Time zone  minutes
                bw.Write(RecHdr.DefaultFolder)                            ' device name
                bw.Write(String.Empty)   ' gps name
                bw.Write(String.Empty)   ' gps version
                bw.Write(RecHdr.DefaultDpi)   ' used device points
                ' nrecs is still 0 here. LoadTrackFile reads this field into a temporary and
                ' ignores it.
                bw.Write(nrecs)                     ' used points count
                bw.Write(RecHdr.Latitude)                            ' Bounding latitude 1 °
                bw.Write(RecHdr.Longitude)                            ' Bounding longitude 1 °
                bw.Write(RecHdr.Altitude)                             ' Log Altitude average
                bw.Write(RecHdr.State.GridX)
                bw.Write(RecHdr.State.GridY)
                ' First pass: counts ready entries, so the log count written next matches the
                ' number of logs the second pass writes.
                For Each RecHdr1 As MainWindow In RecHdr.Entries
                    If RecHdr1.IsReady Then nrecs += 1
                Next
                bw.Write(nrecs)                     ' real used points count  
                ' Two zero Doubles fill the slots that LoadTrackFile reads into minTime and
                ' discards.
                bw.Write(maxt)
                bw.Write(maxt)
                ' Second pass: writes only ready entries, in Entries order. Entries that are not
                ' ready are left out of the file entirely.
                For Each RecHdr1 As MainWindow In RecHdr.Entries
                    If RecHdr1.IsReady Then
                        bw.Write(RecHdr1.PointCount)                    ' items count
                        bw.Write(RecHdr1.PhotoCount)                    ' device number
                        bw.Write(RecHdr1.PageIndex)
                        bw.Write(RecHdr1.SessionKey)                    ' Log notice
                        ' Points must hold at least PointCount elements, or the loop throws and
                        ' the file is left partly written.
                        For i As Integer = 0 To RecHdr1.PointCount - 1
                            With RecHdr1.Points(i)
                                lint = .Time.ToBinary()
                                bw.Write(lint)      ' Time
                                bw.Write(.Latitude)
                                bw.Write(.Longitude)
                                bw.Write(.Speed)
                                bw.Write(.Hemisphere)
                                bw.Write(.Flags)
                                bw.Write(.Altitude)
                                bw.Write(.Depth)
                                bw.Write(.Temperature)
                                bw.Write(.rc)
                                ' BinaryWriter throws on a Nothing string, so Video and Audio must be at
                                ' least String.Empty, as ResetPointRecord and LoadTrackFile leave
                                ' them.
                                bw.Write(.Video)                            ' video
                                bw.Write(.Audio)                            ' audio
                                bw.Write(.PointType)  ' type name
                                bw.Write(.Color.ToArgb())  ' color name
                                bw.Write(.ExtFileMask)  ' extfile mask
                            End With
                        Next
                    End If
                Next
            Catch e As Exception
                MsgBox(ResourceStrings.kf(1106041008) + e.Message, MsgBoxStyle.Exclamation, ResourceStrings.kf(1106040913))
            Finally
                If Not bw Is Nothing Then
                    bw.Close()
                End If
                If Not fs Is Nothing Then
                    fs.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Formats each KML coordinate value with one fixed resource format.
    ''' </summary>
    Private Function GpsConv(ByVal gpsVal As Double) As String
        If gpsVal < 0 Then gpsVal = (gpsVal)
        Return Format(gpsVal, ResourceStrings.kf(1106040948))
    End Function

    ''' <summary>Average GPS altitude for file storage</summary>
    Private Function GpsAve(ByVal PtCnt As Integer, ByRef LogsPt() As OutputState.TrackPoint) As Integer
        Dim sum As Single = 0
        Dim i As Int16
        i = 0
        Do
            If PtCnt + i >= LogsPt.Length Then Exit Do
            sum += LogsPt(PtCnt + i).Altitude
            i += 1
        Loop While i <= 5
        ' Averages up to six Altitude values from PtCnt, fewer near the array end. For example,
        ' 10,12,14,10,12,14 gives 72/6 = 12, plus 1 gives 13. If PtCnt is at or past the end, i
        ' stays 0, and 0/0 gives NaN, which CInt rejects.
        Return CInt((sum / i) + 1)
    End Function

    ''' <summary>Start KML file</summary>
    Private Function KMLStart(ByVal SW As StreamWriter, ByVal LogName As String, ByVal Export As Boolean) As Boolean
        ' Returns False without writing only when both AppState.IsUpdating and Export are False.
        ' Otherwise it writes the block, stores LogName for KMLClose, advances smCurLog and resets
        ' smLogRecords.
        If Not AppState.IsUpdating And Not Export Then Return False    ' Not export file start
        smLogName = LogName

        SW.WriteLine(ResourceStrings.kf(1106039220))
        SW.WriteLine(ResourceStrings.kf(1106039211))
        SW.WriteLine(ResourceStrings.kf(1106037675))
        SW.WriteLine(ResourceStrings.kf(1106036839))
        ' smCurLog is written before it is incremented, so each start block shows the counter's
        ' value on entry.
        SW.WriteLine(ResourceStrings.kf(1106040934) & smCurLog & ResourceStrings.kf(1106036750))
        SW.WriteLine(ResourceStrings.kf(1106037229))
        SW.WriteLine(ResourceStrings.kf(1106039768))
        SW.WriteLine(ResourceStrings.kf(1106040857) + LogName + ResourceStrings.kf(1106040881))
        SW.WriteLine(ResourceStrings.kf(1106039706))
        SW.WriteLine(ResourceStrings.kf(1106039719))
        SW.WriteLine(ResourceStrings.kf(1106037033))
        SW.WriteLine(ResourceStrings.kf(1106039872))
        SW.WriteLine(ResourceStrings.kf(1106039931))
        SW.WriteLine(ResourceStrings.kf(1106038795))
        smCurLog += 1     ' Zvysit poradi Logu
        smLogRecords = 0
        Return True
    End Function

    ''' <summary>Start KML file</summary>
    Private Function KMLStart(ByVal SB As StringBuilder, ByVal LogName As String, ByVal Export As Boolean, ByVal Overload As Boolean) As Boolean
        ' In this overload, the Overload flag, not Export, decides whether anything is written.
        ' Export only controls one extra line.
        If Not AppState.IsUpdating And Not Overload Then Return False    ' Not export file start
        smLogName = LogName

        SB.AppendLine(ResourceStrings.kf(1106039220))
        SB.AppendLine(ResourceStrings.kf(1106039211))
        SB.AppendLine(ResourceStrings.kf(1106037675))
        SB.AppendLine(ResourceStrings.kf(1106036839))
        SB.AppendLine(ResourceStrings.kf(1106040934) & smCurLog & ResourceStrings.kf(1106036750))
        SB.AppendLine(ResourceStrings.kf(1106037229))
        SB.AppendLine(ResourceStrings.kf(1106039768))
        SB.AppendLine(ResourceStrings.kf(1106040857) + LogName + ResourceStrings.kf(1106040881))
        SB.AppendLine(ResourceStrings.kf(1106039706))
        SB.AppendLine(ResourceStrings.kf(1106039719))
        SB.AppendLine(ResourceStrings.kf(1106037033))
        SB.AppendLine(ResourceStrings.kf(1106039872))
        SB.AppendLine(ResourceStrings.kf(1106039931))
        ' This is the only line that differs from the StreamWriter overload's sequence. It is
        ' added when Export is False.
        If Not Export Then SB.AppendLine(ResourceStrings.kf(1106038911))
        SB.AppendLine(ResourceStrings.kf(1106038795))
        smCurLog += 1     ' Zvysit poradi Logu
        smLogRecords = 0
        Return True
    End Function

    ''' <summary>Close KML file </summary> 
    Private Sub KMLClose(ByVal SW As StreamWriter)
        ' Gated by AppState.IsInitialized, not by the flags used in KMLStart. A start block can
        ' therefore be written without a close block, or the reverse.
        If Not AppState.IsInitialized Then Exit Sub ' Not export file end
        SW.WriteLine(ResourceStrings.kf(1106039220))
        SW.WriteLine(ResourceStrings.kf(1106039211))
        SW.WriteLine(ResourceStrings.kf(1106037675))
        SW.WriteLine(ResourceStrings.kf(1106036839))
        SW.WriteLine(ResourceStrings.kf(1106040934) & smCurLog & ResourceStrings.kf(1106036750))
        SW.WriteLine(ResourceStrings.kf(1106037229))
        SW.WriteLine(ResourceStrings.kf(1106039768))
        ' Uses the name stored by the most recent KMLStart, not a parameter.
        SW.WriteLine(ResourceStrings.kf(1106040857) + smLogName + ResourceStrings.kf(1106040881))
        SW.WriteLine(ResourceStrings.kf(1106039706))
        SW.WriteLine(ResourceStrings.kf(1106039719))
        SW.WriteLine(ResourceStrings.kf(1106037033))
        SW.WriteLine(ResourceStrings.kf(1106039872))
        SW.WriteLine(ResourceStrings.kf(1106039931))
        SW.WriteLine(ResourceStrings.kf(1106038795))
        smCurLog += 1     ' Zvysit poradi Logu
    End Sub

    ''' <summary>Close KML file </summary> 
    Private Sub KMLClose(ByVal SB As StringBuilder)
        If Not AppState.IsInitialized Then Exit Sub ' Not export file end
        SB.AppendLine(ResourceStrings.kf(1106039220))
        SB.AppendLine(ResourceStrings.kf(1106039211))
        SB.AppendLine(ResourceStrings.kf(1106037675))
        SB.AppendLine(ResourceStrings.kf(1106036839))
        SB.AppendLine(ResourceStrings.kf(1106040934) & smCurLog & ResourceStrings.kf(1106036750))
        SB.AppendLine(ResourceStrings.kf(1106037229))
        SB.AppendLine(ResourceStrings.kf(1106039768))
        SB.AppendLine(ResourceStrings.kf(1106040857) + smLogName + ResourceStrings.kf(1106040881))
        SB.AppendLine(ResourceStrings.kf(1106039706))
        SB.AppendLine(ResourceStrings.kf(1106039719))
        SB.AppendLine(ResourceStrings.kf(1106037033))
        SB.AppendLine(ResourceStrings.kf(1106039872))
        SB.AppendLine(ResourceStrings.kf(1106039931))
        SB.AppendLine(ResourceStrings.kf(1106038795))
        smCurLog += 1     ' Zvysit poradi Logu
    End Sub


    ''' <summary>
    ''' X is treated as longitude and Y as latitude, both in degrees. Minutes of arc times 1853.18
    ''' give metres. For example, (0,0) to (0,1) is 60 minutes, or 111190.8 m.
    ''' </summary>
    Friend Function NauticalMilesBetween(ByVal P1 As PointF, ByVal P2 As PointF) As Double
        ' Latitude/Longitude Distance in minutes
        Dim R1 As Double = Math.Abs(P1.X - P2.X) * 60
        ' The longitude difference is shrunk by the cosine of P1's latitude only, using the factor
        ' π/180 to turn degrees into radians.
        Dim R2 As Double = Math.Abs(P1.Y - P2.Y) * 60
        ' distance corrected by cos
        R1 *= Math.Cos(Math.Abs(P1.Y) * 0.017453292519943278)
        Return Math.Sqrt(Math.Pow(R1, 2) + Math.Pow(R2, 2)) * 1853.18  ' return distance in meters
    End Function

    ' compute three dimensional vector from lat, lon and alt
    Private Function ConvertGeodeticToEcef(ByVal g As Vector3D) As Vector3D
        ' X is latitude and Y is longitude, in degrees. clat holds sin(lat), slat cos(lat), clon
        ' sin(lon) and slon cos(lon).
        Dim clat As Double = Math.Sin(g.X * Math.PI / 180.0)
        Dim slat As Double = Math.Cos(g.X * Math.PI / 180.0)
        Dim clon As Double = Math.Sin(g.Y * Math.PI / 180.0)
        Dim slon As Double = Math.Cos(g.Y * Math.PI / 180.0)
        ' The sphere's radius plus altitude. Because x² + y² + z² equals N² for every angle, each
        ' result has length N, and ArcLength uses only its direction.
        Dim N As Double = (smEarthR + g.Z)
        Dim x As Double = N * slat * slon
        Dim y As Double = N * clon
        Dim z As Double = N * -clat * slon
        Return New Vector3D(x, y, z)
    End Function

    ' compute dot product of two 3 dimensional vectors
    Private Function Dot(ByVal v1 As Vector3D, ByVal v2 As Vector3D) As Double
        Return v1.X * v2.X + v1.Y * v2.Y + v1.Z * v2.Z
    End Function

    ' Multiplicates a 3 dimensional vector with a scalar.
    Private Function Scale(ByVal v1 As Vector3D, ByVal scalar As Double) As Vector3D
        Return New Vector3D(v1.X * scalar, v1.Y * scalar, v1.Z * scalar)
    End Function

    ' VectorMagnitude returns the length/magnitude of the vector.
    Private Function mag(ByVal v1 As Vector3D) As Double
        Return Math.Sqrt(v1.X * v1.X + v1.Y * v1.Y + v1.Z * v1.Z)
    End Function

    ' Computes a unit vector from a 3 dimensional vector.
    Private Function MakeUnit(ByVal v1 As Vector3D) As Vector3D
        Dim length As Double = mag(v1)
        Dim U As New Vector3D
        ' A zero-length vector returns the zero vector instead of dividing by zero. Dot with it
        ' then gives 0, so ArcLength returns a quarter circumference, about 10,018,700 m.
        If length <= 0 Then Return U
        Return Scale(v1, 1 / length)
    End Function

    Private Function ArcLength(ByVal v1 As Vector3D, ByVal v2 As Vector3D) As Double
        ' The dot product of two unit vectors is the cosine of the angle between them.
        Dim dotProd As Double = Dot(MakeUnit(v1), MakeUnit(v2))
        ' Rounding can take the product of two unit vectors just past 1, where Acos has no value.
        Dim angle As Double = Math.Acos(Math.Max(-1.0, Math.Min(1.0, dotProd)))
        ' Uses smEarthR without altitude, so two points differing only in altitude give 0. Points
        ' 90 degrees apart give about 10,018,700 m.
        Return smEarthR * angle
    End Function

    ' Computes vector difference between two geodetic coordinates.
    Private Function TrkDif(ByVal bg1 As Vector3D, ByVal bg2 As Vector3D) As Double
        Try
            ' Any exception is swallowed, and the function returns the Double default, 0.
            Return ArcLength(ConvertGeodeticToEcef(bg1), ConvertGeodeticToEcef(bg2))
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>Three dimensional vector X,Y,Z </summary>
    Public NotInheritable Class Vector3D
        ''' <summary>
        ''' As used by ConvertGeodeticToEcef, X holds latitude, Y longitude and Z altitude. The same
        ''' type also holds the resulting Cartesian coordinates.
        ''' </summary>
        Friend X As Double
        Friend Y As Double
        Friend Z As Double

        Friend Sub New()
            X = 0
            Y = 0
            Z = 0
        End Sub

        Friend Sub New(ByVal ptkX As Double, ByVal ptkY As Double, ByVal ptkZ As Double)
            X = ptkX
            Y = ptkY
            Z = ptkZ
        End Sub
    End Class

    ''' <summary>
    ''' Kml is the only member and has the value 0, which is also what the Optional Nothing default
    ''' in TrackLeg's constructor gives.
    ''' </summary>
    Friend Enum LegKind
        Kml
    End Enum

    Public NotInheritable Class TrackLeg
        Private mTypeName As String
        Private mTypeCode As String
        Private mTrack As MainWindow
        Private mKind As LegKind
        Private mIsExtAppl As Boolean
        Private mText As String
        Private mIndex1 As Integer
        Private mIndex2 As Integer
        Private mValue1 As Double
        Private mValue2 As Double
        Private mValue3 As Double
        Private mValue4 As Double
        Private mLevel As Short = 1
        Private mEnabled As Boolean = True
        Private mMarked As Boolean = False
        Private mFactor As Single = 0

        ''' <summary>
        ''' inTypeName is later used as the output file path, and inTypeCode as the name in the KML
        ''' blocks. A reference to inTrkLogHead is kept, so entries added later are included when
        ''' writing.
        ''' </summary>
        Friend Sub New(ByVal inTypeName As String, ByVal inTypeCode As String, ByRef inTrkLogHead As MainWindow, Optional ByVal inKind As LegKind = Nothing, Optional ByVal isExtAppl As Boolean = False)
            Me.mTypeName = inTypeName
            Me.mTypeCode = inTypeCode
            Me.mTrack = inTrkLogHead
            Me.mKind = inKind
            Me.mIsExtAppl = isExtAppl
        End Sub

        ''' <summary>Writes the KML of the track's entries to the file named at construction.</summary>
        Friend Function WriteFile(ByVal form As frmMain) As Boolean
            ' The StreamWriter(path) constructor creates or overwrites the file. Using closes it
            ' on every exit, including the Return False and any exception.
            Using sw As New StreamWriter(mTypeName)
                ' Export is passed as True, so KMLStart's gate is met whatever AppState.IsUpdating
                ' holds.
                If Not KMLStart(sw, mTypeCode, True) Then Return False
                For Each entry As MainWindow In mTrack.Entries
                    For i As Integer = 0 To entry.PointCount - 1
                        ' One line per point, in the order longitude, latitude, altitude, covering
                        ' every entry and not only ready ones.
                        sw.WriteLine(GpsConv(entry.Points(i).Longitude) & "," & GpsConv(entry.Points(i).Latitude) & "," & GpsConv(entry.Points(i).Altitude))
                    Next
                Next
                ' Writes nothing when AppState.IsInitialized is False, but WriteFile still returns
                ' True.
                KMLClose(sw)
            End Using
            Return True
        End Function

    End Class

End Module
