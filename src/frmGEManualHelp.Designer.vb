<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGEManualHelp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGEManualHelp))
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cbShowMe = New System.Windows.Forms.CheckBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font(ResourceStrings.kf(1106043847), 12.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(108, 11)
        Me.Label7.Name = ResourceStrings.kf(1106044919)
        Me.Label7.Size = New System.Drawing.Size(186, 20)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = ResourceStrings.kf(1106044922)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font(ResourceStrings.kf(1106043847), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 44)
        Me.Label1.Name = ResourceStrings.kf(1106043430)
        Me.Label1.Size = New System.Drawing.Size(343, 26)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = ResourceStrings.kf(1106044825)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font(ResourceStrings.kf(1106043847), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 78)
        Me.Label2.Name = ResourceStrings.kf(1106043896)
        Me.Label2.Size = New System.Drawing.Size(386, 65)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = resources.GetString(ResourceStrings.kf(1106044781))
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font(ResourceStrings.kf(1106043847), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 151)
        Me.Label3.Name = ResourceStrings.kf(1106043782)
        Me.Label3.Size = New System.Drawing.Size(382, 91)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = resources.GetString(ResourceStrings.kf(1106044703))
        '
        'cbShowMe
        '
        Me.cbShowMe.AutoSize = True
        Me.cbShowMe.Checked = True
        Me.cbShowMe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbShowMe.Location = New System.Drawing.Point(16, 255)
        Me.cbShowMe.Name = ResourceStrings.kf(1106044681)
        Me.cbShowMe.Size = New System.Drawing.Size(156, 17)
        Me.cbShowMe.TabIndex = 17
        Me.cbShowMe.Text = ResourceStrings.kf(1106044734)
        Me.cbShowMe.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(252, 255)
        Me.cmdClose.Name = ResourceStrings.kf(1106045146)
        Me.cmdClose.Size = New System.Drawing.Size(147, 21)
        Me.cmdClose.TabIndex = 18
        Me.cmdClose.Text = ResourceStrings.kf(1106045131)
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmGEManualHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(409, 288)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cbShowMe)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Icon = CType(resources.GetObject(ResourceStrings.kf(1106044018)), System.Drawing.Icon)
        Me.Name = ResourceStrings.kf(1106045183)
        Me.Text = ResourceStrings.kf(1106045183)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents cbShowMe As System.Windows.Forms.CheckBox
    Private WithEvents cmdClose As System.Windows.Forms.Button
End Class
