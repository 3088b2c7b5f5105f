<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDovizCinsiSelect
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdDovizCinsi1 = New System.Windows.Forms.Button
        Me.cmdDovizCinsi2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdDovizCinsi1
        '
        Me.cmdDovizCinsi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold)
        Me.cmdDovizCinsi1.Location = New System.Drawing.Point(22, 45)
        Me.cmdDovizCinsi1.Name = "cmdDovizCinsi1"
        Me.cmdDovizCinsi1.Size = New System.Drawing.Size(186, 46)
        Me.cmdDovizCinsi1.TabIndex = 1
        Me.cmdDovizCinsi1.Text = "[Döviz 1]"
        '
        'cmdDovizCinsi2
        '
        Me.cmdDovizCinsi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold)
        Me.cmdDovizCinsi2.Location = New System.Drawing.Point(22, 97)
        Me.cmdDovizCinsi2.Name = "cmdDovizCinsi2"
        Me.cmdDovizCinsi2.Size = New System.Drawing.Size(186, 46)
        Me.cmdDovizCinsi2.TabIndex = 0
        Me.cmdDovizCinsi2.Text = "[Döviz 2]"
        '
        'frmDovizCinsiSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 418)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdDovizCinsi2)
        Me.Controls.Add(Me.cmdDovizCinsi1)
        Me.Name = "frmDovizCinsiSelect"
        Me.Text = "Döviz cinsi"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdDovizCinsi1 As System.Windows.Forms.Button
    Friend WithEvents cmdDovizCinsi2 As System.Windows.Forms.Button
End Class
