Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btn_WelcomeHideShow = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.db_Welcome = New System.Windows.Forms.OpenFileDialog()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.m_Files = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_HelpWelcomeDialog = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ShowHatT = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExportXML1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_SaveForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExportXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_PlainCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_XmlSaveModified = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_XmlCopySelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExpandData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_Options = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ViewDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_FullScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ViewInfoPanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifCameraGPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_camera = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifGPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifImageTIFF = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifInteroperability = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifSubIFD = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifMetadata = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifMakerNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExifSections = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_DefaultExpanded = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ViewWordWrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ScripAutoUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ClearList = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ViewNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_HelpHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_HelpForum = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_HelpUpdatesCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_HelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.exifTags = New System.Windows.Forms.DataGridView()
        Me.NewColumn_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NewColumn2_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cm_EXIFdata = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.cmItemCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewSplitContainer_ = New System.Windows.Forms.SplitContainer()
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.lblDefaultImage = New System.Windows.Forms.Label()
        Me.VScrollBar2 = New System.Windows.Forms.VScrollBar()
        Me.hScroll = New System.Windows.Forms.HScrollBar()
        Me.HT_Image = New System.Windows.Forms.PictureBox()
        Me.autoZoomBar = New System.Windows.Forms.TrackBar()
        Me.webInfo = New System.Windows.Forms.WebBrowser()
        Me.autoResizeTimer = New System.Windows.Forms.Timer(Me._components)
        Me.btnQuickView = New System.Windows.Forms.Button()
        Me.animationTimer = New System.Windows.Forms.Timer(Me._components)
        Me.showHatTimer = New System.Windows.Forms.Timer(Me._components)
        Me.hpGTrek = New System.Windows.Forms.HelpProvider()
        Me.btnGallery = New System.Windows.Forms.Button()
        Me.btnGalleryClose = New System.Windows.Forms.Timer(Me._components)
        Me.WorkerBar = New System.Windows.Forms.ProgressBar()
        Me.lblImageLocation = New System.Windows.Forms.Label()
        Me.btnFullscreen = New System.Windows.Forms.Button()
        Me.aGPStimZone = New System.Windows.Forms.ToolStrip()
        Me.btnOpenImage = New System.Windows.Forms.ToolStripButton()
        Me.btnSavePicture = New System.Windows.Forms.ToolStripButton()
        Me.btnCopyToClipboard = New System.Windows.Forms.ToolStripButton()
        Me.btnShowGallery = New System.Windows.Forms.ToolStripButton()
        Me.m_LaunchBrowser = New System.Windows.Forms.ToolStripButton()
        Me.lblEXIFdetail = New System.Windows.Forms.Label()
        Me.lblSaveFileName = New System.Windows.Forms.Button()
        Me.tbSaveFile = New System.Windows.Forms.TextBox()
        Me.btnSaveFileCancel = New System.Windows.Forms.Label()
        Me.saveForm = New System.Windows.Forms.SaveFileDialog()
        Me.MainMenu.SuspendLayout()
        CType(Me.exifTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cm_EXIFdata.SuspendLayout()
        Me.ViewSplitContainer_.Panel1.SuspendLayout()
        Me.ViewSplitContainer_.Panel2.SuspendLayout()
        Me.ViewSplitContainer_.SuspendLayout()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HT_Image, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.autoZoomBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.aGPStimZone.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.BackColor = System.Drawing.Color.White
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInfo.Location = New System.Drawing.Point(174, 378)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(432, 112)
        Me.lblInfo.TabIndex = 1
        '
        'btn_WelcomeHideShow
        '
        Me.btn_WelcomeHideShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_WelcomeHideShow.Location = New System.Drawing.Point(12, 445)
        Me.btn_WelcomeHideShow.Name = "btn_WelcomeHideShow"
        Me.btn_WelcomeHideShow.Size = New System.Drawing.Size(156, 22)
        Me.btn_WelcomeHideShow.TabIndex = 2
        Me.btn_WelcomeHideShow.Text = "Every time one starts HolidayTrack"
        Me.btn_WelcomeHideShow.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(12, 468)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(156, 22)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close this dialog"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'db_Welcome
        '
        Me.db_Welcome.Filter = "image files|*.jpg;*.jpeg;*.jfif;*.bmp;*.tif;*.tiff"
        Me.db_Welcome.SupportMultiDottedExtensions = True
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_Files, Me.m_ViewDisplay, Me.m_ExifCategory, Me.m_Help})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(972, 24)
        Me.MainMenu.TabIndex = 4
        Me.MainMenu.Text = "MainMenu"
        '
        'm_Files
        '
        Me.m_Files.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_Open, Me.m_HelpWelcomeDialog, Me.m_ShowHatT, Me.m_ExportXML, Me.ToolStripMenuItem7, Me.ExpandData, Me.ToolStripMenuItem8, Me.m_Options})
        Me.m_Files.Name = "m_Files"
        Me.m_Files.Size = New System.Drawing.Size(37, 20)
        Me.m_Files.Text = "Files"
        '
        'm_Open
        '
        Me.m_Open.Name = "m_Open"
        Me.m_Open.Size = New System.Drawing.Size(241, 22)
        Me.m_Open.Text = "Open image"
        '
        'm_HelpWelcomeDialog
        '
        Me.m_HelpWelcomeDialog.Enabled = False
        Me.m_HelpWelcomeDialog.Name = "m_HelpWelcomeDialog"
        Me.m_HelpWelcomeDialog.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.m_HelpWelcomeDialog.Size = New System.Drawing.Size(241, 22)
        Me.m_HelpWelcomeDialog.Text = "Show Welcome Dialog"
        '
        'm_ShowHatT
        '
        Me.m_ShowHatT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_ExportXML1, Me.m_SaveForm})
        Me.m_ShowHatT.Name = "m_ShowHatT"
        Me.m_ShowHatT.Size = New System.Drawing.Size(241, 22)
        Me.m_ShowHatT.Text = "Save image"
        '
        'm_ExportXML1
        '
        Me.m_ExportXML1.Name = "m_ExportXML1"
        Me.m_ExportXML1.Size = New System.Drawing.Size(165, 22)
        Me.m_ExportXML1.Text = "Save as original file..."
        '
        'm_SaveForm
        '
        Me.m_SaveForm.Name = "m_SaveForm"
        Me.m_SaveForm.Size = New System.Drawing.Size(165, 22)
        Me.m_SaveForm.Text = "Save as modified..."
        '
        'm_ExportXML
        '
        Me.m_ExportXML.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_PlainCopy, Me.m_XmlSaveModified, Me.m_XmlCopySelected})
        Me.m_ExportXML.Name = "m_ExportXML"
        Me.m_ExportXML.Size = New System.Drawing.Size(241, 22)
        Me.m_ExportXML.Text = "Export/Copy info as"
        '
        'm_PlainCopy
        '
        Me.m_PlainCopy.Name = "m_PlainCopy"
        Me.m_PlainCopy.Size = New System.Drawing.Size(216, 22)
        Me.m_PlainCopy.Text = "plain text to clipboard"
        '
        'm_XmlSaveModified
        '
        Me.m_XmlSaveModified.Name = "m_XmlSaveModified"
        Me.m_XmlSaveModified.Size = New System.Drawing.Size(216, 22)
        Me.m_XmlSaveModified.Text = "a XML file..."
        '
        'm_XmlCopySelected
        '
        Me.m_XmlCopySelected.Name = "m_XmlCopySelected"
        Me.m_XmlCopySelected.Size = New System.Drawing.Size(216, 22)
        Me.m_XmlCopySelected.Text = "just selected data (XML syntax)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(238, 6)
        '
        'ExpandData
        '
        Me.ExpandData.Enabled = False
        Me.ExpandData.Name = "ExpandData"
        Me.ExpandData.Size = New System.Drawing.Size(241, 22)
        Me.ExpandData.Text = "Expand EXdIF data"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(238, 6)
        '
        'm_Options
        '
        Me.m_Options.Name = "m_Options"
        Me.m_Options.Size = New System.Drawing.Size(241, 22)
        Me.m_Options.Text = "Options"
        '
        'm_ViewDisplay
        '
        Me.m_ViewDisplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_FullScreen, Me.m_ViewInfoPanel})
        Me.m_ViewDisplay.Name = "m_ViewDisplay"
        Me.m_ViewDisplay.Size = New System.Drawing.Size(61, 20)
        Me.m_ViewDisplay.Text = "Display"
        '
        'm_FullScreen
        '
        Me.m_FullScreen.Name = "m_FullScreen"
        Me.m_FullScreen.Size = New System.Drawing.Size(164, 22)
        Me.m_FullScreen.Text = "Full screen"
        '
        'm_ViewInfoPanel
        '
        Me.m_ViewInfoPanel.Name = "m_ViewInfoPanel"
        Me.m_ViewInfoPanel.Size = New System.Drawing.Size(164, 22)
        Me.m_ViewInfoPanel.Text = "Info"
        '
        'm_ExifCategory
        '
        Me.m_ExifCategory.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_ExifCameraGPS, Me.m_ExifSections})
        Me.m_ExifCategory.Name = "m_ExifCategory"
        Me.m_ExifCategory.Size = New System.Drawing.Size(85, 20)
        Me.m_ExifCategory.Text = "EXIF fields"
        Me.m_ExifCategory.Visible = False
        '
        'm_ExifCameraGPS
        '
        Me.m_ExifCameraGPS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_camera, Me.m_ExifGPS, Me.m_ExifImageTIFF, Me.m_ExifInteroperability, Me.m_ExifSubIFD, Me.m_ExifMetadata, Me.m_ExifMakerNote})
        Me.m_ExifCameraGPS.Name = "m_ExifCameraGPS"
        Me.m_ExifCameraGPS.Size = New System.Drawing.Size(116, 22)
        Me.m_ExifCameraGPS.Text = "Full screen"
        '
        'm_camera
        '
        Me.m_camera.Checked = True
        Me.m_camera.CheckOnClick = True
        Me.m_camera.CheckState = System.Windows.Forms.CheckState.Checked
        Me.m_camera.Name = "m_camera"
        Me.m_camera.Size = New System.Drawing.Size(180, 22)
        Me.m_camera.Text = "Camera"
        '
        'm_ExifGPS
        '
        Me.m_ExifGPS.CheckOnClick = True
        Me.m_ExifGPS.Name = "m_ExifGPS"
        Me.m_ExifGPS.Size = New System.Drawing.Size(180, 22)
        Me.m_ExifGPS.Text = "GPS"
        '
        'm_ExifImageTIFF
        '
        Me.m_ExifImageTIFF.CheckOnClick = True
        Me.m_ExifImageTIFF.Name = "m_ExifImageTIFF"
        Me.m_ExifImageTIFF.Size = New System.Drawing.Size(180, 22)
        Me.m_ExifImageTIFF.Text = "Image (TIFF)"
        '
        'm_ExifInteroperability
        '
        Me.m_ExifInteroperability.CheckOnClick = True
        Me.m_ExifInteroperability.Name = "m_ExifInteroperability"
        Me.m_ExifInteroperability.Size = New System.Drawing.Size(180, 22)
        Me.m_ExifInteroperability.Text = "Interoperability"
        '
        'm_ExifSubIFD
        '
        Me.m_ExifSubIFD.Checked = True
        Me.m_ExifSubIFD.CheckOnClick = True
        Me.m_ExifSubIFD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.m_ExifSubIFD.Name = "m_ExifSubIFD"
        Me.m_ExifSubIFD.Size = New System.Drawing.Size(180, 22)
        Me.m_ExifSubIFD.Text = "Sub IFD"
        '
        'm_ExifMetadata
        '
        Me.m_ExifMetadata.Checked = True
        Me.m_ExifMetadata.CheckOnClick = True
        Me.m_ExifMetadata.CheckState = System.Windows.Forms.CheckState.Checked
        Me.m_ExifMetadata.Name = "m_ExifMetadata"
        Me.m_ExifMetadata.Size = New System.Drawing.Size(180, 22)
        Me.m_ExifMetadata.Text = "Metadata"
        '
        'm_ExifMakerNote
        '
        Me.m_ExifMakerNote.Checked = True
        Me.m_ExifMakerNote.CheckOnClick = True
        Me.m_ExifMakerNote.CheckState = System.Windows.Forms.CheckState.Checked
        Me.m_ExifMakerNote.Name = "m_ExifMakerNote"
        Me.m_ExifMakerNote.Size = New System.Drawing.Size(180, 22)
        Me.m_ExifMakerNote.Text = "Maker note"
        '
        'm_ExifSections
        '
        Me.m_ExifSections.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_DefaultExpanded, Me.m_ViewWordWrap, Me.m_ScripAutoUpdate, Me.m_ClearList, Me.m_ViewNormal})
        Me.m_ExifSections.Name = "m_ExifSections"
        Me.m_ExifSections.Size = New System.Drawing.Size(116, 22)
        Me.m_ExifSections.Text = "Sections"
        '
        'm_DefaultExpanded
        '
        Me.m_DefaultExpanded.Checked = True
        Me.m_DefaultExpanded.CheckOnClick = True
        Me.m_DefaultExpanded.CheckState = System.Windows.Forms.CheckState.Checked
        Me.m_DefaultExpanded.Name = "m_DefaultExpanded"
        Me.m_DefaultExpanded.Size = New System.Drawing.Size(130, 22)
        Me.m_DefaultExpanded.Text = "Expand data"
        '
        'm_ViewWordWrap
        '
        Me.m_ViewWordWrap.Checked = True
        Me.m_ViewWordWrap.CheckOnClick = True
        Me.m_ViewWordWrap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.m_ViewWordWrap.Name = "m_ViewWordWrap"
        Me.m_ViewWordWrap.Size = New System.Drawing.Size(130, 22)
        Me.m_ViewWordWrap.Text = "Word wrap"
        '
        'm_ScripAutoUpdate
        '
        Me.m_ScripAutoUpdate.CheckOnClick = True
        Me.m_ScripAutoUpdate.Name = "m_ScripAutoUpdate"
        Me.m_ScripAutoUpdate.Size = New System.Drawing.Size(130, 22)
        Me.m_ScripAutoUpdate.Text = "Skip Auto Update"
        '
        'm_ClearList
        '
        Me.m_ClearList.CheckOnClick = True
        Me.m_ClearList.Name = "m_ClearList"
        Me.m_ClearList.Size = New System.Drawing.Size(130, 22)
        Me.m_ClearList.Text = "Clear list"
        '
        'm_ViewNormal
        '
        Me.m_ViewNormal.CheckOnClick = True
        Me.m_ViewNormal.Name = "m_ViewNormal"
        Me.m_ViewNormal.Size = New System.Drawing.Size(130, 22)
        Me.m_ViewNormal.Text = "Normal view"
        Me.m_ViewNormal.Visible = False
        '
        'm_Help
        '
        Me.m_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_HelpHelp, Me.m_HelpForum, Me.m_HelpUpdatesCheck, Me.m_HelpAbout})
        Me.m_Help.Name = "m_Help"
        Me.m_Help.Size = New System.Drawing.Size(44, 20)
        Me.m_Help.Text = "Help"
        '
        'm_HelpHelp
        '
        Me.m_HelpHelp.Name = "m_HelpHelp"
        Me.m_HelpHelp.Size = New System.Drawing.Size(219, 22)
        Me.m_HelpHelp.Text = "GTrek V Map & GPS Explorer"
        '
        'm_HelpForum
        '
        Me.m_HelpForum.Name = "m_HelpForum"
        Me.m_HelpForum.Size = New System.Drawing.Size(219, 22)
        Me.m_HelpForum.Text = "Forum"
        '
        'm_HelpUpdatesCheck
        '
        Me.m_HelpUpdatesCheck.Name = "m_HelpUpdatesCheck"
        Me.m_HelpUpdatesCheck.Size = New System.Drawing.Size(219, 22)
        Me.m_HelpUpdatesCheck.Text = "Check for updates"
        '
        'm_HelpAbout
        '
        Me.m_HelpAbout.Name = "m_HelpAbout"
        Me.m_HelpAbout.Size = New System.Drawing.Size(219, 22)
        Me.m_HelpAbout.Text = "About"
        '
        'exifTags
        '
        Me.exifTags.AllowUserToAddRows = False
        Me.exifTags.AllowUserToDeleteRows = False
        Me.exifTags.AllowUserToResizeColumns = False
        Me.exifTags.AllowUserToResizeRows = False
        Me.exifTags.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.exifTags.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.exifTags.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.exifTags.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NewColumn_, Me.NewColumn2_})
        Me.exifTags.ContextMenuStrip = Me.cm_EXIFdata
        Me.exifTags.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.exifTags.Location = New System.Drawing.Point(12, 69)
        Me.exifTags.Name = "exifTags"
        Me.exifTags.ReadOnly = True
        Me.exifTags.RowHeadersVisible = False
        Me.exifTags.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.exifTags.Size = New System.Drawing.Size(156, 298)
        Me.exifTags.TabIndex = 7
        '
        'NewColumn_
        '
        Me.NewColumn_.HeaderText = "#"
        Me.NewColumn_.Name = ResourceStrings.GetString(1106048911)
        Me.NewColumn_.ReadOnly = True
        Me.NewColumn_.Visible = False
        Me.NewColumn_.Width = 128
        '
        'NewColumn2_
        '
        Me.NewColumn2_.HeaderText = "names"
        Me.NewColumn2_.Name = ResourceStrings.GetString(1106048928)
        Me.NewColumn2_.ReadOnly = True
        Me.NewColumn2_.Width = 150
        '
        'cm_EXIFdata
        '
        Me.cm_EXIFdata.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmItemCopy})
        Me.cm_EXIFdata.Name = "cm_EXIFdata"
        Me.cm_EXIFdata.ShowImageMargin = False
        Me.cm_EXIFdata.Size = New System.Drawing.Size(133, 26)
        '
        'cmItemCopy
        '
        Me.cmItemCopy.Name = "cmItemCopy"
        Me.cmItemCopy.Size = New System.Drawing.Size(132, 22)
        Me.cmItemCopy.Text = "Copy data as..."
        '
        'ViewSplitContainer_
        '
        Me.ViewSplitContainer_.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ViewSplitContainer_.Location = New System.Drawing.Point(174, 66)
        Me.ViewSplitContainer_.Name = "ViewSplitContainer_"
        '
        'ViewSplitContainer_.Panel1
        '
        Me.ViewSplitContainer_.Panel1.Controls.Add(Me.PictureBox)
        '
        'ViewSplitContainer_.Panel2
        '
        Me.ViewSplitContainer_.Panel2.AutoScroll = True
        Me.ViewSplitContainer_.Panel2.Controls.Add(Me.lblDefaultImage)
        Me.ViewSplitContainer_.Panel2.Controls.Add(Me.VScrollBar2)
        Me.ViewSplitContainer_.Panel2.Controls.Add(Me.hScroll)
        Me.ViewSplitContainer_.Panel2.Controls.Add(Me.HT_Image)
        Me.ViewSplitContainer_.Panel2.Controls.Add(Me.autoZoomBar)
        Me.ViewSplitContainer_.Panel2.Controls.Add(Me.webInfo)
        Me.ViewSplitContainer_.Size = New System.Drawing.Size(790, 301)
        Me.ViewSplitContainer_.SplitterDistance = 432
        Me.ViewSplitContainer_.TabIndex = 9
        '
        'PictureBox
        '
        Me.PictureBox.BackColor = System.Drawing.Color.White
        Me.PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(432, 301)
        Me.PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox.TabIndex = 1
        Me.PictureBox.TabStop = False
        '
        'lblDefaultImage
        '
        Me.lblDefaultImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDefaultImage.AutoSize = True
        Me.lblDefaultImage.Location = New System.Drawing.Point(64, 257)
        Me.lblDefaultImage.Name = "lblDefaultImage"
        Me.lblDefaultImage.Size = New System.Drawing.Size(34, 13)
        Me.lblDefaultImage.TabIndex = 13
        Me.lblDefaultImage.Text = "Default"
        '
        'VScrollBar2
        '
        Me.VScrollBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar2.Location = New System.Drawing.Point(339, 3)
        Me.VScrollBar2.Name = "VScrollBar2"
        Me.VScrollBar2.Size = New System.Drawing.Size(13, 229)
        Me.VScrollBar2.TabIndex = 13
        Me.VScrollBar2.Visible = False
        '
        'hScroll
        '
        Me.hScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hScroll.LargeChange = 25
        Me.hScroll.Location = New System.Drawing.Point(3, 232)
        Me.hScroll.Name = "hScroll"
        Me.hScroll.Size = New System.Drawing.Size(348, 13)
        Me.hScroll.TabIndex = 12
        Me.hScroll.Visible = False
        '
        'HT_Image
        '
        Me.HT_Image.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HT_Image.Location = New System.Drawing.Point(2, 3)
        Me.HT_Image.MinimumSize = New System.Drawing.Size(100, 80)
        Me.HT_Image.Name = "HT_Image"
        Me.HT_Image.Size = New System.Drawing.Size(348, 244)
        Me.HT_Image.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.HT_Image.TabIndex = 11
        Me.HT_Image.TabStop = False
        '
        'autoZoomBar
        '
        Me.autoZoomBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.autoZoomBar.LargeChange = 10
        Me.autoZoomBar.Location = New System.Drawing.Point(104, 251)
        Me.autoZoomBar.Maximum = 100
        Me.autoZoomBar.Minimum = 10
        Me.autoZoomBar.Name = "autoZoomBar"
        Me.autoZoomBar.Size = New System.Drawing.Size(246, 45)
        Me.autoZoomBar.TabIndex = 12
        Me.autoZoomBar.Value = 10
        '
        'webInfo
        '
        Me.webInfo.AllowNavigation = False
        Me.webInfo.AllowWebBrowserDrop = False
        Me.webInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webInfo.IsWebBrowserContextMenuEnabled = False
        Me.webInfo.Location = New System.Drawing.Point(0, 0)
        Me.webInfo.MinimumSize = New System.Drawing.Size(100, 100)
        Me.webInfo.Name = "webInfo"
        Me.webInfo.ScrollBarsEnabled = False
        Me.webInfo.Size = New System.Drawing.Size(354, 301)
        Me.webInfo.TabIndex = 9
        Me.webInfo.Visible = False
        '
        'autoResizeTimer
        '
        Me.autoResizeTimer.Interval = 20
        '
        'btnQuickView
        '
        Me.btnQuickView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnQuickView.Enabled = False
        Me.btnQuickView.Location = New System.Drawing.Point(12, 422)
        Me.btnQuickView.Name = "btnQuickView"
        Me.btnQuickView.Size = New System.Drawing.Size(156, 22)
        Me.btnQuickView.TabIndex = 10
        Me.btnQuickView.Text = "Expand EXdIF data"
        Me.btnQuickView.UseVisualStyleBackColor = True
        '
        'animationTimer
        '
        Me.animationTimer.Enabled = True
        Me.animationTimer.Interval = 5000
        '
        'btnGallery
        '
        Me.btnGallery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGallery.Enabled = False
        Me.btnGallery.Location = New System.Drawing.Point(12, 399)
        Me.btnGallery.Name = "btnGallery"
        Me.btnGallery.Size = New System.Drawing.Size(156, 22)
        Me.btnGallery.TabIndex = 26
        Me.btnGallery.Text = "Setting value to False location u.state will be slower but safe"
        Me.btnGallery.UseVisualStyleBackColor = True
        '
        'btnGalleryClose
        '
        Me.btnGalleryClose.Interval = 300
        '
        'WorkerBar
        '
        Me.WorkerBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WorkerBar.Location = New System.Drawing.Point(613, 477)
        Me.WorkerBar.Name = "WorkerBar"
        Me.WorkerBar.Size = New System.Drawing.Size(351, 13)
        Me.WorkerBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.WorkerBar.TabIndex = 27
        Me.WorkerBar.UseWaitCursor = True
        Me.WorkerBar.Visible = False
        '
        'lblImageLocation
        '
        Me.lblImageLocation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblImageLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblImageLocation.Location = New System.Drawing.Point(718, 458)
        Me.lblImageLocation.Name = "lblImageLocation"
        Me.lblImageLocation.Size = New System.Drawing.Size(245, 16)
        Me.lblImageLocation.TabIndex = 28
        Me.lblImageLocation.Text = "guess now"
        Me.lblImageLocation.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.lblImageLocation.Visible = False
        '
        'btnFullscreen
        '
        Me.btnFullscreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFullscreen.Enabled = False
        Me.btnFullscreen.Location = New System.Drawing.Point(12, 376)
        Me.btnFullscreen.Name = "btnFullscreen"
        Me.btnFullscreen.Size = New System.Drawing.Size(156, 22)
        Me.btnFullscreen.TabIndex = 29
        Me.btnFullscreen.Text = "file path location  "
        Me.btnFullscreen.UseVisualStyleBackColor = True
        '
        'aGPStimZone
        '
        Me.aGPStimZone.AllowMerge = False
        Me.aGPStimZone.CanOverflow = False
        Me.aGPStimZone.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.aGPStimZone.ImageScalingSize = New System.Drawing.Size(48, 32)
        Me.aGPStimZone.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOpenImage, Me.btnSavePicture, Me.btnCopyToClipboard, Me.btnShowGallery, Me.m_LaunchBrowser})
        Me.aGPStimZone.Location = New System.Drawing.Point(0, 24)
        Me.aGPStimZone.Name = "aGPStimZone"
        Me.aGPStimZone.Size = New System.Drawing.Size(972, 39)
        Me.aGPStimZone.TabIndex = 30
        '
        'btnOpenImage
        '
        Me.btnOpenImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenImage.Image = CType(My.Resources.open_and_load_24(), System.Drawing.Image)
        Me.btnOpenImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenImage.Name = "btnOpenImage"
        Me.btnOpenImage.Size = New System.Drawing.Size(52, 36)
        Me.btnOpenImage.Text = "Browse"
        Me.btnOpenImage.ToolTipText = "Browse picture image and sort them chonology by date"
        '
        'btnSavePicture
        '
        Me.btnSavePicture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSavePicture.Image = CType(My.Resources.Save_24(), System.Drawing.Image)
        Me.btnSavePicture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSavePicture.Name = "btnSavePicture"
        Me.btnSavePicture.Size = New System.Drawing.Size(52, 36)
        Me.btnSavePicture.Text = "Save"
        Me.btnSavePicture.ToolTipText = "Save this picture image  modified by filters and effects"
        '
        'btnCopyToClipboard
        '
        Me.btnCopyToClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyToClipboard.Image = CType(My.Resources.folder_view_24_2(), System.Drawing.Image)
        Me.btnCopyToClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyToClipboard.Name = "btnCopyToClipboard"
        Me.btnCopyToClipboard.Size = New System.Drawing.Size(52, 36)
        Me.btnCopyToClipboard.Text = "Info"
        Me.btnCopyToClipboard.ToolTipText = "Show in full screen the original picture image selected"
        '
        'btnShowGallery
        '
        Me.btnShowGallery.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowGallery.Enabled = False
        Me.btnShowGallery.Image = CType(My.Resources.edit_24(), System.Drawing.Image)
        Me.btnShowGallery.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowGallery.Name = "btnShowGallery"
        Me.btnShowGallery.Size = New System.Drawing.Size(52, 36)
        Me.btnShowGallery.Text = "Edit"
        Me.btnShowGallery.ToolTipText = "Information about Camera settings during the photo shot"
        '
        'm_LaunchBrowser
        '
        Me.m_LaunchBrowser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_LaunchBrowser.Enabled = False
        Me.m_LaunchBrowser.Image = CType(My.Resources.launch_browser_24(), System.Drawing.Image)
        Me.m_LaunchBrowser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_LaunchBrowser.Name = "m_LaunchBrowser"
        Me.m_LaunchBrowser.Size = New System.Drawing.Size(52, 36)
        Me.m_LaunchBrowser.Text = "Browser"
        Me.m_LaunchBrowser.ToolTipText = "Open in web browser"
        '
        'lblEXIFdetail
        '
        Me.lblEXIFdetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEXIFdetail.BackColor = System.Drawing.Color.White
        Me.lblEXIFdetail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEXIFdetail.Location = New System.Drawing.Point(622, 390)
        Me.lblEXIFdetail.Name = "lblEXIFdetail"
        Me.lblEXIFdetail.Size = New System.Drawing.Size(68, 18)
        Me.lblEXIFdetail.TabIndex = 31
        Me.lblEXIFdetail.Visible = False
        '
        'lblSaveFileName
        '
        Me.lblSaveFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSaveFileName.BackColor = System.Drawing.Color.Lime
        Me.lblSaveFileName.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaveFileName.Location = New System.Drawing.Point(915, 386)
        Me.lblSaveFileName.Name = "lblSaveFileName"
        Me.lblSaveFileName.Size = New System.Drawing.Size(45, 22)
        Me.lblSaveFileName.TabIndex = 32
        Me.lblSaveFileName.Text = "Save!"
        Me.lblSaveFileName.UseVisualStyleBackColor = False
        Me.lblSaveFileName.Visible = False
        '
        'tbSaveFile
        '
        Me.tbSaveFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSaveFile.Location = New System.Drawing.Point(768, 388)
        Me.tbSaveFile.Name = "tbSaveFile"
        Me.tbSaveFile.Size = New System.Drawing.Size(143, 20)
        Me.tbSaveFile.TabIndex = 33
        Me.tbSaveFile.Visible = False
        '
        'btnSaveFileCancel
        '
        Me.btnSaveFileCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveFileCancel.AutoSize = True
        Me.btnSaveFileCancel.Location = New System.Drawing.Point(727, 391)
        Me.btnSaveFileCancel.Name = "btnSaveFileCancel"
        Me.btnSaveFileCancel.Size = New System.Drawing.Size(41, 13)
        Me.btnSaveFileCancel.TabIndex = 34
        Me.btnSaveFileCancel.Text = "Cancel"
        Me.btnSaveFileCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveFileCancel.Visible = False
        '
        'saveForm
        '
        Me.saveForm.DefaultExt = ".jpg"
        Me.saveForm.Filter = "image files|*.jpg;*.jpeg;*.jfif;*.bmp;*.tiff;*.tif"
        Me.saveForm.Title = "June2010 coming soon - Save modified above image"
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(972, 497)
        Me.Controls.Add(Me.lblEXIFdetail)
        Me.Controls.Add(Me.tbSaveFile)
        Me.Controls.Add(Me.lblSaveFileName)
        Me.Controls.Add(Me.btnSaveFileCancel)
        Me.Controls.Add(Me.aGPStimZone)
        Me.Controls.Add(Me.btnFullscreen)
        Me.Controls.Add(Me.WorkerBar)
        Me.Controls.Add(Me.lblImageLocation)
        Me.Controls.Add(Me.btnGallery)
        Me.Controls.Add(Me.btnQuickView)
        Me.Controls.Add(Me.ViewSplitContainer_)
        Me.Controls.Add(Me.exifTags)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btn_WelcomeHideShow)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.MainMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "frmMain"
        Me.Text = "GTrek IV - Track your Travels, Bicycle & Explore your Dreams !"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        CType(Me.exifTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cm_EXIFdata.ResumeLayout(False)
        Me.ViewSplitContainer_.Panel1.ResumeLayout(False)
        Me.ViewSplitContainer_.Panel2.ResumeLayout(False)
        Me.ViewSplitContainer_.Panel2.PerformLayout()
        Me.ViewSplitContainer_.ResumeLayout(False)
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HT_Image, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.autoZoomBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.aGPStimZone.ResumeLayout(False)
        Me.aGPStimZone.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
