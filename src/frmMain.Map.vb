' Handles the main form's closing, its loading and its two-way traffic with the embedded map page.
' At load, a ping decides between the web map and a static world bitmap. On the web path this form
' is set as the page's ObjectForScripting, so the page reaches the public methods here: geReady
' sets _isBusy, and manualTag writes GPS tags into the selected image record. InvokeMapFunction
' sends option states and camera positions back to page script, but only while online and after
' _isBusy is set. manualTag and the btnGalleryClose timer share _selectedIndex, and the text of
' btnGallery works as the on/off state for tagging.
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Global variables "

#Region " Private "
    ''' <summary>
    ''' This Timer's Tick is handled by tmrClicksDelay_Tick. manualTag turns it on and the tick
    ''' turns it off, so it fires once per tag.
    ''' </summary>
    Private WithEvents btnGalleryClose As System.Windows.Forms.Timer
    Private WithEvents m_HelpWelcomeDialog As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents WorkerBar As System.Windows.Forms.ProgressBar
    Private WithEvents lblImageLocation As System.Windows.Forms.Label
    Private WithEvents m_HelpUpdatesCheck As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents m_ShowHatT As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents btnQuickView As System.Windows.Forms.Button
    Private WithEvents m_ViewInfoPanel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents aGPStimZone As System.Windows.Forms.ToolStrip
    Private WithEvents btnOpenImage As System.Windows.Forms.ToolStripButton
    Private WithEvents btnSavePicture As System.Windows.Forms.ToolStripButton
    Private WithEvents btnCopyToClipboard As System.Windows.Forms.ToolStripButton
    Private WithEvents btnShowGallery As System.Windows.Forms.ToolStripButton
    Private WithEvents m_LaunchBrowser As System.Windows.Forms.ToolStripButton
    Private WithEvents lblEXIFdetail As System.Windows.Forms.Label
    Private WithEvents lblSaveFileName As System.Windows.Forms.Button

    Private WithEvents btnSaveFileCancel As System.Windows.Forms.Label

    Private WithEvents saveForm As System.Windows.Forms.SaveFileDialog

#End Region

#End Region

