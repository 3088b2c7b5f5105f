Partial Class frmNelerYeni
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    'Do not modify the following code.
    'You can modify it using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents cmdDevam As System.Windows.Forms.Button
    Friend WithEvents txtNelerYeni As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdDevam = New System.Windows.Forms.Button
        Me.txtNelerYeni = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdDevam
        '
        Me.cmdDevam.Location = New System.Drawing.Point(158, 230)
        Me.cmdDevam.Name = "cmdDevam"
        Me.cmdDevam.Size = New System.Drawing.Size(66, 22)
        Me.cmdDevam.TabIndex = 2
        Me.cmdDevam.Text = "Devam >>"
        '
        'txtNelerYeni
        '
        Me.txtNelerYeni.BackColor = System.Drawing.SystemColors.Info
        Me.txtNelerYeni.Location = New System.Drawing.Point(2, 2)
        Me.txtNelerYeni.Multiline = True
        Me.txtNelerYeni.Name = "txtNelerYeni"
        Me.txtNelerYeni.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNelerYeni.Size = New System.Drawing.Size(228, 222)
        Me.txtNelerYeni.TabIndex = 1
        Me.txtNelerYeni.Text = "TextBox1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(10, 238)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(36, 18)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.Visible = False
        '
        'frmNelerYeni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtNelerYeni)
        Me.Controls.Add(Me.cmdDevam)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNelerYeni"
        Me.Text = "Neler Yeni"
        Me.ResumeLayout(False)

    End Sub

End Class
