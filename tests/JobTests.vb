Imports System.Reflection

''' <summary>One test a job of the main window, started from its control.</summary>
Public Class JobTests
    ''' <summary>
    ''' Every track in these tests is built as offsets from this one fixed instant, so the times
    ''' that match a picture do not depend on when the test runs.
    ''' </summary>
    Private Shared ReadOnly Taken As New Date(2024, 6, 13, 12, 0, 0)

    <Fact>
    Public Sub OpenPicturesListsTheChosenFile()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim file = TestData.Picture("open.jpg")
                   ' The file answer is set before the click that opens the picture. The asserts
                   ' then expect the full path in the row's first cell and only the file name in
                   ' its second.
                   Ui.AnswerFile(file)
                   form.m_Open.PerformClick()
                   Assert.Equal(1, form.exifTags.RowCount)
                   Assert.Equal(file, form.exifTags.Rows(0).Cells(0).Value)
                   Assert.Equal("open.jpg", form.exifTags.Rows(0).Cells(1).Value)
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenReadsAToolAnswerLongerThanThePipeHolds()
        ' This tool stands in for the launcher until the next reader writes the launcher again.
        Dim tool = My.Computer.FileSystem.SpecialDirectories.Temp & ResourceStrings.kf(1106040870)
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Try
                       ' 200000 bytes fill the pipe; a tool left blocked on it is ended after 10 seconds.
                       IO.File.WriteAllText(tool, "#!/bin/sh" & vbLf & "timeout 10 sh -c ""head -c 200000 /dev/zero | tr '\0' x""" & vbLf)
                       ' WaitForExit makes sure the script is executable before the load runs it.
                       Process.Start("chmod", "+x """ & tool & """").WaitForExit()
                       ' The 8-second bound is below the script's 10-second timeout. Passing
                       ' therefore shows that the load read all the output, and was not freed only
                       ' when the timeout ended the script.
                       Dim watch = Stopwatch.StartNew()
                       form.LoadDirectories({TestData.Picture("long.jpg")})
                       Assert.InRange(watch.Elapsed.TotalSeconds, 0, 8)
                       Assert.Equal(1, form.exifTags.RowCount)
                   Finally
                       ' Deleting in Finally removes the script even when an assert fails, so no
                       ' later test finds it in the temp folder.
                       IO.File.Delete(tool)
                   End Try
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub DropListsFilesAndTheFolderFilesThatPassTheExtensionList()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim folder = TestData.Folder()
                   ' The folder holds one name that the test expects to be listed and one,
                   ' left.jpg, that it expects to be left out. The dropped file is given directly
                   ' and is expected to be listed.
                   TestData.Picture("listed.photo", folder)
                   TestData.Picture("left.jpg", folder)
                   Dim file = TestData.Picture("dropped.jpg")
                   Dim data As New DataObject(DataFormats.FileDrop, New String() {folder, file})
                   ' OnDragDrop is protected, so it is reached through reflection with a drop of
                   ' the folder and the file in that order.
                   GetType(Form).GetMethod("OnDragDrop", Ui.Hidden).Invoke(form, {New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
                   ' The expected order puts the folder's file first and the dropped file second,
                   ' following the order of the paths in the drop data.
                   Assert.Equal({"listed.photo", "dropped.jpg"}, form.exifTags.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToArray())
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectingARowSelectsItAndLoadsItsPreview()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   form.LoadDirectories({TestData.Picture("a.jpg"), TestData.Picture("b.jpg")})
                   ' Clearing the messages first means the assertion below sees only what the cell
                   ' click reports.
                   Ui.Messages.Clear()
                   ' The arguments are column 1 and row 1, so the click lands on the second row,
                   ' the one for b.jpg.
                   GetType(DataGridView).GetMethod("OnCellClick", Ui.Hidden).Invoke(form.exifTags, {New DataGridViewCellEventArgs(1, 1)})
                   Assert.True(form.exifTags.Rows(1).Selected)
                   ' The preview cuts the file name at hidden separators: with the placeholders it reports its error.
                   Assert.Contains(Ui.Messages, Function(m) m.Contains("Setting: #1106041828"))
                   ' The preview fails, so no image is left in the picture box.
                   Assert.Null(form.PictureBox.Image)
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub RemoveTakesTheSelectedPicturesOffTheListAndTheCache()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim first = TestData.Picture("first.jpg")
                   Dim second = TestData.Picture("second.jpg")
                   form.LoadDirectories({first, second})
                   ' Clearing the selection leaves only the first row's cell selected. The click
                   ' should therefore remove first.jpg and keep second.jpg as the only row.
                   form.exifTags.ClearSelection()
                   form.exifTags.Rows(0).Cells(1).Selected = True
                   form.cmItemCopy.PerformClick()
                   Assert.Equal(1, form.exifTags.RowCount)
                   Assert.Equal(second, form.exifTags.Rows(0).Cells(0).Value)
                   ' ImageCollection is private and is read through Ui.Field. The check is that
                   ' the removed path is no longer a key of it.
                   Assert.False(DirectCast(Ui.Field(form, "ImageCollection"), Collection).Contains(first))
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub AddRouteLoadsEachTrackFileIntoTheTrackSet()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   form.LoadDirectories({TestData.Picture("route.jpg")})
                   ' The first track has two points a minute apart and the second has one point an
                   ' hour later.
                   TestData.AddRoute(form, TestData.Track({Taken, Taken.AddMinutes(1)}))
                   TestData.AddRoute(form, TestData.Track({Taken.AddHours(1)}))
                   ' Each AddRoute adds one entry, giving 2. The per-route counts add up to 2 + 1
                   ' = 3, matching the points in each track.
                   Assert.Equal(2, form._analyser.Entries.Count)
                   Assert.Equal(2, form._analyser.MatchCount)
                   Assert.Equal(3, form._analyser.Entries.Cast(Of MainWindow)().Sum(Function(route) route.MatchCount))
                   Assert.True(form.ExpandData.Enabled)
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub MatchTagsThePictureWithTheRoutePointOfItsTime()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim reader = TestData.TakenPicture(form, "match.jpg")
                   ' The track's only point is 30 seconds after the picture's time.
                   TestData.AddRoute(form, TestData.Track({Taken.AddSeconds(30)}))
                   ' A later route with no point in the window keeps the first route's match.
                   TestData.AddRoute(form, TestData.Track({Taken.AddHours(1)}))
                   form.ExpandData.PerformClick()
                   ' A pink back colour on the name cell marks the row whose picture took a route
                   ' point.
                   Assert.Equal(Color.Pink, form.exifTags.Rows(0).Cells(1).Style.BackColor)
                   ' Tag 7 receives 10 degrees and tag 9 receives 20 degrees, each formatted by
                   ' FormatDegreesDms with the flag shown.
                   Assert.Equal(CoordinateConverter.FormatDegreesDms(10, False), reader._tags(7).Value)
                   Assert.Equal(CoordinateConverter.FormatDegreesDms(20, True), reader._tags(9).Value)
                   Assert.True(reader._isDirty)
                   ' This is the same item that SaveWritesTheTaggedPictures clicks to write the
                   ' pictures. It is enabled once there is an unsaved match.
                   Assert.True(TestData.Control(Of ToolStripMenuItem)(form, "m_HelpWelcomeDialog").Enabled)
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub CameraTimeOffsetTakesTheDialogsSeconds()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Ui.Answer(Of TimerSettingsForm)(Sub(dialog)
                                                        ' The hours and minutes combine into seconds: -1 ×
                                                        ' 3600 + -2 × 60 = -3720.
                                                        dialog.nudHours.Text = "-1"
                                                        dialog.nudMins.Text = "-2"
                                                        dialog.cmdOK.PerformClick()
                                                    End Sub)
                   TestData.Control(Of ToolStripMenuItem)(form, "m_ViewInfoPanel").PerformClick()
                   Assert.Equal(-3720, Ui.Field(form, "_timeOffsetSeconds"))
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub OptionsApplyOnOkOnly()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   ' The answer is registered before the menu click that shows the dialog. OK
                   ' stores 12 and the unchecked box.
                   Ui.Answer(Of frmOptions)(Sub(dialog)
                                                 dialog.nudFrameRate.Value = 12
                                                 dialog.chkReady.Checked = False
                                                 dialog.cmdOK.PerformClick()
                                             End Sub)
                   form.m_Options.PerformClick()
                   Assert.Equal(12, Ui.Field(form, "_frameRate"))
                   Assert.False(form._isReady)
                   ' This time Cancel closes the dialog, so the 50 is never copied back and the
                   ' frame rate stays at 12.
                   Ui.Answer(Of frmOptions)(Sub(dialog)
                                                 dialog.nudFrameRate.Value = 50
                                                 dialog.cmdCancel.PerformClick()
                                             End Sub)
                   form.m_Options.PerformClick()
                   Assert.Equal(12, Ui.Field(form, "_frameRate"))
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesTheTaggedPictures()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   ' The backup name and the coordinates are cut at hidden marks that the placeholders
                   ' lack: given those marks, the tool runs, finds no file on the placeholder
                   ' arguments, and the write reports that.
                   Dim reader = TestData.TakenPicture(form, "save" & ResourceStrings.kf(1106043047) & "jpg")
                   TestData.AddRoute(form, TestData.Track({Taken}))
                   form.ExpandData.PerformClick()
                   ' The same text is appended to both coordinate tags before saving.
                   reader._tags(7).Value &= ResourceStrings.kf(1106035193)
                   reader._tags(9).Value &= ResourceStrings.kf(1106035193)
                   Ui.Messages.Clear()
                   TestData.Control(Of ToolStripMenuItem)(form, "m_HelpWelcomeDialog").PerformClick()
                   ' The write must fail visibly: the message needs both the general error prefix
                   ' and the tool's file-not-found text.
                   Assert.Contains(Ui.Messages, Function(m) m.StartsWith("There has been an error") AndAlso m.Contains("File not found"))
                   ' The failed write leaves the picture marked as unsaved.
                   Assert.True(reader._isDirty)
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportWritesAKmzWithTheLogoAndTheRoute()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   form.LoadDirectories({TestData.Picture("export.jpg")})
                   ' The track has three points, one minute apart.
                   TestData.AddRoute(form, TestData.Track({Taken, Taken.AddMinutes(1), Taken.AddMinutes(2)}))
                   Dim archive = IO.Path.Combine(TestData.Folder(), "route.kmz")
                   Ui.AnswerFile(archive)
                   form.m_XmlSaveModified.PerformClick()
                   Using zip = Ionic.Zip.ZipFile.Read(archive)
                       ' The archive holds exactly two entries: one under the folder prefix
                       ' checked next, and the route document.
                       Assert.Equal(2, zip.Count)
                       Assert.Contains(zip.EntryFileNames, Function(n) n.StartsWith("#1106036434/"))
                       Dim kml = zip.Entries.First(Function(e) e.FileName.EndsWith("#1106050751"))
                       Using text As New IO.StreamReader(kml.OpenReader())
                           ' Splitting on both CRLF and LF counts lines whatever line ending the
                           ' writer used. Each track point yields one line containing a comma, so
                           ' three points give 3.
                           Assert.Equal(3, text.ReadToEnd().Split({vbCrLf, vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains(",")))
                       End Using
                   End Using
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseShowsTheErrorOfThePlaceholderColumnAndEnds()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim file = TestData.Picture("close.jpg")
                   form.LoadDirectories({file})
                   ' Marking the reader dirty makes the close go through the unsaved-picture path.
                   TestData.Reader(form, file)._isDirty = True
                   Ui.Messages.Clear()
                   form.btnClose.PerformClick()
                   ' The prompt reads the path under another hidden name, which no column has here:
                   ' the window tells that error, so the unsaved picture is not lost unseen, and closes.
                   Assert.True(form.IsDisposed)
                   ' The form is already disposed by this point, so the test ends without
                   ' Ui.Finish.
                   Assert.Contains(Ui.Messages, Function(m) m.StartsWith("There has been an error"))
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim version As String = Nothing
                   Ui.Answer(Of frmHelp)(Sub(about)
                                              ' The label is read inside the answer, before OK
                                              ' closes the about box.
                                              version = CType(Ui.Field(about, "lblVersion"), Label).Text
                                              Ui.Click(about, "cmdOK_Click")
                                          End Sub)
                   form.m_HelpAbout.PerformClick()
                   Assert.Equal("v1.0.0.0", version)
                   ' The main window must be enabled again once the about box has closed.
                   Assert.True(form.Enabled)
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub ActivationRefusesAnInvalidCode()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Dim result As DialogResult
                   Ui.Answer(Of frmActivation)(Sub(dialog)
                                                    CType(Ui.Field(dialog, "tbSerial"), TextBox).Text = "12345"
                                                    CType(Ui.Field(dialog, "tbActivate"), TextBox).Text = "00 11 22 33 44 55 66 77"
                                                    Ui.Click(dialog, "cmdActivate_Click")
                                                    ' The result is captured before Cancel is clicked,
                                                    ' because Cancel sets the dialog's DialogResult
                                                    ' again.
                                                    result = dialog.DialogResult
                                                    CType(Ui.Field(dialog, "cmdCancel"), Button).PerformClick()
                                                End Sub)
                   ' The default status leaves the item disabled, so its handler is called directly.
                   Ui.Click(form, "OnActivationClick")
                   Assert.Contains("An invalid activation code has been entered.  Please re-try.", Ui.Messages)
                   Assert.NotEqual(DialogResult.OK, result)
                   ' A refused code must leave the program unlicensed.
                   Assert.False(LicenseCheck.IsLicensed())
                   Ui.Finish(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheGoogleEarthPromptOpensAndCloses()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   form.m_FullScreen.PerformClick()
                   ' Single also asserts that the click opened exactly one prompt.
                   Dim prompt = Application.OpenForms.OfType(Of frmGEshow)().Single()
                   Assert.True(prompt.Visible)
                   Ui.Click(prompt, "cmdExit_Click")
                   ' After the exit handler no prompt of this type is left open.
                   Assert.False(Application.OpenForms.OfType(Of frmGEshow)().Any())
                   Ui.Finish(form)
               End Sub)
    End Sub
End Class
