<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTurkceKlavye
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
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents btnBuyukKucuk As System.Windows.Forms.Button
    Friend WithEvents btnBosluk As System.Windows.Forms.Button
    Friend WithEvents btnSil As System.Windows.Forms.Button
    Friend WithEvents btnTamam As System.Windows.Forms.Button
    Friend WithEvents btnIptal As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.btnBuyukKucuk = New System.Windows.Forms.Button()
        Me.btnBosluk = New System.Windows.Forms.Button()
        Me.btnSil = New System.Windows.Forms.Button()
        Me.btnTamam = New System.Windows.Forms.Button()
        Me.btnIptal = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtText
        '
        Me.txtText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtText.Location = New System.Drawing.Point(5, 4)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(228, 22)
        Me.txtText.TabIndex = 0
        '
        'btnBuyukKucuk
        '
        Me.btnBuyukKucuk.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuyukKucuk.Location = New System.Drawing.Point(5, 152)
        Me.btnBuyukKucuk.Name = "btnBuyukKucuk"
        Me.btnBuyukKucuk.Size = New System.Drawing.Size(57, 28)
        Me.btnBuyukKucuk.TabStop = False
        Me.btnBuyukKucuk.Text = "abc"
        '
        'btnBosluk
        '
        Me.btnBosluk.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnBosluk.Location = New System.Drawing.Point(64, 152)
        Me.btnBosluk.Name = "btnBosluk"
        Me.btnBosluk.Size = New System.Drawing.Size(110, 28)
        Me.btnBosluk.TabStop = False
        Me.btnBosluk.Text = "Boşluk"
        '
        'btnSil
        '
        Me.btnSil.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSil.Location = New System.Drawing.Point(176, 152)
        Me.btnSil.Name = "btnSil"
        Me.btnSil.Size = New System.Drawing.Size(57, 28)
        Me.btnSil.TabStop = False
        Me.btnSil.Text = "←"
        '
        'btnTamam
        '
        Me.btnTamam.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnTamam.Location = New System.Drawing.Point(5, 192)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(112, 30)
        Me.btnTamam.TabIndex = 1
        Me.btnTamam.Text = "Tamam"
        '
        'btnIptal
        '
        Me.btnIptal.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnIptal.Location = New System.Drawing.Point(121, 192)
        Me.btnIptal.Name = "btnIptal"
        Me.btnIptal.Size = New System.Drawing.Size(112, 30)
        Me.btnIptal.TabIndex = 2
        Me.btnIptal.Text = "İptal"
        '
        'frmTurkceKlavye
        '
        Me.AcceptButton = Me.btnTamam
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 230)
        Me.Controls.Add(Me.btnIptal)
        Me.Controls.Add(Me.btnTamam)
        Me.Controls.Add(Me.btnSil)
        Me.Controls.Add(Me.btnBosluk)
        Me.Controls.Add(Me.btnBuyukKucuk)
        Me.Controls.Add(Me.txtText)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTurkceKlavye"
        Me.Text = "Klavye"
        Me.ResumeLayout(False)

    End Sub

End Class
