<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelp))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.HelpToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CreditLabel = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.cmdLocation = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LogoPictureBox.Image = Global.EXIFviewer.My.Resources.Resources.norvivio_logo
        Me.LogoPictureBox.InitialImage = Nothing
        Me.LogoPictureBox.Location = New System.Drawing.Point(15, 12)
        Me.LogoPictureBox.Name = "pbLogo"
        Me.LogoPictureBox.Padding = New System.Windows.Forms.Padding(3)
        Me.LogoPictureBox.Size = New System.Drawing.Size(234, 175)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LogoPictureBox.TabIndex = 8
        Me.LogoPictureBox.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(15, 190)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(234, 25)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "EXIF Date Set"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CreditLabel
        '
        Me.CreditLabel.Location = New System.Drawing.Point(1, 307)
        Me.CreditLabel.Name = "Label3"
        Me.CreditLabel.Size = New System.Drawing.Size(167, 15)
        Me.CreditLabel.TabIndex = 3
        Me.CreditLabel.Text = "Version"
        Me.CreditLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HelpToolTip.SetToolTip(Me.CreditLabel, "Double-click to enable the sound fx.")
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(174, 307)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(75, 15)
        Me.lblVersion.TabIndex = 4
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HelpToolTip.SetToolTip(Me.lblVersion, "Double-click to enable the sound fx.")
        '
        'cmdLocation
        '
        Me.cmdLocation.Location = New System.Drawing.Point(141, 332)
        Me.cmdLocation.Name = "cmdLocation"
        Me.cmdLocation.Size = New System.Drawing.Size(108, 24)
        Me.cmdLocation.TabIndex = 1
        Me.cmdLocation.Text = "Location..."
        Me.HelpToolTip.SetToolTip(Me.cmdLocation, "Open the current application folder.")
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(5, 223)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(255, 38)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "To support his many external devices, Sam leaves out the EXIF properties from hi" & _
            "s JPG, JPEG and TIF files. Need to date them? Just use EXIF Date Set! "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 267)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(237, 27)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Built in C with Visual Studio 2005 .Net for all the masters."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(15, 332)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Kewl!"
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(265, 367)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdLocation)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.CreditLabel)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHelp"
        Me.Text = "EXIF Date Set - Revision History"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents HelpToolTip As System.Windows.Forms.ToolTip
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CreditLabel As System.Windows.Forms.Label
    Private WithEvents lblVersion As System.Windows.Forms.Label
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdLocation As System.Windows.Forms.Button
End Class
