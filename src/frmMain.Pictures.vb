' Lists pictures in the main form's grid and keeps one ExifReader per file in a cache keyed by
' path, which adding, selecting, removing, matching, exporting and saving all share. Selecting a
' row loads that file's preview and starts a timer that fades it in over several ticks.
' OnMatchClick takes each photo's capture time, shifted by the offset from OnOffsetClick, and
' compares it with the points of the routes in _analyser (filled through OnAddRouteClick). The
' nearest point within the tolerance writes GPS tags into the cached reader and marks it dirty, so
' SaveAllPictures writes it later. Export builds a zip of thumbnails, a logo and a KML file, and
' form load reads a stored status and date stamp to enable menu items or close the form.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports Ionic.Zip

Partial Public Class frmMain
  Inherits System.Windows.Forms.Form

#Region "Declarations"
  <DllImport("Msimg32.dll", EntryPoint:="AlphaBlend", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Shared Function AlphaBlend(ByRef hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByRef hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal nWidthSrc As Integer, ByVal nHeightSrc As Integer, ByRef blend As BlendFunction) As Boolean
  End Function

  <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Shared Sub RtlMoveMemory(ByVal Destination As Int32, ByVal Source As BlendFunction, ByVal Length As Int64)
  End Sub

  ''' <summary>
  ''' Cache of ExifReader objects keyed by file path. Each grid row's path cell must stay a key here
  ''' until the row is removed, because SelectRow and SaveAllPictures read entries through it and
  ''' RemoveSelectedRows deletes them.
  ''' </summary>
  Private ImageCollection As New Collection
#End Region

#Region "File Menu Events"
  ''' <summary>
  ''' Removes every row whose column 1 cell is selected, together with its cached reader, and then
  ''' selects the row that now sits where the first removed row was.
  ''' </summary>
  Private Sub RemoveSelectedRows(ByVal index As Short)
    Dim TempSel(-1) As Boolean
    Dim FirstSelRowIndex As Int32 = -1

    Try
      ' Selection is copied first because removing rows shifts indices and changes which cells the
      ' grid reports as selected.
      ReDim TempSel(exifTags.RowCount - 1)
      For i As Int32 = 0 To exifTags.RowCount - 1
        If exifTags.Rows(i).Cells(1).Selected Then
          TempSel(i) = True
          If FirstSelRowIndex < 0 Then
            FirstSelRowIndex = i
          End If
        Else
          TempSel(i) = False
        End If
      Next

      ' Walking from the bottom up means removing row i never shifts the lower indices still to be
      ' visited.
      For i As Int32 = exifTags.RowCount - 1 To 0 Step -1

        If TempSel(i) Then
          ' The cache entry is removed under the file name held in the row, the same key
          ' OnMatchClick and ExportZipArchive use to add readers.
          ImageCollection.Remove(exifTags.Rows(i).Cells(ResourceStrings.GetString(1106048911)).Value)
          exifTags.Rows.RemoveAt(i)
        End If

      Next

      ' With rows 0 to 4 and rows 1 and 2 selected, rows 0, 3 and 4 remain and index 1 now holds
      ' the old row 3. If nothing was selected, or the removed rows were at the end, SelectRow
      ' leaves no row selected.
      SelectRow(FirstSelRowIndex)

      If exifTags.RowCount = 0 Then
        m_ExportXML.Enabled = False
      End If

    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

  Private Sub OnRemoveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmItemCopy.Click
    RemoveSelectedRows(CShort(_currentIndex))
  End Sub

#End Region

  ''' <summary>
  ''' Each tick draws _originalImage over a fresh copy of _displayImage at opacity _fadeLevel.
  ''' Because every frame starts from _displayImage and not from the frame before, opacity does not
  ''' build up between ticks. The level only rises, so the preview grows more solid until it reaches
  ''' full opacity.
  ''' </summary>
  Private Sub OnFadeTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles autoResizeTimer.Tick
    Dim matrix As ColorMatrix
    Dim attributes As New ImageAttributes
    Dim sourceRect As Rectangle
    Dim frame As Bitmap
    Dim g As Graphics = Nothing

    sourceRect = Rectangle.Round(_originalImage.GetBounds(GraphicsUnit.Pixel))

    Try
      frame = New Bitmap(_displayImage)
      g = Graphics.FromImage(frame)

      _fadeLevel += _fadeStep
      If _fadeLevel > 1.0 Then
        _fadeLevel = 1
      End If

      ' The zero alpha row drops the source alpha, and the last row adds _fadeLevel to alpha.
      ' Every drawn pixel therefore gets alpha equal to _fadeLevel, whatever alpha the pixel had.
      matrix = New ColorMatrix(New Single()() {
        New Single() {1, 0, 0, 0, 0},
        New Single() {0, 1, 0, 0, 0},
        New Single() {0, 0, 1, 0, 0},
        New Single() {0, 0, 0, 0, 0},
        New Single() {0, 0, 0, _fadeLevel, 1}})

      attributes.SetColorMatrix(matrix)
      ' The original is drawn at its own pixel bounds, so it covers the top-left part of the frame
      ' at full size with no scaling.
      g.DrawImage(_originalImage, sourceRect, 0, 0, _originalImage.Width, _originalImage.Height, GraphicsUnit.Pixel, attributes)

      ' The frame shown before is let go; the preview's original, which the box may show, is kept.
      Dim shown As Image = PictureBox.Image
      PictureBox.Image = frame
      If shown IsNot Nothing AndAlso shown IsNot _originalImage Then shown.Dispose()

      ' On reaching full opacity the level and step go back to 0.5 and 0.05, so the next fade
      ' starts half-visible and takes roughly ten ticks. The timer stops until SelectRow starts it
      ' again.
      If _fadeLevel >= 1 Then
        _fadeLevel = 0.5F
        _fadeStep = 0.05F
        autoResizeTimer.Enabled = False
      End If

      g.Dispose()

    Catch ex As Exception
      If g IsNot Nothing Then g.Dispose()
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Copies the frame rate, slide-show flag and ready flag into the dialog, and takes the values
  ''' back only when the dialog reports it was not cancelled.
  ''' </summary>
  Private Sub OnOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Options.Click
    Dim options As New frmOptions

    Try
      options.FrameRate = _frameRate
      options.SlideShowRunning = _isSlideShowRunning
      options.Ready = _isReady

      options.ShowDialog(Me)

      If Not options.Cancelled Then
        _frameRate = options.FrameRate
        _isSlideShowRunning = options.SlideShowRunning
        _isReady = options.Ready
      End If

      options.Close()
      options.Dispose()
      options = Nothing

    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

#Region "Help Menu Events"

  Private Sub OnHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_HelpHelp.Click
    Try
      Help.ShowHelp(Me, hpGTrek.HelpNamespace, HelpNavigator.Topic, "General.htm")

    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Runs on mouse down over the Help menu, so the item states are refreshed before the drop-down
  ''' opens.
  ''' </summary>
  Private Sub RefreshMenuChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_Help.MouseDown
    ' A missing setting reads as -1, which is not zero, so the item shows checked by default.
    m_HelpForum.Checked = RegistryHelper.ReadIntSetting(ResourceStrings.GetString(1106045077), -1) <> 0

    Dim status As Integer = RegistryHelper.ReadIntSetting(ResourceStrings.GetString(1106044191), 47)
    ' This only disables the item. Re-enabling it is left to OnFormLoad.
    If status = 205 Or status = 202 Then
      m_HelpUpdatesCheck.Enabled = False
    End If
  End Sub

  Private Sub OnNoOpClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_HelpForum.Click
  End Sub

  Private Sub OnAboutClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_HelpAbout.Click
    Try
      Dim helpView As New frmHelp
      helpView.ShowDialog(Me)
      helpView.Close()
      helpView.Dispose()
    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try

  End Sub

  Private Sub OnShowPreviewClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_FullScreen.Click
    Try
      If Not My.Forms.frmGEshow.Visible Then
        My.Forms.frmGEshow.Show(Me)
      End If
    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

#End Region

#Region "Form Events"

  ''' <summary>
  ''' Reads the stored status (47 when absent) and decides which menu items stay enabled. Some
  ''' status values close the form while it is loading. The Static warning flag lasts as long as
  ''' this form instance, so the near-expiry message shows at most once per instance.
  ''' </summary>
  Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    Static _isDirty As Boolean = False
    Static _expiryWarningShown As Boolean = False

    Dim status As Short
    Dim installDate As DateTime
    Dim expiryDate As DateTime
    Dim daysLeft As Integer
    Dim stamp As String

    Try
      ' CShort throws for a stored value outside the Short range, and the outer handler then
      ' reports it.
      status = CShort(RegistryHelper.ReadIntSetting(ResourceStrings.GetString(1106044191), 47))
      lblEXIFdetail.Text = CStr(status)

      Select Case status
        Case 302, 205
          If LicenseCheck.HasLicense(ResourceStrings.GetString(1106035249)) Then
            m_HelpUpdatesCheck.Enabled = False
          End If

        Case 202
          If LicenseCheck.HasLicense(ResourceStrings.GetString(1106035244)) Then
            m_HelpUpdatesCheck.Enabled = False
          End If

          stamp = RegistryHelper.ReadStringSetting(ResourceStrings.GetString(1106044218), String.Empty)

          If stamp <> String.Empty Then
            Try
              ' The stamp holds two 16-digit hex fields, each parsed as an Int64 and turned back
              ' into a DateTime with FromBinary: first the install date, then the expiry date.
              installDate = DateTime.FromBinary(Convert.ToInt64(stamp.Substring(0, 16), 16))
              expiryDate = DateTime.FromBinary(Convert.ToInt64(stamp.Substring(16, 16), 16))

              ' TimeSpan.Days truncates toward zero. An expiry 3.5 days away gives 3 and shows the
              ' warning. An expiry half a day in the past gives 0 and takes the expired path.
              daysLeft = expiryDate.Subtract(Now).Days

              Select Case daysLeft
                Case Is <= 0
                  m_HelpUpdatesCheck.Enabled = False
                  RegistryHelper.WriteIntSetting(ResourceStrings.GetString(1106044191), 302)
                  MessageBox.Show(ResourceStrings.GetString(1106035655), ResourceStrings.GetString(1106035571), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                  Close()
                Case Is <= 7
                  If Not _expiryWarningShown Then
                    m_HelpUpdatesCheck.Enabled = False
                    MessageBox.Show(ResourceStrings.GetString(1106035485) & daysLeft & ResourceStrings.GetString(1106035964), ResourceStrings.GetString(1106035863), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    _expiryWarningShown = True
                  End If
              End Select

              ' Whichever branch ran above, the item ends enabled here, including after the
              ' expired path has called Close.
              m_HelpUpdatesCheck.Enabled = True

            Catch ex As Exception
              ' A stamp shorter than 32 characters or with non-hex digits throws in Substring or
              ' Convert. It is handled like an expired stamp: the status is set to 302 and the
              ' form closes.
              m_HelpUpdatesCheck.Enabled = False
              RegistryHelper.WriteIntSetting(ResourceStrings.GetString(1106044191), 302)
              MessageBox.Show(ResourceStrings.GetString(1106035902), ResourceStrings.GetString(1106035571), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
              Close()
            End Try
          Else
            ' With no stamp stored, the status is written back as 47, so the next load takes the
            ' Case Else path.
            RegistryHelper.WriteIntSetting(ResourceStrings.GetString(1106044191), 47)
          End If

        Case 203
          m_HelpUpdatesCheck.Enabled = True
          m_Open.Enabled = False
          m_ShowHatT.Enabled = False
          m_ExportXML.Enabled = False
          MessageBox.Show(ResourceStrings.GetString(1106035655), ResourceStrings.GetString(1106035571), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
          Close()

        ' Covers every other value, including the default 47. The status is raised to 302 only
        ' when LicenseCheck.IsLicensed returns True.
        Case Else
          If LicenseCheck.IsLicensed() Then
            RegistryHelper.WriteIntSetting(ResourceStrings.GetString(1106044191), 302)
          End If
          m_HelpUpdatesCheck.Enabled = False
      End Select

    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

  Private Sub HandleFileDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop
    Try
      If e.Data.GetDataPresent(DataFormats.FileDrop) Then

        ' A file drop supplies its paths as a string array. Folders and files are both passed on,
        ' and LoadDirectories tells them apart.
        Dim s() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())


        Me.LoadDirectories(s)


      End If
    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

  Private Sub OnDragEnterFile(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter
    Try
      ' Only file drops get the Copy effect. With None, Windows Forms does not raise DragDrop, so
      ' HandleFileDrop only ever sees file lists.
      If e.Data.GetDataPresent(DataFormats.FileDrop) Then
        e.Effect = DragDropEffects.Copy
      Else
        e.Effect = DragDropEffects.None
      End If

    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

#End Region


  Private Sub OnActivationClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_HelpUpdatesCheck.Click
    Dim Act As frmActivation
    Dim ret As DialogResult

    Act = New frmActivation

    ret = Act.ShowDialog(Me)

    If ret = Windows.Forms.DialogResult.OK Then

    End If

  End Sub

  Friend Sub SetStatusText(ByVal theText As String)
  End Sub

#Region "Image Menu"

  ''' <summary>
  ''' For each listed photo, finds the route point closest in time within ±_matchToleranceSeconds
  ''' and writes its position into the cached reader. OnAddRouteClick enables the two controls that
  ''' raise this. The rows are processed in grid order, and the progress bar advances one step per
  ''' row.
  ''' </summary>
  Private Sub OnMatchClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExpandData.Click, btnQuickView.Click

    Dim GPSEle As Single
    Dim GPSLat As Double
    Dim GPSLon As Double
    Dim Route As MainWindow
    Dim attrval As String

    Dim myFormatDateTime As CultureInfo = New CultureInfo("de-DE")

    Dim filename As String
    Dim Idx As Int32
    Dim candidate As ExifReader

    Dim FoundIdx As Int32
    Dim foundmatch As Boolean
    Dim DateTimeTaken As DateTime
    Dim PointIdx As Int32
    Dim diffsecs As Int32

    Dim SplitDateTimeText() As String
    Dim SplitTimeText() As String

    Try

      Me.Cursor = Cursors.WaitCursor

      WorkerBar.Visible = True
      WorkerBar.Value = 0
      WorkerBar.Maximum = exifTags.Rows.Count

      lblImageLocation.Text = ResourceStrings.GetString(1106035754)
      lblImageLocation.Visible = True
      lblImageLocation.Refresh()

      For Idx = 0 To exifTags.Rows.Count - 1

        ' The best distance so far and the match flag are reset for each photo, not for each
        ' route, so a match never carries over to the next row and a later route keeps it.
        Dim threshdiffsecs As Long = Long.MaxValue
        foundmatch = False

        filename = CStr(exifTags.Rows(Idx).Cells(ResourceStrings.GetString(1106048911)).Value)

        ' A photo not yet cached is read now and cached under the same path, so later steps and
        ' SaveAllPictures use this reader.
        If Not ImageCollection.Contains(filename) Then

          candidate = New ExifReader

          candidate.RunExifTool(filename, Me)
          ImageCollection.Add(candidate, filename)

        Else
          candidate = CType(ImageCollection.Item(filename), ExifReader)
        End If


        ' Tag 2 is split as "date time", with the date split on "/" and the time on ":". For
        ' example "2021/06/15 14:03:27" gives year 2021, month 06, day 15 and time 14, 03, 27.
        attrval = candidate._tags(2).Value.ToString

        SplitDateTimeText = (attrval).Split(" "c)

        SplitTimeText = SplitDateTimeText(1).Split(":"c)

        SplitDateTimeText = SplitDateTimeText(0).Split("/"c)

        ' The first date part must be a year between 1991 and 2999. Otherwise the message is shown
        ' and the whole run stops, so later rows are not matched. A non-numeric part makes CDbl
        ' throw, and the outer handler ends the run.
        If CDbl(SplitDateTimeText(0)) > 1990 And CDbl(SplitDateTimeText(0)) < 3000 Then
          ' The parts are reordered to "D/M/Y h:m:s" and parsed with the day-first culture
          ' above, so the result does not depend on the current culture's day and month order.
          DateTimeTaken = Date.Parse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", SplitDateTimeText(2), SplitDateTimeText(1), SplitDateTimeText(0), SplitTimeText(0), SplitTimeText(1), SplitTimeText(2)), myFormatDateTime)
        Else
          MessageBox.Show("Unable to Read Candidate Date/Time. Please Check Camera Time", "Image Date/Time Problem.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          Exit For
        End If

        ' The camera clock is corrected by the user's offset. With an offset of 3600, 14:03:27
        ' becomes 13:03:27 before matching.
        DateTimeTaken = DateTimeTaken.AddSeconds(-_timeOffsetSeconds)


        ' Any previous pink match mark goes back to white at the start of each run. Light blue
        ' cells keep their color.
        If exifTags.Rows(Idx).Cells(ResourceStrings.GetString(1106048928)).Style.BackColor <> Color.LightBlue Then
          exifTags.Rows(Idx).Cells(ResourceStrings.GetString(1106048928)).Style.BackColor = Color.White
        End If

        Dim datediff As TimeSpan

        ' The Do loop runs once. It exists so Exit Do can leave both the route loop and the point
        ' loop at the same time.
        Do
          For Each Route In _analyser.Entries

            diffsecs = Int32.MaxValue
            FoundIdx = Int32.MaxValue

            ' diffsecs is point time minus photo time, rounded to whole seconds. With a tolerance
            ' of 30 and points at -45, -10, +5 and +40: -45 is skipped, -10 becomes the best
            ' match, +5 replaces it because 5 < 10, and +40 ends the search.
            For PointIdx = 0 To Route.MatchCount - 1

              datediff = Route.MatchPoints(PointIdx).Time - DateTimeTaken

              diffsecs = CInt(datediff.TotalSeconds)

              ' Points earlier than the window fall through the Select with no action. Only points
              ' at or after its start are tested further.
              Select Case diffsecs
                Case Is >= -_matchToleranceSeconds

                  If diffsecs <= _matchToleranceSeconds Then

                    If Math.Abs(diffsecs) < Math.Abs(threshdiffsecs) Then

                      threshdiffsecs = diffsecs
                      GPSLat = Route.MatchPoints(PointIdx).Latitude
                      GPSLon = Route.MatchPoints(PointIdx).Longitude
                      GPSEle = Route.MatchPoints(PointIdx).Altitude
                      foundmatch = True
                      FoundIdx = diffsecs

                    End If

                  Else
                    ' Points are taken to be in time order. The first point later than the window
                    ' ends the search for this photo, including any routes not yet visited, and
                    ' keeps the best match found so far.
                    Exit Do
                  End If

              End Select

            Next
          Next
          Exit Do
        Loop

        ' Latitude and longitude are stored as degree-minute-second text with a separate reference
        ' tag chosen by sign, and the altitude is stored as formatted text.
        If foundmatch Then
          exifTags.Rows(Idx).Cells(ResourceStrings.GetString(1106048928)).Style.BackColor = Color.Pink

          candidate._tags(7).Value = CoordinateConverter.FormatDegreesDms(GPSLat, False)
          ' A latitude of exactly 0 takes the non-negative reference, and so does a longitude of 0
          ' below.
          If GPSLat >= 0 Then
            candidate._tags(6).Value = ResourceStrings.GetString(1106050508)
          Else
            candidate._tags(6).Value = ResourceStrings.GetString(1106050548)
          End If

          candidate._tags(9).Value = CoordinateConverter.FormatDegreesDms(GPSLon, True)

          If GPSLon >= 0 Then
            candidate._tags(8).Value = ResourceStrings.GetString(1106050556)
          Else
            candidate._tags(8).Value = ResourceStrings.GetString(1106050532)
          End If

          candidate._tags(10).Value = Format(GPSEle, ResourceStrings.GetString(1106036036))

          ' Marking the reader dirty is what makes SaveAllPictures write it. The two items enabled
          ' below are the ones that raise SaveAllPictures.
          candidate._isDirty = True
          candidate._useLegacyArgs = False

          m_HelpWelcomeDialog.Enabled = True
          m_LaunchBrowser.Enabled = True

        End If

        WorkerBar.Value += 1
        WorkerBar.Refresh()


      Next

    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try


    ' These lines sit outside the Try, so the bar, label and cursor are restored even when the run
    ' ends on an error.
    WorkerBar.Visible = False
    lblImageLocation.Visible = False

    Me.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Edits the camera time offset in seconds that OnMatchClick subtracts from each capture time.
  ''' The current value is preset in the dialog and replaced only on OK.
  ''' </summary>
  Private Sub OnOffsetClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ViewInfoPanel.Click, btnCopyToClipboard.Click

    Dim ReconView As TimerSettingsForm

    ReconView = New TimerSettingsForm(AppState.IsOnline)

    Try

      ReconView.ResultCode = _timeOffsetSeconds

      If ReconView.ShowDialog(Me) = DialogResult.OK Then
        _timeOffsetSeconds = ReconView.ResultCode
      End If

    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try

    ReconView.Close()
    ReconView.Dispose()

  End Sub

  ''' <summary>
  ''' Lets the user describe a route and adds it to _analyser's Entries. This works only while
  ''' photos are listed. On OK, it enables the controls that start matching.
  ''' </summary>
  Private Sub OnAddRouteClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_ExportXML1.Click, btnOpenImage.Click

    Try
      Dim trackView As EntryDialog
      Dim track As MainWindow

      If IsReconcileAvailable() Then

        ' _analyser is created on first use, so the first route can be edited directly in it.
        If _analyser Is Nothing Then
          Me._analyser = New MainWindow(Nothing)
        End If

        ' An empty _analyser is edited in place. Otherwise the dialog gets a new MainWindow.
        If _analyser.Entries.Count = 0 Then
          track = _analyser
        Else
          track = New MainWindow(Nothing)
        End If

        trackView = New EntryDialog(track)

        If trackView.ShowDialog(Me) = DialogResult.OK Then

          With track

            .DefaultTitle = trackView.EntryName
            .PhotoCount = 0
            .PageIndex = .PointCount
            ' LoadTrackFile may have added the route already, so it reaches the track set once.
            If Not _analyser.Entries.Contains(.SessionKey) Then _analyser.Entries.Add(track, track.SessionKey, Nothing, Nothing)
            .Recalculate(track)
            .SourcePath = String.Empty
            .TargetPath = String.Empty
            .Caption = String.Empty
            .TimeZoneMinutes = 0

          End With

          WorkerBar.Value += 1
          WorkerBar.Refresh()

          ' After one route is added, the whole set is recalculated.
          _analyser.Recalculate(_analyser)

          If AppState.IsOnline Then
            ShowCamPosition()
          End If

          ExpandData.Enabled = True
          btnQuickView.Enabled = True

        End If

      End If
    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    Finally
      ' The Finally block restores the bar, label and cursor whether the dialog was cancelled,
      ' accepted or failed.
      WorkerBar.Visible = False
      lblImageLocation.Visible = False
      Me.Cursor = Cursors.Default

    End Try
  End Sub

  ''' <summary>
  ''' While _isBusy is set, the edited text is passed to the map through InvokeMapFunction when the
  ''' box loses focus. Clearing AcceptButton undoes OnEditEnter, so Enter no longer triggers
  ''' lblSaveFileName.
  ''' </summary>
  Private Sub OnEditLeave(ByVal sender As Object, ByVal e As EventArgs) Handles tbSaveFile.Leave
    If _isBusy Then
      Me.InvokeMapFunction(ResourceStrings.GetString(1106036042), New Object() {tbSaveFile.Text})
    End If
    AcceptButton = Nothing
  End Sub

  ''' <summary>
  ''' While the box has focus, Enter triggers lblSaveFileName.
  ''' </summary>
  Private Sub OnEditEnter(ByVal sender As Object, ByVal e As EventArgs) Handles tbSaveFile.Enter
    AcceptButton = lblSaveFileName
  End Sub

  ''' <summary>
  ''' Writes a zip holding a JPEG thumbnail for each photo that has coordinates, a logo PNG and a
  ''' KML file of the routes, all built first as temp files. It returns the archive path, or an
  ''' empty string if any step throws. An empty fileName means the archive goes into the temp
  ''' folder.
  ''' </summary>
  Private Function ExportZipArchive(ByVal fileName As String) As String
    Dim tempFile As String
    Dim row As Short
    Dim trackFormat As String
    Dim zip As ZipFile = Nothing
    Dim logo As Image
    Dim leg As TrackFormatHelpers.TrackLeg
    Dim thumb As Bitmap
    Dim source As Bitmap
    Dim reader As ExifReader
    Dim thumbHeight As Integer
    Dim thumbWidth As Integer
    Dim g As Graphics

    Try
      Me.Cursor = Cursors.WaitCursor

      WorkerBar.Visible = True
      ' One step per row plus five for setup, logo and KML. The bar starts at 1, and a successful
      ' KML write moves it to one short of the maximum.
      WorkerBar.Maximum = exifTags.RowCount + 4 + 1
      WorkerBar.Value = 1

      lblImageLocation.Text = ResourceStrings.GetString(1106036089)
      lblImageLocation.Visible = True
      lblImageLocation.Refresh()

      ' _tagList collects this run's temp files so that they, and only they, are deleted after the
      ' archive is saved.
      _tagList.Clear()

      If fileName = String.Empty Then
        fileName = My.Computer.FileSystem.SpecialDirectories.Temp & ResourceStrings.GetString(1106035973)
      End If

      ' Any existing file is deleted first, so the archive is built new and not added onto an old
      ' one.
      If My.Computer.FileSystem.FileExists(fileName) Then
        My.Computer.FileSystem.DeleteFile(fileName)
      End If

      zip = New ZipFile(fileName)

      For row = 0 To exifTags.RowCount - 1
        tempFile = CStr(exifTags.Rows(row).Cells(ResourceStrings.GetString(1106048911)).Value)

        If Not ImageCollection.Contains(tempFile) Then
          reader = New ExifReader
          reader.RunExifTool(tempFile, Me)
          ImageCollection.Add(reader, tempFile)
        Else
          reader = CType(ImageCollection.Item(tempFile), ExifReader)
        End If

        ' Only photos whose latitude and longitude tags are both longer than three characters get
        ' a thumbnail. OnMatchClick fills these tags.
        If reader._tags(7).Value.Length > 3 And reader._tags(9).Value.Length > 3 Then
          source = reader.CreateThumbnail(tempFile)

          ' The longer side is scaled to _thumbnailSize. With a size of 160, a 4000×3000 source
          ' gives 160×120 and a 3000×4000 source gives 120×160. A square source takes the second
          ' branch and gives 160×160.
          If source.Width > source.Height Then
            thumbWidth = _thumbnailSize
            thumbHeight = CInt(_thumbnailSize * source.Height / source.Width)
          Else
            thumbHeight = _thumbnailSize
            thumbWidth = CInt(_thumbnailSize * source.Width / source.Height)
          End If

          thumb = New Bitmap(thumbWidth, thumbHeight)
          g = Graphics.FromImage(thumb)
          g.InterpolationMode = InterpolationMode.HighQualityBicubic
          g.DrawImage(source, 0, 0, thumbWidth, thumbHeight)

          ' The thumbnail's temp name comes from the row's second column, so rows with the same
          ' value there share one temp path.
          tempFile = My.Computer.FileSystem.SpecialDirectories.Temp & ResourceStrings.GetString(1106047182) & exifTags.Rows(row).Cells(ResourceStrings.GetString(1106048928)).Value
          thumb.Save(tempFile, ImageFormat.Jpeg)
          zip.AddFile(tempFile, ResourceStrings.GetString(1106036022))
          _tagList.Add(tempFile)

          source.Dispose()
          thumb.Dispose()
          g.Dispose()
        End If

        WorkerBar.Value += 1
        WorkerBar.Refresh()
        Application.DoEvents()
      Next

      logo = My.Resources.norvivio_logo
      tempFile = My.Computer.FileSystem.SpecialDirectories.Temp & ResourceStrings.GetString(1106036026)
      logo.Save(tempFile, ImageFormat.Png)
      zip.AddFile(tempFile, ResourceStrings.GetString(1106036434))
      _tagList.Add(tempFile)

      tempFile = My.Computer.FileSystem.SpecialDirectories.Temp & ResourceStrings.GetString(1106050751)
      trackFormat = ResourceStrings.GetString(1106036422)

      ' The state flags are set before the KML is written and stay as set until the export ends.
      ' _archiveState goes back to Idle after the Try.
      AppState.IsInitialized = False
      _archiveState = ArchiveState.Exporting

      leg = New TrackFormatHelpers.TrackLeg(tempFile, trackFormat, _analyser, TrackFormatHelpers.LegKind.Kml, False)

      If leg.WriteFile(Me) Then
        WorkerBar.Value = WorkerBar.Maximum - 1
        WorkerBar.Refresh()
      End If

      ' An empty directory name puts the KML at the root of the archive, beside the thumbnail and
      ' logo folders.
      zip.AddFile(tempFile, String.Empty)
      _tagList.Add(tempFile)

      zip.Save()
      zip.Dispose()

      ' DotNetZip reads added files only when Save runs, so the temp files can be deleted only
      ' after Save has finished.
      For Each tempFile In _tagList
        My.Computer.FileSystem.DeleteFile(tempFile)
      Next

    Catch ex As Exception
      ' On failure the zip is released and an empty name is returned. Temp files made so far stay
      ' in _tagList until the next export clears it.
      RegistryHelper.ShowError(Me.Name, ex)
      If zip IsNot Nothing Then zip.Dispose()
      fileName = String.Empty
    End Try

    ' Reached on both success and failure, so the export state never stays set after this returns.
    _archiveState = ArchiveState.Idle

    WorkerBar.Visible = False
    lblImageLocation.Visible = False
    Me.Cursor = Cursors.Default

    Return fileName
  End Function

  ''' <summary>
  ''' Offers a save dialog that starts in the documents folder and exports there. This runs only
  ''' while photos are listed.
  ''' </summary>
  Private Sub OnBrowseExportClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_XmlSaveModified.Click
    If IsReconcileAvailable() Then
      saveForm.InitialDirectory = RegistryHelper.GetDocumentsFolder()
      If saveForm.ShowDialog() = DialogResult.OK Then
        ExportZipArchive(saveForm.FileName)
      End If
    End If
  End Sub

#End Region

#Region "Picture List"

  Private Sub OnOpenClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Open.Click, btn_WelcomeHideShow.Click, btnSavePicture.Click
    If db_Welcome.ShowDialog(Me) = DialogResult.OK Then LoadDirectories(db_Welcome.FileNames)
  End Sub

  Private Sub OnCloseClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
    Close()
  End Sub

  ''' <summary>
  ''' Header clicks report row index -1, which SelectRow treats as selecting nothing.
  ''' </summary>
  Private Sub OnRowClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles exifTags.CellClick
    SelectRow(e.RowIndex)
  End Sub

  ''' <summary>
  ''' Lists files as rows, the path in column 0 and the name in column 1; a folder lists its
  ''' files whose extension passes isExtension.
  ''' </summary>
  Friend Sub LoadDirectories(ByVal paths() As String)
    ' Only the top level of a folder is read. Paths that are not folders are added with no
    ' extension check.
    For Each path As String In paths
      If IO.Directory.Exists(path) Then
        For Each file As String In IO.Directory.GetFiles(path)
          If isExtension(IO.Path.GetExtension(file).TrimStart("."c)) Then AddPicture(file)
        Next
      Else
        AddPicture(path)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Reads the picture's EXIF data into the reader cache and lists it once.
  ''' </summary>
  Private Sub AddPicture(ByVal path As String)
    Dim reader As ExifReader

    ' The path is the cache key and is checked before the reader runs, so each file is read and
    ' listed once. VB Collection keys ignore case, so paths that differ only in case count as the
    ' same file.
    If ImageCollection.Contains(path) Then Exit Sub
    reader = New ExifReader
    reader.RunExifTool(path, Me)
    ImageCollection.Add(reader, path)
    exifTags.Rows.Add(path, IO.Path.GetFileName(path))
  End Sub

  ''' <summary>
  ''' Selects the row and fades its preview in; -1 selects nothing.
  ''' </summary>
  Friend Sub SelectRow(ByVal index As Integer)
    Dim path As String

    ' _selectedIndex records the index even when it is out of range, so -1 marks that nothing is
    ' selected.
    exifTags.ClearSelection()
    _selectedIndex = index
    If index < 0 Or index >= exifTags.RowCount Then Exit Sub

    exifTags.Rows(index).Selected = True
    path = CStr(exifTags.Rows(index).Cells(ResourceStrings.GetString(1106048911)).Value)
    CType(ImageCollection.Item(path), ExifReader).LoadPreview(path, Me)
    ' The fade runs only when a preview image is present, since OnFadeTimerTick draws from
    ' _originalImage.
    If _originalImage IsNot Nothing Then autoResizeTimer.Enabled = True
  End Sub

  ''' <summary>
  ''' Writes back EXIF tags for every cached reader that OnMatchClick marked dirty. An exception
  ''' stops the loop, so readers after the failing one are not written.
  ''' </summary>
  Friend Sub SaveAllPictures() Handles m_HelpWelcomeDialog.Click, m_LaunchBrowser.Click
    Try
      For Each reader As ExifReader In ImageCollection
        If reader._isDirty Then reader.WriteExifTags()
      Next
    Catch ex As Exception
      RegistryHelper.ShowError(Me.Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' True only while at least one photo row exists. OnAddRouteClick and OnBrowseExportClick use it
  ''' to do nothing on an empty list.
  ''' </summary>
  Friend Function IsReconcileAvailable() As Boolean
    Return exifTags.RowCount > 0
  End Function

#End Region

End Class
