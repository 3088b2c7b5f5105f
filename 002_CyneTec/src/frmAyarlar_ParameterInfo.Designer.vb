Partial Class frmAyarlar_ParameterInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents cmdKapat As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdKapat = New System.Windows.Forms.Button()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'cmdKapat
        '
        Me.cmdKapat.Location = New System.Drawing.Point(4, 194)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(72, 22)
        Me.cmdKapat.TabIndex = 1
        Me.cmdKapat.Text = "Kapat"
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtInfo.Location = New System.Drawing.Point(2, 2)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInfo.Size = New System.Drawing.Size(230, 186)
        Me.txtInfo.TabIndex = 0
        '
        'frmAyarlar_ParameterInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 268)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.cmdKapat)
        Me.Name = "frmAyarlar_ParameterInfo"
        Me.Text = "frmAyarlar_ParameterInfo"
        Me.ResumeLayout(False)

    End Sub

End Class
