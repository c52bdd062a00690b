Option Strict On
Option Explicit On

Partial Public NotInheritable Class TimerSettingsForm
    Friend ResultCode As Integer
    Friend SelectedOption As Short
    Private compact As Boolean

    Public Sub New(ByVal isCompact As Boolean)
        ' frmTime_Load runs before compact is set, so it always sees False.
        frmTime_Load()
        Me.compact = isCompact
    End Sub

    Private Sub frmTime_Load()
        InitializeComponent()
        Timer1.Enabled = True
    End Sub

    ' ResultCode, in seconds, is split into the fields; VB's \ and Mod keep its sign in each.
    Private Sub TimerSettingsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        nudDays.Value = ResultCode \ 86400
        nudHours.Value = (ResultCode Mod 86400) \ 3600
        nudMins.Value = (ResultCode Mod 3600) \ 60
        nudSecs.Value = ResultCode Mod 60
        Timer1_Tick(Me, EventArgs.Empty)
    End Sub

    Private Function OffsetSeconds() As Integer
        Return CInt(((FieldValue(nudDays) * 24 + FieldValue(nudHours)) * 60 + FieldValue(nudMins)) * 60 + FieldValue(nudSecs))
    End Function

    ' What the field shows, kept within its bounds: under Mono a typed number may stay in Text
    ' and never reach Value.
    Private Shared Function FieldValue(ByVal field As NumericUpDown) As Decimal
        Return Math.Max(field.Minimum, Math.Min(field.Maximum, CDec(Val(field.Text))))
    End Function

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        lblST.Text = Now.ToString()
        lblCT.Text = Now.AddSeconds(OffsetSeconds()).ToString()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ResultCode = OffsetSeconds()
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