#Region " Form events "

    ''' <summary>
    ''' The user is asked once at most, on the first dirty record found in row order. That one
    ''' answer covers every file, and cleanup then runs unless the answer was Cancel.
    ''' </summary>
    Private Sub Ex_Form_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' GPS position not NULL 
        If (Not AppState.CurrentVersionForm Is Nothing) Then AppState.CurrentVersionForm.Close()

        'check is there any modified file
        Dim FullFilePath As String
        Dim FileRecord As ExifReader

        ' Any exception ends this handler with its message. The form still closes unless Cancel was
        ' already set.
        Try
            For rowIndex As Int32 = 0 To exifTags.RowCount - 1

                ' The cell value is the key into ImageCollection. Rows whose value is not a key
                ' there are skipped.
                FullFilePath = exifTags.Rows(rowIndex).Cells(ResourceStrings.GetText(1106050037)).Value

                ' is registered this file into the list
                If ImageCollection.Contains(FullFilePath) Then
                    FileRecord = ImageCollection.Item(FullFilePath)

                    ' file was modified
                    If FileRecord._isDirty Then

                        ' Save changes?
                        Select Case MessageBox.Show(ResourceStrings.GetText(1106050046), ResourceStrings.GetText(1106049912), MessageBoxButtons.YesNoCancel)

                            ' Exiting here skips the cleanup below, so the displayed image and the
                            ' temp files stay in place for the form that remains open.
                            Case Windows.Forms.DialogResult.Cancel
                                'do not close event
                                e.Cancel = True
                                Exit Sub

                            Case Windows.Forms.DialogResult.No
                                ' Declining ends the scan, so other dirty files get no prompt of
                                ' their own.
                                Exit For

                            Case Windows.Forms.DialogResult.Yes
                                ' SaveAllPictures writes every picture, which is why the loop
                                ' stops after it.
                                SaveAllPictures()
                                Exit For

                        End Select

                    End If

                End If

            Next

            ' release resources
            If PictureBox.Image IsNot Nothing Then
                ' The image is disposed before the reference is cleared, so the box never holds a
                ' disposed image.
                PictureBox.Image.Dispose()
                PictureBox.Image = Nothing
            End If

            'delete temp-files
            If My.Computer.FileSystem.FileExists(_tempFilePath) Then
                ' Each temp file is deleted only if it exists, so a path that was never written
                ' causes no exception.
                My.Computer.FileSystem.DeleteFile(_tempFilePath)
            End If

            If My.Computer.FileSystem.FileExists(_secondTempFilePath) Then
                My.Computer.FileSystem.DeleteFile(_secondTempFilePath)
            End If

            ' _selectedPath is the file written from the embedded resource during load.
            If My.Computer.FileSystem.FileExists(_selectedPath) Then
                My.Computer.FileSystem.DeleteFile(_selectedPath)
            End If

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Decodes the whole array as UTF-8. Invalid byte sequences become replacement characters
    ''' rather than raising an error.
    ''' </summary>
    Private Function UTF8_To_String(ByVal bytes As Byte()) As String
        Return Encoding.UTF8.GetString(bytes)
    End Function

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' is Internet connection
            AppState.IsOnline = My.Computer.Network.Ping(ResourceStrings.GetText(1106049820), 1000)

            ' The help file path is the application's startup folder joined with a resource text.
            hpGTrek.HelpNamespace = System.Windows.Forms.Application.StartupPath & ResourceStrings.GetText(1106049800)

            'Google Earth image 
            _selectedPath = My.Computer.FileSystem.SpecialDirectories.Temp & ResourceStrings.GetText(1106049828)
            Dim rslt As Int32
            ' FileMode.Create overwrites any file left at this temp path. FormClosing deletes it
            ' again.
            Using imgstream As FileStream = New FileStream(_selectedPath, FileMode.Create)
                imgstream.Write(My.Resources.GE_plugin_Image, 0, My.Resources.GE_plugin_Image.Length)
            End Using

            ' This flag holds the result of the ping at load with its 1000 ms timeout. When true
            ' the web map is used; otherwise a static bitmap sized to HT_Image is shown.
            If (AppState.IsOnline) Then

                ' Public methods of this form, such as geReady and manualTag, become reachable
                ' from page script through the ObjectForScripting assignment below.
                thisFrm = Me

                webInfo.Visible = True
                btnSaveFileCancel.Visible = True

                tbSaveFile.Visible = True
                lblSaveFileName.Visible = True

                ' Invisible controls
                HT_Image.Visible = False
                autoZoomBar.Visible = False
                lblDefaultImage.Visible = False

                ' With the context menu, shortcuts and drag-drop turned off, the user cannot
                ' navigate the browser away from the embedded map page.
                webInfo.IsWebBrowserContextMenuEnabled = False
                webInfo.WebBrowserShortcutsEnabled = False
                webInfo.AllowWebBrowserDrop = False

                webInfo.ObjectForScripting = thisFrm
                ' Loading the HTML starts the page. Until its geReady call sets _isBusy,
                ' InvokeMapFunction does nothing.
                webInfo.DocumentText = My.Resources.HtmlGMapCode

                btnGallery.Visible = True

                ' Shown with this form as owner, and closed explicitly at the start of
                ' FormClosing.
                AppState.CurrentVersionForm = New frmGetVersion
                AppState.CurrentVersionForm.Show(Me)

                ' Only the online path sets this flag.
                _isTaggingEnabled = True

                'Test if Internet connection is available
            Else

                ' The bitmap is scaled to HT_Image's size at load time. A later resize of the
                ' control does not rescale it.
                _mapBitmap = New Bitmap(My.Resources.What_World, HT_Image.Width, HT_Image.Height)
                HT_Image.Image = _mapBitmap

            End If

            ' The title changes only when the stored setting is 205 or 202. The default of 47
            ' applies when the setting is absent and leaves the title as it is.
            rslt = RegistryHelper.ReadIntSetting(ResourceStrings.GetText(1106044191), 47)
            If (rslt = 205) Or (rslt = 202) Then
                Me.Text = ResourceStrings.GetText(1106050256)

            End If

            ' The label's visibility follows the licensing flag as read at load.
            lblEXIFdetail.Visible = AppState.IsLicensed

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Sets _isBusy first, which opens InvokeMapFunction for script calls, then builds lines from
    ''' the document title and the browser, earth, plugin and API versions.
    ''' </summary>
    Public Sub geReady(ByVal earthVersion As String, ByVal pluginVersion As String, ByVal apiVersion As String)
        Dim infoTxt As New System.Text.StringBuilder(100)
        Try

            ' Because the flag is set before any appending, it stays true even if a later line
            ' throws.
            _isBusy = True

            infoTxt.AppendLine(webInfo.DocumentTitle)
            infoTxt.AppendLine(ResourceStrings.GetText(1106050295) & webInfo.Version.ToString())
            infoTxt.AppendLine(ResourceStrings.GetText(1106050287) & earthVersion)
            infoTxt.AppendLine(ResourceStrings.GetText(1106050181) & pluginVersion)
            infoTxt.AppendLine(ResourceStrings.GetText(1106050226) & apiVersion)

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only shows a message. _isBusy is left untouched, so script calls stay blocked unless geReady
    ''' ran earlier.
    ''' </summary>
    Public Sub geFailed()
        MessageBox.Show(ResourceStrings.GetText(1106050222), ResourceStrings.GetText(1106050151), MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Joins the time, type and both coordinate pairs with resource separators into a local
    ''' builder.
    ''' </summary>
    Public Sub geEvent(ByVal time As String, ByVal type As String, ByVal sX As String, ByVal sY As String, ByVal cX As String, ByVal cY As String)

        Dim infoTxt As New System.Text.StringBuilder()
        Try
            infoTxt.Append(time & ResourceStrings.GetText(1106050071) & type & ResourceStrings.GetText(1106050078))
            infoTxt.Append(ResourceStrings.GetText(1106050049) & sX & ResourceStrings.GetText(1106044664) & sY)
            infoTxt.Append(ResourceStrings.GetText(1106050109) & cX & ResourceStrings.GetText(1106044664) & cY)

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

#End Region

#Region " tmrClicksDelay "

    ''' <summary>
    ''' Disabling first makes the timer one-shot. RemoveSelectedRows reads _selectedIndex at tick
    ''' time, so the row removed is the one selected then, not necessarily the one that was tagged.
    ''' </summary>
    Private Sub tmrClicksDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGalleryClose.Tick
        Try
            btnGalleryClose.Enabled = False
            RemoveSelectedRows(_selectedIndex)
        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

#End Region

#Region " Google Map "
    ''' <summary>
    ''' Page script calls this with every value as a string. It acts only while btnGallery
    ''' shows the marker-creating text, and only when _selectedIndex points at an existing row.
    ''' </summary>
    Public Sub manualTag(ByVal type As String, ByVal latitude As String, ByVal longitude As String, ByVal altitude As String, ByVal shift As String)
        Try
            If btnGallery.Text = ResourceStrings.GetText(1106050089) Then

                ' some row is Selected
                If _selectedIndex >= 0 And _selectedIndex < exifTags.RowCount Then

                    ' ImageCollection is indexed by this cell's value. A missing key raises an exception,
                    ' which is caught and shown below.
                    Dim Iname As String = exifTags.Rows(_selectedIndex).Cells(ResourceStrings.GetText(1106048911)).Value
                    ' Iname
                    Dim Irec As ExifReader = ImageCollection(Iname)

                    ' lat, long and altitude 
                    Irec._tags(7).Value = CoordinateConverter.FormatDegreesDms(latitude, False)

                    ' Comparing the string with 0 converts it to a number, so non-numeric text
                    ' throws and ends up in the Catch. Zero counts as the non-negative side.
                    If latitude >= 0 Then
                        Irec._tags(6).Value = ResourceStrings.GetText(1106050508)
                    Else
                        Irec._tags(6).Value = ResourceStrings.GetText(1106050548)
                    End If

                    ' Longitude goes into tag 9, with True as the second argument, and its
                    ' hemisphere text goes into tag 8.
                    Irec._tags(9).Value = CoordinateConverter.FormatDegreesDms(longitude, True)

                    If longitude >= 0 Then
                        Irec._tags(8).Value = ResourceStrings.GetText(1106050556)
                    Else
                        Irec._tags(8).Value = ResourceStrings.GetText(1106050532)
                    End If

                    ' CSng parses with the current culture, then the value is formatted into tag
                    ' 10 with a resource format string.
                    Irec._tags(10).Value = Format(CSng(altitude), ResourceStrings.GetText(1106050540))

                    ' Marking the record dirty is what makes FormClosing prompt to save.
                    Irec._isDirty = True
                    Irec._useLegacyArgs = False

                    ' enable saving
                    m_HelpWelcomeDialog.Enabled = True
                    m_LaunchBrowser.Enabled = True

                    ' The colour marks the row as tagged. Clearing the selection avoids it being
                    ' hidden by the selection highlight.
                    exifTags.Rows(_selectedIndex).Cells(ResourceStrings.GetText(1106048928)).Style.BackColor = Color.LightBlue
                    exifTags.ClearSelection()

                    ' Starts the one-shot timer that removes the row on its tick.
                    btnGalleryClose.Enabled = True
                End If

            End If

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Off the UI thread, the method re-queues itself with BeginInvoke and returns without waiting.
    ''' On the UI thread it calls the named script only when online and _isBusy. Otherwise the call
    ''' is dropped silently.
    ''' </summary>
    Private Sub InvokeMapFunction(ByVal fnk As String, ByVal fnkParam() As Object)
        Try
            If Me.InvokeRequired Then
                ' The arguments are repackaged as fnk plus the original array, so the queued call
                ' receives the same values.
                Me.BeginInvoke(New ScriptInvoker(AddressOf InvokeMapFunction), New Object() {fnk, fnkParam})
                Return

            End If
            If AppState.IsOnline AndAlso _isBusy Then
                webInfo.Document.InvokeScript(fnk, fnkParam)
            End If

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

    Private Sub PositionLatLong_On_Marker_Draggable_Map()
        If _isBusy Then
            ' Seven checkbox states are sent in this fixed order as the script's arguments.
            ' Reordering the list changes which option the script sees in each position.
            Dim nP() As Object = New Object(6) {m_camera.Checked,
                                             m_ExifGPS.Checked,
                                             m_ExifImageTIFF.Checked,
                                             m_ExifInteroperability.Checked,
                                             m_ExifSubIFD.Checked,
                                             m_ExifMetadata.Checked,
                                             m_ExifMakerNote.Checked}
            InvokeMapFunction(ResourceStrings.GetText(1106050450), nP)

        End If
    End Sub

    Private Sub SetBehaviorOnMap()
        If _isBusy Then
            ' The last two arguments are always True, whatever the menu states are.
            Dim param() As Object = New Object(6) {m_DefaultExpanded.Checked,
                                                   m_ViewWordWrap.Checked,
                                                   m_ScripAutoUpdate.Checked,
                                                   m_ClearList.Checked,
                                                   m_ViewNormal.Checked,
                                                   True,
                                                   True}
            InvokeMapFunction(ResourceStrings.GetText(1106050440), param)

        End If
    End Sub

    Private Sub ShowCamPosition()
        Dim rangeY, rangeX, dist As Single
        Dim pD() As Object
        Try
            With _analyser
                ' Degrees are turned into radians by multiplying by π/180, and the cosine of the
                ' midpoint of the latitudes narrows the horizontal span. For example, a longitude
                ' span of 0.01 with a midpoint of 60° gives dist = 0.01 × 60000 × 0.5 = 300 and
                ' rangeX = 300 / 1.15 ≈ 260.9.
                dist = CSng((.MaxLongitude - .MinLongitude) * 60000.0 * Math.Cos(0.017453292519943278 * ((.MaxLatitude + .MinLatitude) / 2)))
                rangeX = CSng(dist / 1.15)
                ' The latitude span uses the same 60000 factor divided by 0.8. A span of 0.01
                ' gives dist = 600 and rangeY = 750.
                dist = CSng((.MaxLatitude - .MinLatitude) * 60000.0)
                rangeY = CSng(dist / 0.8)
                ' The script gets the centre of the bounds, the larger range multiplied by
                ' 3.28084, and a fixed 0.15. Continuing the examples, max(750, 260.9) × 3.28084 ≈
                ' 2460.6.
                pD = New Object(3) {(.MaxLatitude + .MinLatitude) / 2,
                                    (.MaxLongitude + .MinLongitude) / 2,
                                    Math.Max(rangeY, rangeX) * 3.28084F,
                                    0.15}

                InvokeMapFunction(ResourceStrings.GetText(1106050471), pD)
            End With
        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A change to any one of the seven boxes resends the states of all seven.
    ''' </summary>
    Private Sub Ex_Chkbx_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_camera.CheckedChanged, m_ExifGPS.CheckedChanged, m_ExifImageTIFF.CheckedChanged, m_ExifInteroperability.CheckedChanged, m_ExifSubIFD.CheckedChanged, m_ExifMetadata.CheckedChanged, m_ExifMakerNote.CheckedChanged
        PositionLatLong_On_Marker_Draggable_Map()
    End Sub

    Private Sub Ex_Chkbx_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_DefaultExpanded.CheckedChanged, m_ViewWordWrap.CheckedChanged, m_ScripAutoUpdate.CheckedChanged, m_ClearList.CheckedChanged, m_ViewNormal.CheckedChanged
        SetBehaviorOnMap()
    End Sub

#End Region

#Region " Set btnGallery "

    ''' <summary>
    ''' The button's text serves as a two-state toggle. The original BackColor is saved when tagging
    ''' turns on and restored when it turns off. Any other text matches neither case, so nothing
    ''' happens.
    ''' </summary>
    Private Sub cmdCreateMarker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGallery.Click
        Try
            Select Case btnGallery.Text
                Case ResourceStrings.GetText(1106049191)
                    _overlayColor = btnGallery.BackColor
                    btnGallery.Text = ResourceStrings.GetText(1106050089)
                    btnGallery.BackColor = Color.GreenYellow

                    ' show form which contains list of tags
                    If Not My.Forms.frmGEManualHelp.Visible Then
                        ' The stored integer is treated as a Boolean, so any nonzero value,
                        ' including the default of -1 for a missing setting, shows the help form.
                        If RegistryHelper.ReadIntSetting(ResourceStrings.GetText(1106045077), -1) Then
                            My.Forms.frmGEManualHelp.Show(Me)
                        End If
                    End If

                ' disable creating marker 
                Case ResourceStrings.GetText(1106050089)
                    btnGallery.Text = ResourceStrings.GetText(1106049191)
                    btnGallery.BackColor = _overlayColor

                    If My.Forms.frmGEManualHelp.Visible Then
                        My.Forms.frmGEManualHelp.Hide()
                    End If
            End Select
        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

#End Region

    'Check extension against the list of formats
    Friend Function isExtension(ByVal extension As String) As Boolean
        ' The extension is compared case-insensitively with each entry in _extensions. Returns
        ' True on the first match and False otherwise.
        Try
            For Each item As String In _extensions
                ' The comparison ignores case. An empty _extensions list, or an exception in
                ' the loop, leaves the result False.
                If extension.ToLower = item.ToLower Then
                    ' Assigning the function name sets the return value, and Exit Function returns
                    ' it at once.
                    isExtension = True
                    Exit Function
                End If
            Next

            isExtension = False

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Function


End Class
