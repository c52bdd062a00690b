Public Class frmHelp

    'private variables
    Private _Version As Version

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'set references
        With My.Application.Info.Version
            ' MinorRevision is the low 16 bits of Revision, so a revision of 65539 would show as
            ' 3.
            lblVersion.Text = String.Format("v{0}.{1}.{2}.{3}", .Major, .Minor, .Build, .MinorRevision)
        End With

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Hides rather than closes, so this form instance can be shown again.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLocation.Click
        MessageBox.Show("Current application folder:" & vbCrLf & Application.StartupPath, "Location...", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub LogoPictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogoPictureBox.Click
        'open the website in browser
        Dim browserProcess As New Process 'launch in web browser
        browserProcess.StartInfo.FileName = "http://www.vendor.example"
        ' Must stay True so the URL opens in the default browser rather than being run as a
        ' program.
        browserProcess.StartInfo.UseShellExecute = True
        browserProcess.StartInfo.RedirectStandardOutput = False
        browserProcess.StartInfo.RedirectStandardError = False
        browserProcess.StartInfo.CreateNoWindow = False
        browserProcess.Start()
        ' Close releases only the process handle; the browser keeps running.
        browserProcess.Close()

    End Sub
End Class
