Friend Module OutputState

    ''' <summary>One point of a track, as LoadTrackFile and SaveTrackFile read and write it.</summary>
    Friend Structure TrackPoint
        Friend qt As Date           ' time
        Friend qu As Double         ' latitude
        Friend qv As Double         ' longitude
        Friend qw As Short          ' speed
        Friend qx As Short          ' hemisphere flag
        Friend qy As Short          ' flags
        Friend qz As Single         ' altitude
        Friend ra As Single         ' depth
        Friend rb As Integer        ' temperature
        Friend rc As Short
        Friend rd As String         ' video
        Friend re As String         ' audio
        Friend rf As Short          ' type
        Friend rg As Color          ' colour
        Friend rh As Short          ' extfile mask
        Friend ri As Double
        Friend rj As Double         ' distance along the track
        Friend rk As Double
        Friend rl As Double
        Friend rm As Double
    End Structure

    Friend kr As String = String.Empty      ' log text
    Friend ks As Byte() = New Byte() {}     ' telegram buffer

End Module
