Option Strict Off
Option Explicit On

Partial Class frmStokSelect2
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		MyBase.Dispose(Disposing)
	End Sub
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtKodIsim As System.Windows.Forms.TextBox
    Friend WithEvents cboAnaGrup As System.Windows.Forms.ComboBox
    Friend WithEvents cboAltGrup As System.Windows.Forms.ComboBox
    Friend WithEvents cboKategori As System.Windows.Forms.ComboBox
    Friend WithEvents cmdListele As System.Windows.Forms.Button
    Friend WithEvents chkAcilistaListele As System.Windows.Forms.CheckBox
    Friend WithEvents optKod As System.Windows.Forms.RadioButton
    Friend WithEvents optIsim As System.Windows.Forms.RadioButton
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboAnaGrup = New System.Windows.Forms.ComboBox
        Me.cboAltGrup = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboKategori = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtKodIsim = New System.Windows.Forms.TextBox
        Me.cmdListele = New System.Windows.Forms.Button
        Me.chkAcilistaListele = New System.Windows.Forms.CheckBox
        Me.optKod = New System.Windows.Forms.RadioButton
        Me.optIsim = New System.Windows.Forms.RadioButton
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblBakiye = New System.Windows.Forms.Label
        Me.chkSadeceAnaSaglayiciyaBagliStoklariListele = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(168, 205)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 14
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSec.Location = New System.Drawing.Point(116, 205)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(49, 24)
        Me.cmdSec.TabIndex = 15
        Me.cmdSec.Text = "Seç"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.Text = "Ana Grup"
        '
        'cboAnaGrup
        '
        Me.cboAnaGrup.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboAnaGrup.Location = New System.Drawing.Point(68, 2)
        Me.cboAnaGrup.Name = "cboAnaGrup"
        Me.cboAnaGrup.Size = New System.Drawing.Size(164, 19)
        Me.cboAnaGrup.TabIndex = 12
        '
        'cboAltGrup
        '
        Me.cboAltGrup.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboAltGrup.Location = New System.Drawing.Point(68, 21)
        Me.cboAltGrup.Name = "cboAltGrup"
        Me.cboAltGrup.Size = New System.Drawing.Size(164, 19)
        Me.cboAltGrup.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.Text = "Alt Grup"
        '
        'cboKategori
        '
        Me.cboKategori.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKategori.Location = New System.Drawing.Point(68, 40)
        Me.cboKategori.Name = "cboKategori"
        Me.cboKategori.Size = New System.Drawing.Size(164, 19)
        Me.cboKategori.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.Text = "Kategori"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(68, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.Text = "Kod/İsim"
        '
        'txtKodIsim
        '
        Me.txtKodIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKodIsim.Location = New System.Drawing.Point(68, 78)
        Me.txtKodIsim.Name = "txtKodIsim"
        Me.txtKodIsim.Size = New System.Drawing.Size(100, 19)
        Me.txtKodIsim.TabIndex = 6
        '
        'cmdListele
        '
        Me.cmdListele.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdListele.Location = New System.Drawing.Point(172, 78)
        Me.cmdListele.Name = "cmdListele"
        Me.cmdListele.Size = New System.Drawing.Size(56, 20)
        Me.cmdListele.TabIndex = 5
        Me.cmdListele.Text = "Listele"
        '
        'chkAcilistaListele
        '
        Me.chkAcilistaListele.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkAcilistaListele.Location = New System.Drawing.Point(4, 250)
        Me.chkAcilistaListele.Name = "chkAcilistaListele"
        Me.chkAcilistaListele.Size = New System.Drawing.Size(106, 20)
        Me.chkAcilistaListele.TabIndex = 4
        Me.chkAcilistaListele.Text = "Açılışta listele"
        '
        'optKod
        '
        Me.optKod.Checked = True
        Me.optKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optKod.Location = New System.Drawing.Point(4, 61)
        Me.optKod.Name = "optKod"
        Me.optKod.Size = New System.Drawing.Size(60, 16)
        Me.optKod.TabIndex = 3
        Me.optKod.Text = "Kod"
        '
        'optIsim
        '
        Me.optIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optIsim.Location = New System.Drawing.Point(4, 82)
        Me.optIsim.Name = "optIsim"
        Me.optIsim.Size = New System.Drawing.Size(61, 16)
        Me.optIsim.TabIndex = 2
        Me.optIsim.Text = "İsim"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(4, 205)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 1
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(4, 101)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(224, 102)
        Me.dgList.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(116, 250)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 18)
        Me.Label5.Text = "Bakiye :"
        '
        'lblBakiye
        '
        Me.lblBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiye.Location = New System.Drawing.Point(168, 250)
        Me.lblBakiye.Name = "lblBakiye"
        Me.lblBakiye.Size = New System.Drawing.Size(52, 18)
        Me.lblBakiye.Text = "0"
        '
        'chkSadeceAnaSaglayiciyaBagliStoklariListele
        '
        Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.Location = New System.Drawing.Point(4, 230)
        Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.Name = "chkSadeceAnaSaglayiciyaBagliStoklariListele"
        Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.Size = New System.Drawing.Size(221, 20)
        Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.TabIndex = 16
        Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.Text = "Sadece ana sağlayıcı bağlı stokları listele"
        '
        'frmStokSelect2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.chkSadeceAnaSaglayiciyaBagliStoklariListele)
        Me.Controls.Add(Me.lblBakiye)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.optIsim)
        Me.Controls.Add(Me.optKod)
        Me.Controls.Add(Me.chkAcilistaListele)
        Me.Controls.Add(Me.cmdListele)
        Me.Controls.Add(Me.txtKodIsim)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboKategori)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboAltGrup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboAnaGrup)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStokSelect2"
        Me.Text = "Stok Seç"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblBakiye As System.Windows.Forms.Label
    Friend WithEvents chkSadeceAnaSaglayiciyaBagliStoklariListele As System.Windows.Forms.CheckBox
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
#End Region
End Class
