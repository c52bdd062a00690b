Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Partial Friend NotInheritable Class ExifReader

#Region "Properties and Structures"
    ''' <summary>
    ''' RunExifTool sets this path, and WriteExifTags uses it for the backup copy and as the file
    ''' the tool rewrites, so RunExifTool must run first.
    ''' </summary>
    Private _imagePath As String
    ''' <summary>
    ''' The constructor gives this array 18 slots, and SetTag fills 0 to 16. ReadTagLine writes
    ''' values by fixed index and WriteExifTags reads them by the same indices.
    ''' </summary>
    Friend _tags() As TagEntry
    ''' <summary>
    ''' One tag slot holds the numeric tag id, its format, its value kept as text, and a note that
    ''' SetTag clears.
    ''' </summary>
    Protected Friend Structure TagEntry
        Friend TagId As Integer
        Friend Format As TagFormat
        Friend Value As String
        Friend Note As String
    End Structure
    Friend Enum TagFormat
        R_Tex
        R_Hex
        R_SHex
        R_Byte
        R_Double
        R_Float
        R_Short
    End Enum
    ''' <summary>
    ''' The constructor and a successful WriteExifTags clear _isDirty. _useLegacyArgs picks which
    ''' argument set WriteExifTags passes to the tool.
    ''' </summary>
    Friend _isDirty, _useLegacyArgs As Boolean
    ''' <summary>
    ''' This is where the tool from the application resources is written in the temp folder; every
    ''' process this class starts runs this file.
    ''' </summary>
    Private _exifToolPath As String

#End Region

