<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimerSettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label With {.Text = "Computer time:", .Location = New System.Drawing.Point(12, 12), .AutoSize = True}
        Me.lblST = New System.Windows.Forms.Label With {.Location = New System.Drawing.Point(110, 12), .AutoSize = True}
        Me.Label2 = New System.Windows.Forms.Label With {.Text = "Camera time:", .Location = New System.Drawing.Point(12, 34), .AutoSize = True}
        Me.lblCT = New System.Windows.Forms.Label With {.Location = New System.Drawing.Point(110, 34), .AutoSize = True}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox With {.Text = "Camera clock offset", .Location = New System.Drawing.Point(12, 60), .Size = New System.Drawing.Size(300, 80)}
        Me.nudDays = New System.Windows.Forms.NumericUpDown With {.Minimum = -999, .Maximum = 999, .Location = New System.Drawing.Point(10, 22), .Width = 60}
        Me.nudHours = New System.Windows.Forms.NumericUpDown With {.Minimum = -23, .Maximum = 23, .Location = New System.Drawing.Point(80, 22), .Width = 60}
        Me.nudMins = New System.Windows.Forms.NumericUpDown With {.Minimum = -59, .Maximum = 59, .Location = New System.Drawing.Point(150, 22), .Width = 60}
        Me.nudSecs = New System.Windows.Forms.NumericUpDown With {.Minimum = -59, .Maximum = 59, .Location = New System.Drawing.Point(220, 22), .Width = 60}
        Me.Label6 = New System.Windows.Forms.Label With {.Text = "days", .Location = New System.Drawing.Point(10, 50), .AutoSize = True}
        Me.Label5 = New System.Windows.Forms.Label With {.Text = "hours", .Location = New System.Drawing.Point(80, 50), .AutoSize = True}
        Me.Label4 = New System.Windows.Forms.Label With {.Text = "minutes", .Location = New System.Drawing.Point(150, 50), .AutoSize = True}
        Me.Label3 = New System.Windows.Forms.Label With {.Text = "seconds", .Location = New System.Drawing.Point(220, 50), .AutoSize = True}
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.nudDays, Me.nudHours, Me.nudMins, Me.nudSecs, Me.Label6, Me.Label5, Me.Label4, Me.Label3})
        Me.Label7 = New System.Windows.Forms.Label With {.Text = "Positive: the camera clock is ahead.", .Location = New System.Drawing.Point(12, 146), .AutoSize = True}
        Me.Label8 = New System.Windows.Forms.Label With {.Text = "Negative: the camera clock is behind.", .Location = New System.Drawing.Point(12, 164), .AutoSize = True}
        Me.cmdOK = New System.Windows.Forms.Button With {.Text = "OK", .Location = New System.Drawing.Point(12, 190)}
        Me.cmdCancel = New System.Windows.Forms.Button With {.Text = "Cancel", .Location = New System.Drawing.Point(237, 190), .DialogResult = System.Windows.Forms.DialogResult.Cancel}
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components) With {.Interval = 1000}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.lblST, Me.Label2, Me.lblCT, Me.GroupBox2, Me.Label7, Me.Label8, Me.cmdOK, Me.cmdCancel})
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ClientSize = New System.Drawing.Size(324, 226)
        Me.Name = "TimerSettingsForm"
        Me.Text = "Camera time"
    End Sub

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents nudDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nudSecs As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudMins As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nudHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblCT As System.Windows.Forms.Label
    Friend WithEvents lblST As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
