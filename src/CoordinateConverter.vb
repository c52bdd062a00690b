''' <summary>
''' Converts GPS coordinates between degrees-minutes-seconds text and numbers. ParseDmsToDegrees
''' reads such a string into signed decimal degrees, and FormatDegreesDms does the reverse, adding a
''' suffix chosen by axis and sign. WriteGpsTagBytes packs the same text into three rationals in a
''' byte buffer. ExtractDmsText takes FormatDegreesDms output and replaces the marker strings placed
''' after the degrees and minutes.
''' </summary>
Friend Module CoordinateConverter

#Region "Functions"

    Friend Function ParseDmsToDegrees(ByVal dms As String) As Double

        Dim text As String = dms
        Dim parts As String()
        Dim degrees, minutes, seconds As Single

        ' Each split expects its mark; without it parts has one element and parts(1) throws.
        ' Example: 12°30'36" gives 12 + 30/60 + 36/3600 = 12.51.
        parts = text.Split("°"c)
        degrees = parts(0)
        text = parts(1)
        parts = text.Split("'"c)
        minutes = parts(0)
        text = parts(1)
        parts = text.Split(""""c)
        seconds = parts(0)
        ParseDmsToDegrees = degrees + minutes / 60 + seconds / 3600

        ' Either of two resource strings after the seconds mark makes the result negative.
        If parts(1) = ResourceStrings.kf(1106050548) Or parts(1) = ResourceStrings.kf(1106050532) Then ParseDmsToDegrees = ParseDmsToDegrees * -1

    End Function

    Friend Function WriteGpsTagBytes(ByVal buffer() As Byte, ByVal dms As String) As String

        Dim parts() As String
        Dim degrees, minutes, seconds As Integer

        Try

            Dim i As Integer
            ' The buffer is zeroed so the unwritten high bytes of every numerator and denominator
            ' are 0.
            For i = 0 To buffer.Length - 1
                buffer(i) = 0
            Next

            parts = dms.Split("°"c)
            degrees = parts(0)
            parts = parts(1).Split("'"c)
            minutes = parts(0)
            parts = parts(1).Split(""""c)
            seconds = parts(0) * 10000

            ' These are three little-endian rationals: degrees/1, minutes/1, and seconds×10000
            ' over 16 + 39×256 = 10000. For example, 36.5 seconds is 365000, stored as bytes 200,
            ' 145, 5. A degree value over 255 fails on the Byte store and lands in the Catch.
            buffer(0) = degrees
            buffer(4) = 1
            buffer(8) = minutes
            buffer(12) = 1
            buffer(16) = seconds And 255
            buffer(17) = seconds >> 8 And 255
            buffer(18) = seconds >> 16 And 255
            buffer(20) = 16
            buffer(21) = 39
            WriteGpsTagBytes = parts(1)

        Catch
            WriteGpsTagBytes = ResourceStrings.kf(1106050508)
        End Try

    End Function

    Friend Function FormatDegreesDms(ByVal degrees As Double, ByVal isLongitude As Boolean) As String

        Dim value As Double
        value = Math.Abs(degrees)
        ' Example: -12.51 gives 12, then 0.51×60 = 30.6 gives 30, then about 0.6×60 = 36 seconds.
        FormatDegreesDms = Fix(value) & ResourceStrings.kf(1106042350)
        value = (value - Fix(value)) * 60
        FormatDegreesDms += Fix(value) & ResourceStrings.kf(1106035185)
        value = (value - Fix(value)) * 60
        FormatDegreesDms += Format(value, ResourceStrings.kf(1106042262))

        If isLongitude Then
            If degrees < 0 Then
                FormatDegreesDms += ResourceStrings.kf(1106042266)
            Else
                FormatDegreesDms += ResourceStrings.kf(1106042253)
            End If
        Else
            If degrees < 0 Then
                FormatDegreesDms += ResourceStrings.kf(1106042292)
            Else
                FormatDegreesDms += ResourceStrings.kf(1106042303)
            End If
        End If

    End Function

    Friend Function ExtractDmsText(ByVal dms As String) As String

        Dim text As String
        text = dms.Replace(ResourceStrings.kf(1106042350), ResourceStrings.kf(1106045968)).Replace(ResourceStrings.kf(1106035185), ResourceStrings.kf(1106045968))
        ' If LastIndexOf finds nothing it returns -1, and Substring then throws
        ' ArgumentOutOfRangeException.
        text = text.Substring(0, text.LastIndexOf(ResourceStrings.kf(1106035193))).Trim(" "c)
        Return text

    End Function

#End Region

End Module