#Region "Methods"


    ''' <summary>
    ''' The tool is extracted only when no file exists at the path; an existing file is reused
    ''' without being rewritten. Then every tag slot gets a default value, so reads before
    ''' RunExifTool see text rather than Nothing.
    ''' </summary>
    Friend Sub New()

        Try

            _exifToolPath = _
                My.Computer.FileSystem.SpecialDirectories.Temp + _
                ResourceStrings.kf(1106040870)
            If My.Computer.FileSystem.FileExists(_exifToolPath) = False Then
                Using fs As New IO.FileStream(_exifToolPath, IO.FileMode.Create)
                    fs.Write(My.Resources.exiftool, 0, My.Resources.exiftool.Length)
                End Using
                ' The tool is a launcher script, which the system starts only with its run bit.
                If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("chmod", "+x """ & _exifToolPath & """").WaitForExit()
            End If

            ' ReDim with upper bound 17 gives indices 0 to 17; slot 17 keeps default field values.
            ReDim _tags(17)
            SetTag(0, &H10F, TagFormat.R_Tex, ResourceStrings.kf(1106041302)) 'Manufacturer
            SetTag(1, &H110, TagFormat.R_Tex, ResourceStrings.kf(1106041302)) 'Model
            ' Date defaults are Date.MinValue rendered through format strings from the resources.
            SetTag(2, &H9004, TagFormat.R_Tex, Format(Date.MinValue, ResourceStrings.kf(1106041307))) 'DateTaken
            ' Numbers passed here become text through the String parameter of SetTag, so 0.0 is
            ' stored as "0" and 32 as "32".
            SetTag(3, &H829A, TagFormat.R_Hex, 0.0) 'ExposureTime
            SetTag(4, &H9201, TagFormat.R_SHex, 0.0) 'ShutterSpeedValue
            SetTag(5, &H9202, TagFormat.R_Hex, 0.0) 'Aperture
            SetTag(6, 1, TagFormat.R_Byte, ResourceStrings.kf(1106045968)) 'LatitudeRef 
            SetTag(7, 2, TagFormat.R_Double, 0.0) 'Latitude
            SetTag(8, 3, TagFormat.R_Byte, ResourceStrings.kf(1106045968)) 'LongitudeRef 
            SetTag(9, 4, TagFormat.R_Double, 0.0) 'Longitude
            SetTag(10, 6, TagFormat.R_Hex, 0.0) 'Altitude
            SetTag(11, 7, TagFormat.R_Tex, Format(Date.MinValue, ResourceStrings.kf(1106041341))) 'TimeStamp
            SetTag(12, &H1D, TagFormat.R_Tex, Format(Date.MinValue, ResourceStrings.kf(1106041314))) 'DateStamp
            SetTag(13, &HC, TagFormat.R_Byte, ResourceStrings.kf(1106045968)) 'SpeedRef
            SetTag(14, &HD, TagFormat.R_Float, 0.0) 'Speed
            SetTag(15, &H2F, TagFormat.R_Short, 32) 'UserComment
            SetTag(16, &H10E, TagFormat.R_Tex, String.Empty) 'Image Description

            _isDirty = False : _useLegacyArgs = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' All four fields of one slot are overwritten, so repeated calls for the same index keep only
    ''' the last values.
    ''' </summary>
    Private Sub SetTag(ByVal index As Short, ByVal tagId As Integer, _
                   ByVal kind As TagFormat, ByVal value As String)
        _tags(index).TagId = tagId
        _tags(index).Value = value
        _tags(index).Format = kind
        _tags(index).Note = String.Empty
    End Sub

    ''' <summary>
    ''' Runs the tool on the image and waits while keeping the form responsive. Then the first 14
    ''' output lines go through ReadTagLine to fill _tags. Each call consumes one line and matches
    ''' it by content, so the order of those lines does not matter, but lines past the 14th are
    ''' never read.
    ''' </summary>
    Friend Sub RunExifTool(ByVal imagePath As String, _
                    ByRef mainForm As EXIFviewer.frmMain)
        Dim exifTool As Process
        Dim reader As TextReader
        Dim startInfo As ProcessStartInfo
        Dim output As New System.Text.StringBuilder

        _imagePath = imagePath

        startInfo = New ProcessStartInfo
        startInfo.FileName = _exifToolPath
        ' The arguments come only from fixed resource strings plus the image path, which sits
        ' between two resource strings and is not passed through EscapeArgumentText.
        startInfo.Arguments = ResourceStrings.kf(1106041245)

        startInfo.Arguments += ResourceStrings.kf(1106041220)
        startInfo.Arguments += ResourceStrings.kf(1106041274)
        startInfo.Arguments += ResourceStrings.kf(1106041181)
        startInfo.Arguments += ResourceStrings.kf(1106041152)
        startInfo.Arguments += ResourceStrings.kf(1106041206)
        startInfo.Arguments += ResourceStrings.kf(1106041187)
        startInfo.Arguments += ResourceStrings.kf(1106041118)
        startInfo.Arguments += ResourceStrings.kf(1106041136)
        startInfo.Arguments += ResourceStrings.kf(1106041134)

        startInfo.Arguments += ResourceStrings.kf(1106041562)
        startInfo.Arguments += ResourceStrings.kf(1106041585)
        startInfo.Arguments += ResourceStrings.kf(1106041581)
        startInfo.Arguments += ResourceStrings.kf(1106041476)

        startInfo.Arguments += ResourceStrings.kf(1106041524) + _imagePath + ResourceStrings.kf(1106035193)
        ' Redirecting standard output requires UseShellExecute to be False.
        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = True
        startInfo.CreateNoWindow = True

        exifTool = New Process
        exifTool.StartInfo = startInfo
        exifTool.Start()
        ' The output is read while the tool runs, so a full pipe cannot stop it before it exits.
        Dim pending As Threading.Tasks.Task(Of String) = exifTool.StandardOutput.ReadToEndAsync()
        ' DoEvents lets the form process messages, so its event handlers can run again while this
        ' method is still waiting.
        While Not exifTool.HasExited
            Application.DoEvents()
        End While

        ' The form's zoom level goes back to 0 for each newly read image.
        mainForm._zoomLevel = 0

        ' Result waits only until the asynchronous read has drained the output, which is closed
        ' once the tool has exited.
        reader = New StringReader(pending.Result)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)
        ReadTagLine(reader)

        ' The process and reader are released only after the tool has already exited.
        exifTool.Dispose()
        exifTool.Close()
        reader.Close()
        reader.Dispose()

    End Sub

    ''' <summary>
    ''' Reads one line. If it contains a known label string, the text from two characters after the
    ''' first separator string goes into the matching slot. A line with no known label leaves _tags
    ''' unchanged, and Nothing at the end of output is returned as is.
    ''' </summary>
    Private Function ReadTagLine(ByRef reader As TextReader) As String
        Dim line As String

        line = reader.ReadLine()

        If Not line Is Nothing Then
            If line.Contains(ResourceStrings.kf(1106041535)) = True Then
                ' If the separator is missing, IndexOf gives -1 and the value starts at index 1 of
                ' the line.
                _tags(0).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
            ElseIf line.Contains(ResourceStrings.kf(1106041504)) = True Then
                _tags(1).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
            ElseIf line.Contains(ResourceStrings.kf(1106041428)) = True Then
                _tags(2).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
            ElseIf line.Contains(ResourceStrings.kf(1106035437)) = True Then
                _tags(3).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
            ElseIf line.Contains(ResourceStrings.kf(1106041415)) = True Then
                _tags(4).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
            ElseIf line.Contains(ResourceStrings.kf(1106041471)) = True Then
                _tags(5).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
            ElseIf line.Contains(ResourceStrings.kf(1106035360)) = True Then
                _tags(10).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
            ElseIf line.Contains(ResourceStrings.kf(1106041450)) = True Then
                ' An empty value leaves slot 15 at its default of 32 instead of clearing it.
                If line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2) <> _
                    String.Empty Then _tags(15).Value = _
                     line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)

            ElseIf line.Contains(ResourceStrings.kf(1106041368)) = True Then
                _tags(16).Value = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)

            ElseIf line.Contains(ResourceStrings.kf(1106035169)) = True Then

                Dim text As String

                ' Marks are replaced or removed so that only space-separated numbers and the
                ' reference remain. Indices 0 to 3 must then hold degrees, minutes, seconds and
                ' reference, or parts(3) throws.
                text = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
                text = text.Replace(ResourceStrings.kf(1106035149), ResourceStrings.kf(1106045968))
                text = text.Replace(ResourceStrings.kf(1106035185), String.Empty)
                text = text.Replace(ResourceStrings.kf(1106035193), String.Empty)

                ' now get the degrees, minutes, seconds out of the string
                Dim parts() As String = text.Split(New Char() _
                                             {" "c})

                ' The arithmetic converts each part to Double. Example: parts 12, 30, 36 give 12 +
                ' 0.5 + 0.01 = 12.51, negated when the reference equals the first of the two
                ' strings ParseDmsToDegrees also tests.
                Dim degrees As Double = parts(0) + (parts(1) / 60) + (parts(2) / 3600)
                If parts(3) = ResourceStrings.kf(1106050548) Then degrees = degrees * -1

                ' The value is stored as FormatDegreesDms output, which carries its own suffix
                ' from the sign, while the raw reference goes to slot 6.
                _tags(7).Value = CoordinateConverter.FormatDegreesDms(degrees, False)
                _tags(6).Value = parts(3)

            ElseIf line.Contains(ResourceStrings.kf(1106035129)) = True Then

                Dim text As String

                text = line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 2)
                text = text.Replace(ResourceStrings.kf(1106035149), ResourceStrings.kf(1106045968))
                text = text.Replace(ResourceStrings.kf(1106035185), String.Empty)
                text = text.Replace(ResourceStrings.kf(1106035193), String.Empty)

                ' now get the degrees, minutes, seconds out of the string
                Dim parts() As String = text.Split(New Char() _
                                             {" "c})

                ' This works like the latitude branch, but the sign test uses the second string
                ' ParseDmsToDegrees tests, and the results go to slots 9 and 8.
                Dim degrees As Double = parts(0) + (parts(1) / 60) + (parts(2) / 3600)
                If parts(3) = ResourceStrings.kf(1106050532) Then degrees = degrees * -1
                _tags(9).Value = CoordinateConverter.FormatDegreesDms(degrees, True)
                _tags(8).Value = parts(3)

            ElseIf line.Contains(ResourceStrings.kf(1106035009)) = True Then

                ' Only the local line changes here, not a slot. The text from one character after
                ' the separator must parse as a date, or Convert.ToDateTime throws
                ' FormatException, which RunExifTool does not catch.
                line = ResourceStrings.kf(1106035070) + Convert.ToDateTime(line.Substring(line.IndexOf(ResourceStrings.kf(1106035141)) + 1))
            End If
        End If

        Return line

    End Function

    ''' <summary>
    ''' Builds a 1024-pixel image for the form from a preview copy or tool output in the temp
    ''' folder, then replaces the form's bitmaps. Any exception is shown through
    ''' RegistryHelper.ShowError and not rethrown.
    ''' </summary>
    Friend Sub LoadPreview(ByVal imagePath As String, _
                    ByRef mainForm As EXIFviewer.frmMain)

        Dim previewPath, tempImagePath As String
        Dim exifTool As New Process
        previewPath = _
            My.Computer.FileSystem.SpecialDirectories.Temp + _
            ResourceStrings.kf(1106047182)
        tempImagePath = My.Computer.FileSystem.SpecialDirectories.Temp + _
            ResourceStrings.kf(1106047051)

        Try
            ' The preview name is the image file name, taken after the last occurrence of the
            ' string also appended to the temp folder, with its extension replaced by the resource
            ' string tested below.
            previewPath += imagePath.Substring(imagePath.LastIndexOf(ResourceStrings.kf(1106047182)) + 1)
            previewPath = _
                previewPath.Substring(0, previewPath.LastIndexOf(ResourceStrings.kf(1106043047))) + _
                ResourceStrings.kf(1106041393)

            ' delete EXIF file if it exists
            Do
                ' Deleting is retried every 10 ms until both files are gone, so a file that stays
                ' locked keeps this loop running.
                Try
                    If My.Computer.FileSystem.FileExists(previewPath) = True Then _
                                       My.Computer.FileSystem.DeleteFile(previewPath)

                    If My.Computer.FileSystem.FileExists(tempImagePath) = True Then _
                                   My.Computer.FileSystem.DeleteFile(tempImagePath)
                    Exit Do
                Catch ex As Exception
                    Threading.Thread.Sleep(10)
                End Try
            Loop

            ' A file that already ends with that extension is copied; any other file goes through
            ' the tool, whose arguments point into the temp folder.
            If imagePath.ToLower.EndsWith(ResourceStrings.kf(1106041393)) = True Then
                My.Computer.FileSystem.CopyFile( _
                    imagePath, previewPath)
            Else

                exifTool.StartInfo.FileName = _exifToolPath
                exifTool.StartInfo.Arguments = _
                    ResourceStrings.kf(1106041402) + imagePath + _
                    ResourceStrings.kf(1106041821) + _
                    My.Computer.FileSystem.SpecialDirectories.Temp + ResourceStrings.kf(1106041793)
                exifTool.StartInfo.UseShellExecute = False
                exifTool.StartInfo.RedirectStandardOutput = True
                exifTool.StartInfo.RedirectStandardError = True
                exifTool.StartInfo.CreateNoWindow = True
                exifTool.Start()

                ' One line is read from each stream, which blocks until the tool writes a line or
                ' closes that stream. Close then releases the handle without waiting for the tool
                ' to exit.
                Dim reader As StreamReader
                Dim line As String
                reader = exifTool.StandardOutput ' begins at line 1
                line = reader.ReadLine
                reader = exifTool.StandardError ' begins at line 1
                line = reader.ReadLine
                exifTool.Close()
            End If

            ' The Bitmap below is opened from tempImagePath, so the rename must leave a file
            ' there.
            My.Computer.FileSystem.RenameFile( _
                previewPath, ResourceStrings.kf(1106041847))

            Dim height, width As Integer
            Dim source As New System.Drawing.Bitmap( _
                tempImagePath)

            ' The longer side becomes 1024 and the other stays in proportion: 4000×3000 gives
            ' 1024×768. The Double quotient is rounded when assigned to Integer, and smaller
            ' images are enlarged the same way.
            If source.Width > source.Height Then
                width = 1024
                height = (1024 * source.Height) / source.Width
            Else
                height = 1024
                width = (1024 * source.Width) / source.Height
            End If

            Dim canvas As Graphics

            ' The old display bitmap is disposed before the field is replaced.
            If Not mainForm._displayImage Is Nothing Then _
                 mainForm._displayImage.Dispose()

            mainForm._displayImage = New System.Drawing.Bitmap( _
                width, height, PixelFormat.Format32bppArgb)

            ' When a previous image exists, it is redrawn into the new display bitmap at the new
            ' image's size before _originalImage is replaced, so _displayImage then holds the
            ' previous picture.
            If Not mainForm._originalImage Is Nothing Then
                ' set thumbnail

                canvas = Graphics.FromImage(mainForm._displayImage)
                canvas.InterpolationMode = _
                           Drawing2D.InterpolationMode.HighQualityBicubic
                canvas.DrawImage( _
                    mainForm._originalImage, _
                    0, 0, _
                    width, _
                    height)
                canvas.Dispose()

            End If

            mainForm._originalImage = New System.Drawing.Bitmap( _
                width, height, PixelFormat.Format32bppArgb)

            canvas = Graphics.FromImage(mainForm._originalImage)
            canvas.InterpolationMode = _
                   Drawing2D.InterpolationMode.HighQualityBicubic

            canvas.DrawImage( _
                source, _
                0, 0, _
                width, _
                height)

            source.Dispose()
            canvas.Dispose()

            ' When the form is ready, only the gallery button is enabled; otherwise the new image
            ' is shown in the picture box at once.
            If mainForm._isReady = True Then
                mainForm.btnGallery.Enabled = True
            Else
                mainForm.PictureBox.Image = mainForm._originalImage
            End If

        Catch ex As Exception
            RegistryHelper.ShowError( _
                ResourceStrings.kf(1106041828), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same extract, rename and scale steps as LoadPreview but returns the bitmap instead
    ''' of changing a form, then deletes the temporary image. The caller owns the returned bitmap;
    ''' on any error it gets Nothing after the message is shown.
    ''' </summary>
    Friend Function CreateThumbnail(ByVal imagePath As String) As System.Drawing.Bitmap

        Dim previewPath, tempImagePath As String
        Dim exifTool As New Process
        previewPath = My.Computer.FileSystem.SpecialDirectories.Temp + ResourceStrings.kf(1106047182)
        tempImagePath = My.Computer.FileSystem.SpecialDirectories.Temp + ResourceStrings.kf(1106047051)

        Dim thumbnail, result As System.Drawing.Bitmap
        Dim canvas As Graphics

        Try
            previewPath += imagePath.Substring(imagePath.LastIndexOf(ResourceStrings.kf(1106047182)) + 1)
            previewPath = previewPath.Substring(0, previewPath.LastIndexOf(ResourceStrings.kf(1106043047))) + ResourceStrings.kf(1106041393)

            ' delete EXIF file if it exists
            Do
                Try
                    If My.Computer.FileSystem.FileExists(previewPath) = True Then My.Computer.FileSystem.DeleteFile(previewPath)
                    If My.Computer.FileSystem.FileExists(tempImagePath) = True Then My.Computer.FileSystem.DeleteFile(tempImagePath)
                    Exit Do
                Catch ex As Exception
                    Threading.Thread.Sleep(10)
                End Try
            Loop

            If imagePath.ToLower.EndsWith(ResourceStrings.kf(1106041393)) = True Then
                My.Computer.FileSystem.CopyFile(imagePath, previewPath)
            Else
                exifTool.StartInfo.FileName = _exifToolPath
                exifTool.StartInfo.Arguments = ResourceStrings.kf(1106041402) + imagePath + ResourceStrings.kf(1106041821) + _
                    My.Computer.FileSystem.SpecialDirectories.Temp + ResourceStrings.kf(1106041793)
                exifTool.StartInfo.UseShellExecute = False
                exifTool.StartInfo.RedirectStandardOutput = True
                exifTool.StartInfo.RedirectStandardError = True
                exifTool.StartInfo.CreateNoWindow = True
                exifTool.Start()

                Dim reader As StreamReader = exifTool.StandardOutput ' begins at line 1
                Dim line As String = reader.ReadLine
                reader = exifTool.StandardError ' begins at line 1
                line = reader.ReadLine
                exifTool.Close()
            End If

            My.Computer.FileSystem.RenameFile(previewPath, ResourceStrings.kf(1106041847))

            Dim height, width As Integer
            Dim source As New System.Drawing.Bitmap(tempImagePath)

            If source.Width > source.Height Then
                width = 1024
                height = (1024 * source.Height) / source.Width
            Else
                height = 1024
                width = (1024 * source.Width) / source.Height
            End If

            thumbnail = New System.Drawing.Bitmap(width, height, PixelFormat.Format32bppArgb)
            canvas = Graphics.FromImage(thumbnail)
            canvas.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            canvas.DrawImage(source, 0, 0, width, height)
            source.Dispose()
            canvas.Dispose()

            If My.Computer.FileSystem.FileExists(tempImagePath) = True Then My.Computer.FileSystem.DeleteFile(tempImagePath)
            result = thumbnail

        Catch ex As Exception
            RegistryHelper.ShowError(ResourceStrings.kf(1106041828), ex)
            result = Nothing
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Escapes text for a command line. Backslashes matter only before a quote, where n of them
    ''' become 2n+1 followed by the quote; elsewhere they are copied. Example: a\"b becomes a\\\"b.
    ''' Trailing backslashes are doubled so a quote placed after the value stays unescaped. Null and
    ''' empty input come back unchanged.
    ''' </summary>
    Private Function EscapeArgumentText(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return value
        Dim sb As New StringBuilder
        Dim slashes As Integer = 0
        For Each c As Char In value
            If c = "\"c Then
                slashes += 1
            Else
                If c = """"c Then
                    sb.Append("\"c, slashes * 2 + 1)
                Else
                    sb.Append("\"c, slashes)
                End If
                slashes = 0
                sb.Append(c)
            End If
        Next
        sb.Append("\"c, slashes * 2)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Searches the installed image encoders in order for an exact MIME type match; the result is
    ''' Nothing when none matches.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mimeType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim encoders As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        Dim i As Integer
        For i = 0 To encoders.Length - 1
            If encoders(i).MimeType = mimeType Then
                Return encoders(i)
            End If
        Next i
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the edited tags back into the image last read by RunExifTool. It first copies the
    ''' file under another extension, replacing any earlier copy, and then has the tool rewrite the
    ''' original. A non-zero exit code becomes an IOException, which is rethrown with _isDirty left
    ''' unchanged.
    ''' </summary>
    Friend Sub WriteExifTags()

        Dim backupPath As String

        Try
            backupPath = _imagePath.Substring(0, _imagePath.LastIndexOf(ResourceStrings.kf(1106043047))) + ResourceStrings.kf(1106050826)
            If My.Computer.FileSystem.FileExists(backupPath) Then My.Computer.FileSystem.DeleteFile(backupPath)
            My.Computer.FileSystem.CopyFile(_imagePath, backupPath)

            Dim startInfo As New ProcessStartInfo
            startInfo.FileName = _exifToolPath
            Dim exifTool As Process

            ' This argument set carries the tag values. Coordinates go through ExtractDmsText to
            ' undo the FormatDegreesDms markers, and free text goes through EscapeArgumentText.
            If _useLegacyArgs = False Then
                startInfo.Arguments = _
                    ResourceStrings.kf(1106041744)
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106041764), CoordinateConverter.ExtractDmsText(_tags(7).Value)) ' latitude
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106041694), EscapeArgumentText(_tags(6).Value)) ' latitude ref
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106041715), CoordinateConverter.ExtractDmsText(_tags(9).Value)) ' longitude
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106041620), EscapeArgumentText(_tags(8).Value)) ' longitude ref
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106041608), EscapeArgumentText(_tags(10).Value)) ' altitude
                startInfo.Arguments += ResourceStrings.kf(1106041634) ' speed ref
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106042101), EscapeArgumentText(_tags(16).Value)) ' image description
                ' The running application's major, minor and build numbers fill this format
                ' string.
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106042090), My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
                ' The GPS time and date stamps come from the current UTC clock, not from slots 11
                ' and 12.
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106042044), Format(Date.UtcNow, ResourceStrings.kf(1106041341))) ' gps timestamp hh:mm:ss
                startInfo.Arguments += _
                    String.Format(ResourceStrings.kf(1106041937), Format(Date.UtcNow, ResourceStrings.kf(1106041930))) ' gps timestamp y:M:d
                startInfo.Arguments += _
                    ResourceStrings.kf(1106041524) + _imagePath + ResourceStrings.kf(1106035193)
            Else
                ' The legacy set uses only fixed resource strings and the image path, with no tag
                ' values.
                startInfo.Arguments = _
                    ResourceStrings.kf(1106041957)
                startInfo.Arguments += ResourceStrings.kf(1106041872)
                startInfo.Arguments += ResourceStrings.kf(1106041864)
                startInfo.Arguments += ResourceStrings.kf(1106041894) ' set software
                startInfo.Arguments += ResourceStrings.kf(1106042329)
                startInfo.Arguments += ResourceStrings.kf(1106042356)
                startInfo.Arguments += ResourceStrings.kf(1106041524) + _imagePath + ResourceStrings.kf(1106035193)
            End If

            startInfo.UseShellExecute = False
            startInfo.RedirectStandardOutput = True
            startInfo.RedirectStandardError = True
            startInfo.CreateNoWindow = True

            exifTool = New Process
            exifTool.StartInfo = startInfo
            exifTool.Start()
            Dim reader As StreamReader

            ' Three lines are read from output and three from error before waiting for exit.
            ' errorText is the first error line, or Nothing if the tool wrote none.
            reader = exifTool.StandardOutput
            Dim line As String
            line = reader.ReadLine
            line = reader.ReadLine
            line = reader.ReadLine
            reader = exifTool.StandardError
            Dim errorText As String = reader.ReadLine
            line = reader.ReadLine
            line = reader.ReadLine
            ' A tool that failed leaves the picture unsaved, and its first error line is reported.
            exifTool.WaitForExit()
            If exifTool.ExitCode <> 0 Then Throw New IOException(errorText)

            exifTool.Dispose()
            exifTool.Close()
            reader.Close()
            reader.Dispose()

            ' This flag is reached only when the tool exited with code 0.
            _isDirty = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
