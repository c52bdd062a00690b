''' <summary>The rules that the jobs rest on.</summary>
Public Class RuleTests
    ''' <summary>
    ''' The fixed moment that every track point and the picture's date taken are offset from;
    ''' TestData.TakenPicture writes this same time into the picture's tag.
    ''' </summary>
    Private Shared ReadOnly Taken As New Date(2024, 6, 13, 12, 0, 0)
    ''' <summary>
    ''' The registry value name for the status, read through ResourceStrings; the status tests write
    ''' it and delete it again.
    ''' </summary>
    Private Shared ReadOnly StatusName As String = ResourceStrings.GetString(1106044191)

    ''' <summary>
    ''' Opens the company key under the current user, creating it if absent, and removes each named
    ''' value; False means a value that is already missing raises no error, so cleanup also works
    ''' when a test never wrote it.
    ''' </summary>
    Private Shared Sub DeleteSettings(ParamArray names() As String)
        Using key = My.Computer.Registry.CurrentUser.CreateSubKey(RegistryHelper.CompanyHKEY_CURRENT_USER)
            For Each name In names
                key.DeleteValue(name, False)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Builds a log with every header field and two points set to distinct values and saves it with
    ''' the program's own writer. It then overwrites the first two bytes with the given version and
    ''' drops the last cut bytes. So SavedTrack(10) is the same data labelled version 10, and
    ''' cut:=10 makes a file ten bytes short.
    ''' </summary>
    Private Shared Function SavedTrack(ByVal version As Short, Optional ByVal cut As Integer = 0) As String
        Dim log As New MainWindow(Nothing)
        log.SourcePath = "source" : log.TargetPath = "target" : log.Caption = "caption"
        log.ZoomLevel = 3 : log.TimeZoneMinutes = 2 : log.DefaultDpi = 96
        log.Latitude = 48.5 : log.Longitude = 11.25 : log.Altitude = 500
        log.State.GridX = 4 : log.State.GridY = 5
        ' ReDim with upper bound 2 gives three slots; only 0 and 1 are filled, and PointCount = 2
        ' says how many count.
        ReDim log.Points(2)
        For i As Integer = 0 To 1
            TrackFormatHelpers.ResetPointRecord(log.Points(i))
            ' Point i is i seconds, i degrees and i metres past point 0, so point 1 must read back
            ' as 49, 12 and 401.
            log.Points(i).Time = Taken.AddSeconds(i)
            log.Points(i).Latitude = 48 + i : log.Points(i).Longitude = 11 + i : log.Points(i).Altitude = 400 + i
            log.Points(i).Video = "video" : log.Points(i).Color = Color.Red
        Next
        log.PointCount = 2
        log.Entries.Add(log, log.SessionKey)
        Dim path = IO.Path.Combine(TestData.Folder(), "log.trk")
        TrackFormatHelpers.SaveTrackFile(path, log)
        Dim bytes = IO.File.ReadAllBytes(path)
        ' GetBytes of a Short yields two bytes in machine order, which are copied over bytes 0 and
        ' 1 of the saved file.
        BitConverter.GetBytes(version).CopyTo(bytes, 0)
        IO.File.WriteAllBytes(path, bytes.Take(bytes.Length - cut).ToArray())
        Return path
    End Function

    <Fact>
    Public Sub TrackFileKeepsHeaderAndPointsAndGatesByVersion()
        Ui.Run(Sub()
                   Dim loaded As New MainWindow(Nothing)
                   ' With version 11, each header field and point 1 must come back exactly as
                   ' SavedTrack set them.
                   Assert.True(TrackFormatHelpers.LoadTrackFile(SavedTrack(11), loaded))
                   Assert.Equal({"source", "target", "caption"}, {loaded.SourcePath, loaded.TargetPath, loaded.Caption})
                   Assert.Equal({3S, 2S}, {loaded.ZoomLevel, loaded.TimeZoneMinutes})
                   Assert.Equal({48.5, 11.25, 500.0}, {loaded.Latitude, loaded.Longitude, loaded.Altitude})
                   Assert.Equal({96, 4, 5}, {loaded.DefaultDpi, loaded.State.GridX, loaded.State.GridY})
                   Assert.Equal(2, loaded.PointCount)
                   Assert.Equal(Taken.AddSeconds(1), loaded.Points(1).Time)
                   Assert.Equal({49.0, 12.0}, {loaded.Points(1).Latitude, loaded.Points(1).Longitude})
                   ' The point altitude is compared as a Single, 401.0F, while the header altitude
                   ' is compared as a Double.
                   Assert.Equal(401.0F, loaded.Points(1).Altitude)
                   Assert.Equal("video", loaded.Points(1).Video)
                   Assert.Equal(Color.Red.ToArgb(), loaded.Points(1).Color.ToArgb())

                   ' Versions 8 to 10 store the time zone in hours.
                   Dim older As New MainWindow(Nothing)
                   ' The stored value 2 is read as hours at version 10: 2 × 60 gives 120 minutes.
                   Assert.True(TrackFormatHelpers.LoadTrackFile(SavedTrack(10), older))
                   Assert.Equal(120S, older.TimeZoneMinutes)

                   ' A version above 11 and a truncated version-11 file are both refused, and
                   ' these two refused loads are the two messages counted below.
                   Assert.False(TrackFormatHelpers.LoadTrackFile(SavedTrack(12), New MainWindow(Nothing)))
                   Assert.False(TrackFormatHelpers.LoadTrackFile(SavedTrack(11, cut:=10), New MainWindow(Nothing)))
                   Assert.Equal(2, Ui.Messages.Count)
               End Sub)
    End Sub

    ' Each case: the route's points in seconds after the picture's time, the camera offset, and the
    ' point that tags the picture (-1: none).
    <Theory>
    <InlineData(New Integer() {60}, 0, 0)>
    <InlineData(New Integer() {61}, 0, -1)>
    <InlineData(New Integer() {-61}, 0, -1)>
    <InlineData(New Integer() {-3600}, 3600, 0)>
    <InlineData(New Integer() {61, 0}, 0, -1)>
    <InlineData(New Integer() {-50, 10, 40}, 0, 1)>
    Public Sub MatchTakesTheNearestPointInsideTheWindow(ByVal seconds() As Integer, ByVal cameraOffset As Integer, ByVal expected As Integer)
        ' Worked cases: {60} matches and {61} or {-61} does not, so the window reaches 60 seconds
        ' either side. {-50, 10, 40} picks index 1, the point 10 s away. An offset of 3600 brings
        ' a point an hour before the picture into the window.
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim reader = TestData.TakenPicture(form, "window.jpg")
                   TestData.AddRoute(form, TestData.Track(seconds.Select(Function(s) Taken.AddSeconds(s)).ToArray()))
                   ' The camera offset goes straight into the form's private field rather than
                   ' through the offset dialog.
                   form.GetType().GetField("_timeOffsetSeconds", Ui.Hidden).SetValue(form, cameraOffset)
                   form.ExpandData.PerformClick()
                   If expected < 0 Then
                       ' With no match the reader stays unchanged and the tag row keeps its white
                       ' background.
                       Assert.False(reader._isDirty)
                       Assert.Equal(Color.White, form.exifTags.Rows(0).Cells(1).Style.BackColor)
                   Else
                       ' Tag 7 must hold, in DMS text, latitude 10 + expected, which is the
                       ' latitude TestData.Track gives that point.
                       Assert.Equal(CoordinateConverter.FormatDegreesDms(10 + expected, False), reader._tags(7).Value)
                   End If
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Theory>
    <InlineData(203)>
    <InlineData(202)>
    Public Sub AnExpiredStatusClosesTheWindow(ByVal status As Integer)
        Ui.Run(Sub()
                   ' The value name of the stamp that goes with the status, also read from
                   ' ResourceStrings.
                   Dim stampName = ResourceStrings.GetString(1106044218)
                   RegistryHelper.WriteIntSetting(StatusName, status)
                   ' A trial that ended ten days ago.
                   RegistryHelper.WriteStringSetting(stampName, Now.AddDays(-40).ToBinary().ToString("X16") & Now.AddDays(-10).ToBinary().ToString("X16"))
                   ' The Finally removes both values even when an assert fails, so later tests
                   ' start without them.
                   Try
                       Dim form = Ui.StartMainForm()
                       ' Either disposing or hiding the form counts as closing; WaitFor pumps
                       ' messages for up to ten seconds.
                       Assert.True(Ui.WaitFor(Function() form.IsDisposed OrElse Not form.Visible))
                       Assert.Contains(ResourceStrings.GetString(1106035655), Ui.Messages)
                   Finally
                       DeleteSettings(StatusName, stampName)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub TheDefaultStatusKeepsTheWindowAndLeavesActivationDisabled()
        Ui.Run(Sub()
                   ' The status is removed first so that the start takes its default path.
                   DeleteSettings(StatusName)
                   Dim form = Ui.StartMainForm()
                   Assert.True(form.Visible)
                   Assert.False(TestData.Control(Of ToolStripMenuItem)(form, "m_HelpUpdatesCheck").Enabled)
                   ' ReadIntSetting writes its default when the value is missing, so reading 47
                   ' here rather than 0 shows that the start itself stored 47.
                   Assert.Equal(47, RegistryHelper.ReadIntSetting(StatusName, 0))
                   Ui.Finish(form)
                   DeleteSettings(StatusName)
               End Sub)
    End Sub

    <Theory>
    <InlineData(93784, 1, 2, 3, 4)>
    <InlineData(-93784, -1, -2, -3, -4)>
    Public Sub TheOffsetDialogSplitsAndJoinsSecondsOfBothSigns(ByVal offset As Integer, ByVal days As Integer, ByVal hours As Integer, ByVal minutes As Integer, ByVal seconds As Integer)
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   ' Worked value: 93784 = 86400 + 7200 + 180 + 4, which is 1 day, 2 hours, 3
                   ' minutes and 4 seconds; the negative offset should split into all-negative
                   ' parts.
                   form.GetType().GetField("_timeOffsetSeconds", Ui.Hidden).SetValue(form, offset)
                   Dim shown As Decimal() = Nothing
                   ' The answer is queued before the menu click that opens the dialog, so the
                   ' dialog timer finds it when the dialog shows.
                   Ui.Answer(Of TimerSettingsForm)(Sub(dialog)
                                                        shown = {dialog.nudDays.Value, dialog.nudHours.Value, dialog.nudMins.Value, dialog.nudSecs.Value}
                                                        ' One second is added in the direction of the sign,
                                                        ' so joining the parts must give 93785 or -93785.
                                                        dialog.nudSecs.Value += Math.Sign(offset)
                                                        dialog.cmdOK.PerformClick()
                                                    End Sub)
                   TestData.Control(Of ToolStripMenuItem)(form, "m_ViewInfoPanel").PerformClick()
                   Assert.Equal(New Decimal() {days, hours, minutes, seconds}, shown)
                   Assert.Equal(offset + Math.Sign(offset), Ui.Field(form, "_timeOffsetSeconds"))
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub AMissingSettingIsWrittenWithItsDefault()
        ' Both values are deleted first so the reads below find them missing.
        DeleteSettings("TestNumber", "TestText")
        Assert.Equal(7, RegistryHelper.ReadIntSetting("TestNumber", 7))
        ' Reading the registry directly shows that the default was stored, not only returned.
        Assert.Equal(7, My.Computer.Registry.GetValue(RegistryHelper.CompanyRegistryKey, "TestNumber", Nothing))
        Assert.Equal("text", RegistryHelper.ReadStringSetting("TestText", "text"))
        Assert.Equal("text", My.Computer.Registry.GetValue(RegistryHelper.CompanyRegistryKey, "TestText", Nothing))
        DeleteSettings("TestNumber", "TestText")
    End Sub

    <Fact>
    Public Sub TheFadeDrawsThePreviewUntilFullAndStops()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   form._originalImage = New Bitmap(8, 8)
                   form._displayImage = New Bitmap(8, 8)
                   form.autoResizeTimer.Enabled = True
                   ' The timer is expected to switch itself off; the test then checks the preview
                   ' is set and the fade level it stopped at is 0.5.
                   Assert.True(Ui.WaitFor(Function() Not form.autoResizeTimer.Enabled))
                   Assert.NotNull(form.PictureBox.Image)
                   Assert.Equal(0.5F, Ui.Field(form, "_fadeLevel"))
                   Ui.Finish(form)
               End Sub)
    End Sub
End Class
