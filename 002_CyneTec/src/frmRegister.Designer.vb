Partial Public Class frmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents lblBayi As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMusteri As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMSG As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdRegister As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdAccept As System.Windows.Forms.Button
    Friend WithEvents txtLicenseText As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblDeviceID As System.Windows.Forms.TextBox
    Friend WithEvents cmdProgramUpgrade As System.Windows.Forms.Button
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdTumKartlariIndir As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage0 = New System.Windows.Forms.TabPage
        Me.cmdExport = New System.Windows.Forms.Button
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdTumKartlariIndir = New System.Windows.Forms.Button
        Me.cmdProgramUpgrade = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdAccept = New System.Windows.Forms.Button
        Me.txtLicenseText = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdRegister = New System.Windows.Forms.Button
        Me.txtMSG = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKey = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblDeviceID = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblBayi = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblMusteri = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdKapat
        '
        Me.cmdKapat.Location = New System.Drawing.Point(154, 237)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(66, 22)
        Me.cmdKapat.TabIndex = 2
        Me.cmdKapat.Text = "Kapat"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage0)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(234, 231)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage0
        '
        Me.TabPage0.Controls.Add(Me.cmdExport)
        Me.TabPage0.Controls.Add(Me.cmdImport)
        Me.TabPage0.Controls.Add(Me.cmdTumKartlariIndir)
        Me.TabPage0.Controls.Add(Me.cmdProgramUpgrade)
        Me.TabPage0.Controls.Add(Me.Label8)
        Me.TabPage0.Controls.Add(Me.Label7)
        Me.TabPage0.Controls.Add(Me.Label4)
        Me.TabPage0.Controls.Add(Me.PictureBox1)
        Me.TabPage0.Location = New System.Drawing.Point(4, 25)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Size = New System.Drawing.Size(226, 202)
        Me.TabPage0.Text = "Hakkında"
        '
        'cmdExport
        '
        Me.cmdExport.Location = New System.Drawing.Point(144, 3)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(72, 22)
        Me.cmdExport.TabIndex = 17
        Me.cmdExport.Text = "Export"
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(66, 3)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(72, 22)
        Me.cmdImport.TabIndex = 16
        Me.cmdImport.Text = "İmport"
        '
        'cmdTumKartlariIndir
        '
        Me.cmdTumKartlariIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdTumKartlariIndir.Location = New System.Drawing.Point(8, 177)
        Me.cmdTumKartlariIndir.Name = "cmdTumKartlariIndir"
        Me.cmdTumKartlariIndir.Size = New System.Drawing.Size(208, 24)
        Me.cmdTumKartlariIndir.TabIndex = 0
        Me.cmdTumKartlariIndir.Text = "Tüm Kart Bilgilerini Indir"
        '
        'cmdProgramUpgrade
        '
        Me.cmdProgramUpgrade.Location = New System.Drawing.Point(8, 147)
        Me.cmdProgramUpgrade.Name = "cmdProgramUpgrade"
        Me.cmdProgramUpgrade.Size = New System.Drawing.Size(208, 24)
        Me.cmdProgramUpgrade.TabIndex = 1
        Me.cmdProgramUpgrade.Text = "Program Versiyonunu Yükselt"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(8, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(208, 16)
        Me.Label8.Text = "www.PelleTor.example"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(8, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(208, 32)
        Me.Label7.Text = "PelleTor Bilgisayar Yazılım ve Barkod Sistemleri San. Tic. Ltd. Şti."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(8, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(216, 24)
        Me.Label4.Text = "PelleTor Mikro Power"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(40, 57)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(144, 40)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdAccept)
        Me.TabPage1.Controls.Add(Me.txtLicenseText)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(226, 202)
        Me.TabPage1.Text = "Sözleşme"
        '
        'cmdAccept
        '
        Me.cmdAccept.Location = New System.Drawing.Point(48, 136)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(176, 24)
        Me.cmdAccept.TabIndex = 0
        Me.cmdAccept.Text = "Okudum Kabul Ediyorum"
        '
        'txtLicenseText
        '
        Me.txtLicenseText.BackColor = System.Drawing.SystemColors.Info
        Me.txtLicenseText.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLicenseText.Location = New System.Drawing.Point(0, 0)
        Me.txtLicenseText.Multiline = True
        Me.txtLicenseText.Name = "txtLicenseText"
        Me.txtLicenseText.ReadOnly = True
        Me.txtLicenseText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLicenseText.Size = New System.Drawing.Size(224, 128)
        Me.txtLicenseText.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdKlavye)
        Me.TabPage2.Controls.Add(Me.cmdRegister)
        Me.TabPage2.Controls.Add(Me.txtMSG)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.txtKey)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(226, 202)
        Me.TabPage2.Text = "Etkinleştirme"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(161, 130)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 7
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdRegister
        '
        Me.cmdRegister.Location = New System.Drawing.Point(6, 130)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(74, 22)
        Me.cmdRegister.TabIndex = 0
        Me.cmdRegister.Text = "Etkinleştir"
        '
        'txtMSG
        '
        Me.txtMSG.BackColor = System.Drawing.SystemColors.Info
        Me.txtMSG.Location = New System.Drawing.Point(2, 58)
        Me.txtMSG.Multiline = True
        Me.txtMSG.Name = "txtMSG"
        Me.txtMSG.ReadOnly = True
        Me.txtMSG.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMSG.Size = New System.Drawing.Size(220, 60)
        Me.txtMSG.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(2, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 14)
        Me.Label2.Text = "Durum"
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(2, 20)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(218, 23)
        Me.txtKey.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(2, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 14)
        Me.Label5.Text = "Lisans Anahtarı"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lblDeviceID)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.lblBayi)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.lblMusteri)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(226, 202)
        Me.TabPage3.Text = "Lisans Bilgileri"
        '
        'lblDeviceID
        '
        Me.lblDeviceID.Location = New System.Drawing.Point(2, 114)
        Me.lblDeviceID.Multiline = True
        Me.lblDeviceID.Name = "lblDeviceID"
        Me.lblDeviceID.ReadOnly = True
        Me.lblDeviceID.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblDeviceID.Size = New System.Drawing.Size(220, 54)
        Me.lblDeviceID.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(2, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 14)
        Me.Label6.Text = "Device ID"
        '
        'lblBayi
        '
        Me.lblBayi.Location = New System.Drawing.Point(2, 68)
        Me.lblBayi.Name = "lblBayi"
        Me.lblBayi.Size = New System.Drawing.Size(218, 30)
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(2, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 14)
        Me.Label3.Text = "Çözüm Ortağı/Bayi"
        '
        'lblMusteri
        '
        Me.lblMusteri.Location = New System.Drawing.Point(2, 20)
        Me.lblMusteri.Name = "lblMusteri"
        Me.lblMusteri.Size = New System.Drawing.Size(218, 30)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(2, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 14)
        Me.Label1.Text = "Lisans Sahibi"
        '
        'frmRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(236, 273)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdKapat)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.Text = "Program Hakkında/Kayıt"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
