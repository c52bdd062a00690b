Public Class frmGEManualHelp
    ' Habilita o no la ayuda en forma manual al iniciar GT
    Private Sub frmGEManualHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing setting defaults to -1, so the help shows; any nonzero value reads as checked.
        cbShowMe.Checked = CBool(RegistryHelper.ReadIntSetting(ResourceStrings.kf(1106045077), -1))
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' VB stores True as -1 and False as 0.
        RegistryHelper.WriteIntSetting(ResourceStrings.kf(1106045077), CInt(cbShowMe.Checked))
        Me.Close()
    End Sub

End Class
