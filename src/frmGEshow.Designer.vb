<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGEshow
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdDownload = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'InfoLabel
        '
        Me.InfoLabel.AutoSize = True
        Me.InfoLabel.Location = New System.Drawing.Point(12, 20)
        Me.InfoLabel.Name = ResourceStrings.kf(1106043430)
        Me.InfoLabel.Size = New System.Drawing.Size(355, 26)
        Me.InfoLabel.TabIndex = 0
        Me.InfoLabel.Text = ResourceStrings.kf(1106045058)
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(247, 65)
        Me.cmdExit.Name = ResourceStrings.kf(1106044990)
        Me.cmdExit.Size = New System.Drawing.Size(120, 28)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = ResourceStrings.kf(1106044972)
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdDownload
        '
        Me.cmdDownload.Location = New System.Drawing.Point(15, 65)
        Me.cmdDownload.Name = ResourceStrings.kf(1106045403)
        Me.cmdDownload.Size = New System.Drawing.Size(120, 28)
        Me.cmdDownload.TabIndex = 0
        Me.cmdDownload.Text = ResourceStrings.kf(1106045429)
        Me.cmdDownload.UseVisualStyleBackColor = True
        '
        'frmGEshow
        '
        Me.AcceptButton = Me.cmdExit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(378, 107)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.InfoLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = ResourceStrings.kf(1106045414)
        Me.Text = ResourceStrings.kf(1106045334)
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Private WithEvents cmdExit As System.Windows.Forms.Button
    Private WithEvents cmdDownload As System.Windows.Forms.Button
End Class
