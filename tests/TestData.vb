Imports System.Drawing.Imaging

''' <summary>Pictures and track files made for the tests, in a fresh temp folder.</summary>
Friend Module TestData
    Friend Function Folder() As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "exifviewer-tests", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    Friend Function Picture(ByVal name As String, Optional ByVal inFolder As String = Nothing) As String
        Dim path = IO.Path.Combine(If(inFolder, Folder()), name)
        Using bitmap As New Bitmap(40, 30)
            bitmap.Save(path, ImageFormat.Jpeg)
        End Using
        Return path
    End Function

    ''' <summary>A track file written by the program's own SaveTrackFile; the i-th point lies at latitude 10 + i.</summary>
    Friend Function Track(ByVal times() As Date) As String
        Dim path = IO.Path.Combine(Folder(), "route.trk")
        Dim log As New MainWindow(Nothing)
        ReDim log.Points(times.Length)
        For i As Integer = 0 To times.Length - 1
            TrackFormatHelpers.ResetPointRecord(log.Points(i))
            log.Points(i).Time = times(i)
            log.Points(i).Latitude = 10 + i
            log.Points(i).Longitude = 20 + i
            log.Points(i).Altitude = 300 + i
        Next
        log.PointCount = times.Length
        log.Entries.Add(log, log.SessionKey)
        TrackFormatHelpers.SaveTrackFile(path, log)
        Return path
    End Function

    ''' <summary>Adds a route through the route button, answering its dialog with the file.</summary>
    Friend Sub AddRoute(ByVal form As frmMain, ByVal file As String)
        Ui.Answer(Of EntryDialog)(Sub(dialog)
                                      dialog.txtFile.Text = file
                                      dialog.cmdOK.PerformClick()
                                  End Sub)
        form.m_ExportXML1.PerformClick()
    End Sub

    Friend Function Reader(ByVal form As frmMain, ByVal path As String) As ExifReader
        Return DirectCast(DirectCast(Ui.Field(form, "ImageCollection"), Collection)(path), ExifReader)
    End Function

    ''' <summary>Lists a picture and gives its reader the date taken 2024-06-13 12:00:00: a day above 12,
    ''' which a month-first culture would take for a month.</summary>
    Friend Function TakenPicture(ByVal form As frmMain, ByVal name As String) As ExifReader
        Dim file = Picture(name)
        form.LoadDirectories({file})
        Dim taken = Reader(form, file)
        taken._tags(2).Value = "2024/06/13 12:00:00"
        Return taken
    End Function

    Friend Function Control(Of T)(ByVal form As frmMain, ByVal name As String) As T
        Return DirectCast(Ui.Field(form, name), T)
    End Function
End Module
