''' <summary>
''' Closes on Exit, or on Download opens a target taken from the resource strings through the shell,
''' closing only if that launch succeeds and otherwise reporting the error.
''' </summary>
Public Class frmGEshow

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        Dim myStart As New System.Diagnostics.ProcessStartInfo(ResourceStrings.kf(1106045365))
        Try
            myStart.WindowStyle = ProcessWindowStyle.Normal
            ' Shell execution lets the operating system choose how to open the target, so it need
            ' not be an executable.
            myStart.UseShellExecute = True
            System.Diagnostics.Process.Start(myStart)
            Me.Close()
        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

End Class
