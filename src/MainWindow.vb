' Keeps per-window state as Friend fields: file, map, track, image and display settings that other
' code reads and sets. The constructor copies DefaultFolder, DefaultDpi and the two paths from an
' optional source window and falls back to AppState defaults for any that are still empty. It then
' registers the window in AppState.OpenWindows under a time-based key. Recalculate turns loaded
' track points into the match set and its bounds. ViewState groups pointer and selection state,
' one instance per window.
Partial Public NotInheritable Class MainWindow
    Private mEventHandler As EventHandler
    Private mIsClosing As Boolean = False
    Friend FileCount As Integer
    Friend FileIndex As Integer
    Friend FileName As String = String.Empty
    Friend IsDirty As Boolean = False
    Friend ZoomLevel As Short
    Friend Latitude As Double
    Friend Longitude As Double
    Friend Altitude As Double
    Friend SessionKey As String
    ''' <summary>
    ''' Shadows hides the inherited member of the same name, so code that holds this form as a Form
    ''' gets the inherited member rather than this field; the same holds for Opacity, Margin and
    ''' Padding.
    ''' </summary>
    Friend Shadows Scale As Single = 1
    Friend MaxLongitude As Double
    Friend OffsetX As Double
    Friend OffsetY As Double
    Friend ThumbWidth As Integer
    Friend ThumbHeight As Integer
    Private mStatusText As String
    Private mLastIndex As Integer
    Private mFirstShow As Boolean = True
    Friend DisplayMode As Short = 1
    Friend ViewMode As ViewType = ViewType.Normal
    Friend StartTime As Date
    Friend EndTime As Date
    Friend PrimaryBitmap As Bitmap
    Friend ThumbnailBitmap As Bitmap
    Friend OverlayBitmap As Bitmap
    Friend ShowGrid As Boolean = False
    Friend ShowLabels As Boolean = False
    Friend ShowTrack As Boolean = False
    Friend ShowMarkers As Boolean = False
    Friend ShowLegend As Boolean = False
    Friend ShowCompass As Boolean = False
    Private mMode As Short
    Private mZoomFactor As Single
    Private mDragX As Integer
    Private mDragY As Integer
    Friend ColumnCount As Short = 1
    Friend Quality As Short = 50
    Friend Threshold As Short = 50
    Private mSymbol As MapTypes.MarkerSymbol
    Friend SelectedIndex As Short = -1
    Friend HoverIndex As Short = -1
    Friend IsEditing As Boolean = False
    Friend PageSize As Short = 1
    Friend Entries As New Collection
    Friend DefaultTitle As String = ""
    Friend Shadows Opacity As Single = 0
    Friend RowCount As Short
    ''' <summary>
    ''' Brackets let the keyword Step serve as a field name.
    ''' </summary>
    Friend [Step] As Short = 1
    Friend Passes As Short = 1
    Friend Tilt As Double
    Friend Heading As Double
    Friend MinLatitude As Double
    Friend MaxLatitude As Double
    Friend MinLongitude As Double
    Friend Brightness As Single
    Friend Contrast As Single
    Friend Saturation As Single
    Friend Gamma As Single
    Friend Sharpness As Single
    Friend Distance As Double
    Friend Elevation As Double
    Friend Duration As Double
    Friend Bands As Short
    Friend ScaleX As Single
    Friend ScaleY As Single
    Friend RotationX As Single
    Friend RotationY As Single
    Friend Shadows Margin As Single
    Friend Shadows Padding As Single
    Friend Spacing As Single
    Friend ElapsedTime As TimeSpan
    Friend TotalTime As TimeSpan
    Friend SlideDelay As TimeSpan
    Friend Timeout As TimeSpan
    Friend PhotoCount As Integer
    Friend PageIndex As Integer
    Friend SourcePath As String = String.Empty
    Friend TargetPath As String = String.Empty
    Friend LastModified As Date = Now
    Friend Caption As String = String.Empty
    Friend DefaultFolder As String = String.Empty
    Friend DefaultDpi As Integer
    Friend Points() As OutputState.TrackPoint
    Friend PointCount As Integer
    Friend TimeZoneMinutes As Short = 0
    Friend MatchCount As Integer
    Friend MatchPoints() As OutputState.TrackPoint
    Friend ActiveIndex As Integer = -1
    Friend CenterPoint As New MapTypes.MapPoint(0, 0)
    Friend IsReady As Boolean = True
    Friend ByteCount As Long
    ''' <summary>
    ''' Each window gets its own ViewState, built by the ViewState constructor.
    ''' </summary>
    Friend State As New ViewState
    Friend Viewport As MapTypes.ViewportInfo
    Private mRender As MapTypes.RenderSettings
    Private mPrint As MapTypes.PrintSettings

    ''' <summary>
    ''' source is ByRef but only read here. An exception anywhere in the setup is shown through
    ''' RegistryHelper.ShowError, with the form's Name as the setting. The constructor then returns
    ''' normally, so the window can exist without being registered.
    ''' </summary>
    Public Sub New(ByRef source As MainWindow)
        InitializeComponent()
        Try
            mSymbol = MapTypes.MarkerSymbol.Standard
            Dim index As Short = 1
            SessionKey = Format(Now, "")
            ' The key starts from the current time formatted as a string. If it is taken, suffixes
            ' 1, 2, 3 and so on are tried, so when the base key and suffix 1 are both in use the
            ' key ends with 2.
            If AppState.OpenWindows.Contains(SessionKey) Then
                Do While AppState.OpenWindows.Contains(SessionKey & "" & CStr(index))
                    index += 1S
                Loop
                SessionKey = SessionKey & "" & CStr(index)
            End If
            If source IsNot Nothing Then
                DefaultFolder = source.DefaultFolder
                DefaultDpi = source.DefaultDpi
                SourcePath = source.SourcePath
                TargetPath = source.TargetPath
            End If
            If DefaultFolder = String.Empty Then
                DefaultFolder = AppState.DefaultWorkFolder
            End If
            ' Falls back only when DefaultDpi is still 0 after copying, so a source with a nonzero
            ' value wins.
            If DefaultDpi = 0 Then
                DefaultDpi = AppState.DefaultWidth
            End If
            ' Collection.Add throws on an existing key, which the suffix search above prevents for
            ' keys made by this constructor.
            AppState.OpenWindows.Add(Me, SessionKey)
        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Derives from the loaded points (Points, PointCount) what the readers use: the points to
    ''' match (MatchPoints, MatchCount) and the latitude and longitude bounds.
    ''' </summary>
    Friend Sub Recalculate(ByVal track As MainWindow)
        ' Works on the window passed in rather than Me. MatchPoints gets the same array as Points,
        ' not a copy, so an element changed through either field shows through the other.
        With track
            .MatchPoints = .Points
            .MatchCount = .PointCount
            ' With no points, the four bounds keep whatever values they already had.
            If .MatchCount = 0 Then Exit Sub
            ' Point 0 seeds all four bounds, so the loop starts at 1; latitudes 10, -5 and 3 give
            ' MinLatitude -5 and MaxLatitude 10. Points must hold at least PointCount elements.
            .MinLatitude = .Points(0).Latitude : .MaxLatitude = .Points(0).Latitude
            .MinLongitude = .Points(0).Longitude : .MaxLongitude = .Points(0).Longitude
            For i As Integer = 1 To .MatchCount - 1
                .MinLatitude = Math.Min(.MinLatitude, .Points(i).Latitude)
                .MaxLatitude = Math.Max(.MaxLatitude, .Points(i).Latitude)
                .MinLongitude = Math.Min(.MinLongitude, .Points(i).Longitude)
                .MaxLongitude = Math.Max(.MaxLongitude, .Points(i).Longitude)
            Next
        End With
    End Sub

    ''' <summary>
    ''' The constructor gives every field a starting value, with both indices at -1 and Tolerance at
    ''' 10.
    ''' </summary>
    Friend NotInheritable Class ViewState
        Friend HotIndex As Integer
        Friend LastIndex As Integer
        Friend Tolerance As Single
        Friend IsDragging As Boolean
        Friend IsZoomed As Boolean
        Friend StartPoint As MapTypes.MapPoint
        Friend EndPoint As MapTypes.MapPoint
        Friend AnchorPoint As MapTypes.MapPoint
        Friend CursorPoint As MapTypes.MapPoint
        Friend GridX As Integer
        Friend GridY As Integer

        Friend Sub New()
            HotIndex = -1
            LastIndex = -1
            IsDragging = False
            IsZoomed = False
            Tolerance = 10
            StartPoint = New MapTypes.MapPoint()
            EndPoint = New MapTypes.MapPoint()
            AnchorPoint = New MapTypes.MapPoint()
            CursorPoint = New MapTypes.MapPoint()
            GridX = 0
            GridY = 0
        End Sub
    End Class
End Class
