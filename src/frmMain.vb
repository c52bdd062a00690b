<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls. Replacing a control instance in code
    ''' moves its handlers to the new instance.
    ''' </summary>
    Friend WithEvents _dataLabel As System.Windows.Forms.Label
    Friend WithEvents _openButton As System.Windows.Forms.Button
    Friend WithEvents _exitButton As System.Windows.Forms.Button
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _menuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents _fileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fileOpenItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fileSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _settingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fileExitItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _pictureGrid As System.Windows.Forms.DataGridView
    Friend WithEvents _globeBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents _worldPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _zoomTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents _zoomLabel As System.Windows.Forms.Label
    Friend WithEvents _worldVScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents _worldHScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _splitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _viewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewOptionsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewStatusItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewGridItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewOverviewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewScaleItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewAtmosphereItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewMouseItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewNavigationItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewLayersItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewTerrainItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewBordersItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewRoadsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewBuildingsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _viewShowPathItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _pathColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _fileNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _pictureContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _removePictureItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _settingsOptionsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fileSlideShowItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _stopSlideShowButton As System.Windows.Forms.Button
    Friend WithEvents _slideShowTimer As System.Windows.Forms.Timer
    Friend WithEvents _helpAboutItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _registrationTimer As System.Windows.Forms.Timer
    Friend WithEvents _helpContentItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents _previewBox As System.Windows.Forms.PictureBox
    Friend WithEvents _displayFrameTimer As System.Windows.Forms.Timer
    Friend WithEvents _enableTaggingButton As System.Windows.Forms.Button
    Friend WithEvents _helpManualTagItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _importGbfItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _importGpxItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _searchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _fileExportItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exportGeFileItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exportGeViewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exportGeServerItem As System.Windows.Forms.ToolStripMenuItem

#Region "Variables and Properties"

    Friend _extraStrings As String()
    ''' <summary>
    ''' Both temp paths join the user's temp directory with a folder name taken from resources, so
    ''' changing that resource changes where files go.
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
    ''' Declared as Short, so any arithmetic assigned back to it must stay within -32768 to 32767.
    ''' </summary>
    Friend _zoomLevel As Short = 0
    Private _currentIndex As Integer
    Private _selectedIndex As Integer = 0
    Public thisFrm As frmMain
    Friend _originalImage As Bitmap
    Friend _displayImage As Bitmap
    ''' <summary>
    ''' At 30 frames per second, one frame lasts about 33 milliseconds.
    ''' </summary>
    Private _frameRate As Integer = 30
    Private _isSlideShowRunning As Boolean = False
    Friend _isReady As Boolean = True
    ''' <summary>
    ''' This is a Microsoft.VisualBasic.Collection, which indexes from 1, not 0. The same applies to
    ''' _tagList.
    ''' </summary>
    Private _slideShowImages As New Collection
    Private _isTaggingEnabled As Boolean = False
    Private _isDragging As Boolean = False
    ''' <summary>
    ''' Held in whole seconds. At 0, camera timestamps are used unchanged.
    ''' </summary>
    Private _timeOffsetSeconds As Integer = 0
    ''' <summary>
    ''' Also in whole seconds. The default of 60 allows one minute either way between a picture time
    ''' and a track time.
    ''' </summary>
    Private _matchToleranceSeconds As Integer = 60
    Private _thumbnailSize As Integer = 240
    Private _archiveState As ArchiveState = ArchiveState.None
    ''' <summary>
    ''' Created during field initialization with a Nothing argument, so it already exists when
    ''' InitializeComponent runs in the constructor. Because it is WithEvents, assigning a new
    ''' instance moves any Handles-bound handlers to that instance.
    ''' </summary>
    Friend WithEvents _analyser As MainWindow = New MainWindow(Nothing)
    Private _localizedTexts As String() = {"landscape", "city", "photo", "asia", "trip", "samsung", "CDMA", "mobile", "sedona", "arizona"}
    Private _markerCount As Integer
    Private _selectedRow As Integer
    Private _isInitialized As Boolean = True
    Private _frameCounter As Integer
    ''' <summary>
    ''' The entries rise from 0 with every gap positive. Keep them ascending if any are edited.
    ''' </summary>
    Private _cumulativeSteps As Integer() = {0, 1641, 2937, 3939, 4812, 5574, 6303, 6959, 7590, 8207, 8849, 9479, 10139, 10843, 11620, 12651, 13746, 14759, 16404}
    ''' <summary>
    ''' Starting at 0.5 and moving 0.05 per step, it takes 10 steps to reach 1.0 or 0.0.
    ''' </summary>
    Private _fadeLevel As Single = 0.5F
    Private _fadeStep As Single = 0.05F
    Private _tagList As New Collection

#End Region

    Private Declare Function AlphaBlend Lib "Msimg32.dll" (ByRef hdcDest As IntPtr, ByVal xDest As Integer, ByVal yDest As Integer, ByVal widthDest As Integer, ByVal heightDest As Integer, ByRef hdcSrc As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal widthSrc As Integer, ByVal heightSrc As Integer, ByRef blend As BlendFunction) As Boolean

    Private Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByVal destination As Integer, ByVal source As BlendFunction, ByVal length As Long)

    ''' <summary>
    ''' Field initializers such as the temp paths and the analyser run before this body, so they
    ''' cannot rely on any control. Code that reads controls must come after InitializeComponent.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, this is the finalizer path and managed objects must not be
            ' touched. _components stays Nothing when the designer added no components needing
            ' disposal.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is always released, even if disposing a component
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
