' Stand-in for the program's hidden string table: the code names its strings by number and the
' table's data is not in this repository. This stand-in decodes nothing; it answers the same
' placeholder, "#" and the number, for the same number from all three members.
Friend NotInheritable Class ResourceStrings
    Friend Shared Function kf(ByVal number As Integer) As String
        Return "#" & number
    End Function

    Friend Shared Function GetText(ByVal number As Integer) As String
        Return kf(number)
    End Function

    Friend Shared Function GetString(ByVal number As Integer) As String
        Return kf(number)
    End Function
End Class
