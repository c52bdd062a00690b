''' <summary>
''' Edits three settings in a modal dialog. The caller fills FrameRate, SlideShowRunning and Ready,
''' the Load handler copies them into the controls, and the OK click copies the controls back and
''' clears Cancelled. Cancel leaves all three fields as they were and leaves Cancelled True.
''' FrameRate must lie between 1 and 100 before the dialog loads, because NumericUpDown throws when
''' Value is set outside its Minimum and Maximum.
''' </summary>
Public Class frmOptions
    Inherits System.Windows.Forms.Form
    Friend FrameRate As Integer
    Friend SlideShowRunning As Boolean
    Friend Ready As Boolean
    ' Stays True unless OK closes the dialog.
    Friend Cancelled As Boolean = True

    Friend nudFrameRate As New NumericUpDown With {.Location = New Point(150, 12), .Width = 60, .Minimum = 1, .Maximum = 100}
    Private chkSlideShow As New CheckBox With {.Text = "Slide show running", .Location = New Point(12, 44), .AutoSize = True}
    Friend chkReady As New CheckBox With {.Text = "Fade in the preview", .Location = New Point(12, 70), .AutoSize = True}
    ''' <summary>
    ''' WithEvents lets cmdOK_Click handle Click. The button's DialogResult ends the modal dialog
    ''' once the click has been handled, so the values are stored before the dialog returns OK.
    ''' </summary>
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(12, 104), .DialogResult = DialogResult.OK}
    Friend cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(135, 104), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Controls.AddRange(New Control() {New Label With {.Text = "Frames per second", .Location = New Point(12, 14), .AutoSize = True}, nudFrameRate, chkSlideShow, chkReady, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(222, 140)
        Text = "Options"
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        nudFrameRate.Value = FrameRate
        chkSlideShow.Checked = SlideShowRunning
        chkReady.Checked = Ready
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        FrameRate = CInt(nudFrameRate.Value)
        SlideShowRunning = chkSlideShow.Checked
        Ready = chkReady.Checked
        Cancelled = False
    End Sub
End Class
