<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintDesigners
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
    Friend WithEvents lstDizayn As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDizaynAdi As System.Windows.Forms.TextBox
    Friend WithEvents btnTamam As System.Windows.Forms.Button
    Friend WithEvents btnIptal As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstDizayn = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDizaynAdi = New System.Windows.Forms.TextBox()
        Me.btnTamam = New System.Windows.Forms.Button()
        Me.btnIptal = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstDizayn
        '
        Me.lstDizayn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lstDizayn.Location = New System.Drawing.Point(3, 3)
        Me.lstDizayn.Name = "lstDizayn"
        Me.lstDizayn.Size = New System.Drawing.Size(228, 186)
        Me.lstDizayn.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 196)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Dizayn Adı:"
        '
        'txtDizaynAdi
        '
        Me.txtDizaynAdi.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtDizaynAdi.Location = New System.Drawing.Point(84, 193)
        Me.txtDizaynAdi.MaxLength = 50
        Me.txtDizaynAdi.Name = "txtDizaynAdi"
        Me.txtDizaynAdi.Size = New System.Drawing.Size(147, 22)
        Me.txtDizaynAdi.TabIndex = 1
        '
        'btnTamam
        '
        Me.btnTamam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnTamam.Location = New System.Drawing.Point(110, 222)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(59, 24)
        Me.btnTamam.TabIndex = 2
        Me.btnTamam.Text = "Tamam"
        '
        'btnIptal
        '
        Me.btnIptal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIptal.Location = New System.Drawing.Point(172, 222)
        Me.btnIptal.Name = "btnIptal"
        Me.btnIptal.Size = New System.Drawing.Size(59, 24)
        Me.btnIptal.TabIndex = 3
        Me.btnIptal.Text = "İptal"
        '
        'frmPrintDesigners
        '
        Me.AcceptButton = Me.btnTamam
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.btnIptal)
        Me.Controls.Add(Me.btnTamam)
        Me.Controls.Add(Me.txtDizaynAdi)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstDizayn)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintDesigners"
        Me.Text = "Yazdırma Dizaynı"
        Me.ResumeLayout(False)

    End Sub

End Class
