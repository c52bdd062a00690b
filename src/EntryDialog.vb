''' <summary>
''' Asks for a track file; OK loads its points into the track handed in, through LoadTrackFile.
''' </summary>
Public Class EntryDialog
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' This stays empty until a load succeeds; it then holds the chosen file's name without folder
    ''' or extension, so "ride.gpx" gives "ride".
    ''' </summary>
    Friend EntryName As String = String.Empty
    Private mTrack As MainWindow

    Friend txtFile As New TextBox With {.Location = New Point(12, 12), .Width = 300}
    Private WithEvents cmdBrowse As New Button With {.Text = "...", .Location = New Point(318, 10), .Width = 30}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(12, 44)}
    ''' <summary>
    ''' Only Cancel carries a DialogResult, so it closes the form by itself, while OK closes it only
    ''' when cmdOK_Click sets one.
    ''' </summary>
    Private cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(273, 44), .DialogResult = DialogResult.Cancel}
    Private dlgOpen As New OpenFileDialog

    Friend Sub New(ByVal track As MainWindow)
        mTrack = track
        Controls.AddRange(New Control() {txtFile, cmdBrowse, cmdOK, cmdCancel})
        ' Enter presses OK and Escape presses Cancel.
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(360, 80)
        Text = "Add a route"
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlgOpen.FileName
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' A False result leaves DialogResult unset, so the dialog stays open with the same path
        ' and EntryName unchanged.
        If TrackFormatHelpers.LoadTrackFile(txtFile.Text, mTrack) Then
            EntryName = IO.Path.GetFileNameWithoutExtension(txtFile.Text)
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
