<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRaporlar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.cmdGunSonuSatisRaporu = New System.Windows.Forms.Button
        Me.cmdGunSonuTahsilatRaporu = New System.Windows.Forms.Button
        Me.cmdgunSonuRaporu = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdGunSonuSatisRaporu
        '
        Me.cmdGunSonuSatisRaporu.Location = New System.Drawing.Point(12, 85)
        Me.cmdGunSonuSatisRaporu.Name = "cmdGunSonuSatisRaporu"
        Me.cmdGunSonuSatisRaporu.Size = New System.Drawing.Size(216, 32)
        Me.cmdGunSonuSatisRaporu.TabIndex = 3
        Me.cmdGunSonuSatisRaporu.Text = "Gün Sonu Satış Raporu"
        '
        'cmdGunSonuTahsilatRaporu
        '
        Me.cmdGunSonuTahsilatRaporu.Location = New System.Drawing.Point(12, 49)
        Me.cmdGunSonuTahsilatRaporu.Name = "cmdGunSonuTahsilatRaporu"
        Me.cmdGunSonuTahsilatRaporu.Size = New System.Drawing.Size(216, 32)
        Me.cmdGunSonuTahsilatRaporu.TabIndex = 4
        Me.cmdGunSonuTahsilatRaporu.Text = "Gün Sonu Tahsilat Raporu"
        '
        'cmdgunSonuRaporu
        '
        Me.cmdgunSonuRaporu.Location = New System.Drawing.Point(12, 14)
        Me.cmdgunSonuRaporu.Name = "cmdgunSonuRaporu"
        Me.cmdgunSonuRaporu.Size = New System.Drawing.Size(216, 32)
        Me.cmdgunSonuRaporu.TabIndex = 5
        Me.cmdgunSonuRaporu.Text = "Gün Sonu Raporu"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(170, 226)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 22)
        Me.cmdVazgec.TabIndex = 6
        Me.cmdVazgec.Text = "Kapat"
        '
        'frmRaporlar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(248, 455)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdGunSonuSatisRaporu)
        Me.Controls.Add(Me.cmdGunSonuTahsilatRaporu)
        Me.Controls.Add(Me.cmdgunSonuRaporu)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRaporlar"
        Me.Text = "Raporlar"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdGunSonuSatisRaporu As System.Windows.Forms.Button
    Friend WithEvents cmdGunSonuTahsilatRaporu As System.Windows.Forms.Button
    Friend WithEvents cmdgunSonuRaporu As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
End Class
