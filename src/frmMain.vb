' A Windows Forms main window declared as a partial class, so its designer-generated half sits
' beside the shown members in one class. The WithEvents fields hold the menus, grid, picture
' boxes, scroll bars, timers and dialog, and any Handles clause on them attaches when a control is
' assigned. The remaining fields keep viewer state such as temp folder paths, bitmaps, zoom,
' slideshow, fade and tagging settings. The constructor calls InitializeComponent to create the
' controls, and Dispose releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is Nothing until InitializeComponent assigns it, and assigning a
    ''' different instance to a WithEvents field moves its Handles-bound handlers to the new object.
    ''' </summary>
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btn_WelcomeHideShow As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents db_Welcome As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents m_Files As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_ViewDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_FullScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exifTags As System.Windows.Forms.DataGridView
    Friend WithEvents webInfo As System.Windows.Forms.WebBrowser
    Friend WithEvents HT_Image As System.Windows.Forms.PictureBox
    Friend WithEvents autoZoomBar As System.Windows.Forms.TrackBar
    Friend WithEvents lblDefaultImage As System.Windows.Forms.Label
    Friend WithEvents VScrollBar2 As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' Shadows is needed because Visual Basic ignores case, so hScroll would otherwise clash with
    ''' the HScroll member the form inherits from ScrollableControl.
    ''' </summary>
    Friend Shadows WithEvents hScroll As System.Windows.Forms.HScrollBar
    Friend WithEvents ViewSplitContainer_ As System.Windows.Forms.SplitContainer
    Friend WithEvents m_ExifCategory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifCameraGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_camera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifImageTIFF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifInteroperability As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifSubIFD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifMetadata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifMakerNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ExifSections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_DefaultExpanded As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ViewWordWrap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ScripAutoUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ClearList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_ViewNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewColumn_ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NewColumn2_ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cm_EXIFdata As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmItemCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_Options As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFullscreen As System.Windows.Forms.Button
    Friend WithEvents showHatTimer As System.Windows.Forms.Timer
    Friend WithEvents m_HelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents animationTimer As System.Windows.Forms.Timer
    Friend WithEvents m_HelpHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents hpGTrek As System.Windows.Forms.HelpProvider
    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents autoResizeTimer As System.Windows.Forms.Timer
    Friend WithEvents btnGallery As System.Windows.Forms.Button
    Friend WithEvents m_HelpForum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_ExportXML1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_SaveForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbSaveFile As System.Windows.Forms.TextBox
    Friend WithEvents m_ExportXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_XmlSaveModified As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_PlainCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_XmlCopySelected As System.Windows.Forms.ToolStripMenuItem

#Region "Variables and Properties"

    Friend _extraStrings As String()
    ''' <summary>
    ''' Built once per form instance from the user's Temp special directory, a backslash and a
    ''' resource string. Field initializers run before the rest of the constructor body, so the path
    ''' is ready before InitializeComponent runs.
    ''' </summary>
    Private _tempFilePath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & My.Resources.tempPicturesFolder
    Private _secondTempFilePath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & My.Resources.ExifViewerTemp
    Private _selectedPath As String
    Private _mapBitmap As Bitmap
    Private _overlayBitmap As Bitmap
    Private _isBusy As Boolean = False
    Private _mapOffsetX As Double
    Private _mapOffsetY As Double
    ''' <summary>
    ''' Short limits the zoom level to the range -32768 to 32767, and it starts at zero.
    ''' </summary>
    Friend _zoomLevel As Short = 0
    Private _currentIndex As Integer
    Private _selectedIndex As Integer = 0
    Public thisFrm As frmMain
    Friend _originalImage As Bitmap
    Friend _displayImage As Bitmap
    Private _frameRate As Integer = 30
    Private _isSlideShowRunning As Boolean = False
    Friend _isReady As Boolean = True
    ''' <summary>
    ''' A Visual Basic Collection, so its items are indexed from 1, not 0.
    ''' </summary>
    Private _slideShowImages As New Collection
    Private _isTaggingEnabled As Boolean = False
    Private _isDragging As Boolean = False
    ''' <summary>
    ''' Together with _matchToleranceSeconds these start at a zero-second offset and a 60-second
    ''' window.
    ''' </summary>
    Private _timeOffsetSeconds As Integer = 0
    Private _matchToleranceSeconds As Integer = 60
    Private _thumbnailSize As Integer = 240
    Private _archiveState As ArchiveState = ArchiveState.None
    ''' <summary>
    ''' The MainWindow object is created with a Nothing argument whenever a frmMain is constructed.
    ''' Because the field is WithEvents, Handles clauses on _analyser take effect from that moment.
    ''' </summary>
    Friend WithEvents _analyser As MainWindow = New MainWindow(Nothing)
    Private _extensions As String() = {"landscape", "city", "photo", "asia", "trip", "samsung", "CDMA", "mobile", "sedona", "arizona"}
    Private _markerCount As Integer
    Private _selectedRow As Integer
    Private _isInitialized As Boolean = True
    Private _frameCounter As Integer
    ''' <summary>
    ''' Nineteen strictly ascending values starting at zero, so valid indexes run from 0 to 18.
    ''' </summary>
    Private _cumulativeSteps As Integer() = {0, 1641, 2937, 3939, 4812, 5574, 6303, 6959, 7590, 8207, 8849, 9479, 10139, 10843, 11620, 12651, 13746, 14759, 16404}
    ''' <summary>
    ''' Starting at 0.5, ten steps of _fadeStep (0.05) separate this level from either 0 or 1.
    ''' </summary>
    Private _fadeLevel As Single = 0.5F
    Private _fadeStep As Single = 0.05F
    Private _tagList As New Collection
    Private _overlayColor As Color

#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because every control field stays Nothing until it does.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only on the explicit disposing path, not during
            ' finalization. The Nothing check covers a form that never created a container.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' The base Form dispose runs last, after the owned components, so the form's own
            ' handle and controls are torn down after them.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
