''' <summary>
''' Declares the record for one track point and two module-level fields that any code in the project
''' can reach. LogText and TelegramBuffer start as an empty string and a zero-length array rather
''' than Nothing.
''' </summary>
Friend Module OutputState

    ''' <summary>One point of a track, as LoadTrackFile and SaveTrackFile read and write it.</summary>
    Friend Structure TrackPoint
        Friend Time As Date
        Friend Latitude As Double
        Friend Longitude As Double
        Friend Speed As Short
        Friend Hemisphere As Short
        Friend Flags As Short
        Friend Altitude As Single
        Friend Depth As Single
        Friend Temperature As Integer
        Friend rc As Short
        Friend Video As String
        Friend Audio As String
        Friend PointType As Short
        Friend Color As Color
        Friend ExtFileMask As Short
        Friend ri As Double
        Friend Distance As Double   ' along the track
        Friend rk As Double
        Friend rl As Double
        Friend rm As Double
    End Structure

    Friend LogText As String = String.Empty
    Friend TelegramBuffer As Byte() = New Byte() {}

End Module
