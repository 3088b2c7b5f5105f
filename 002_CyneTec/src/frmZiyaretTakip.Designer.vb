<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZiyaretTakip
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.nAdresNo = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chkZiyaretTamamlandi = New System.Windows.Forms.CheckBox
        Me.lblBitisZamani = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblBaslamaZamani = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtAciklama = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdZiyaretBitir = New System.Windows.Forms.Button
        Me.cmdZiyaretBaslat = New System.Windows.Forms.Button
        Me.lblAdres = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(5, 222)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 24)
        Me.cmdKlavye.TabIndex = 4
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(176, 222)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 5
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.nAdresNo)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(2, 3)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(220, 182)
        Me.lwList.TabIndex = 7
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "zyrt_RECno"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Cari Kod"
        Me.ColumnHeader1.Width = 75
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Cari Ünvan"
        Me.ColumnHeader6.Width = 100
        '
        'nAdresNo
        '
        Me.nAdresNo.Text = "Adr No"
        Me.nAdresNo.Width = 60
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Uzaklık"
        Me.ColumnHeader4.Width = 50
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(230, 217)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lwList)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(222, 188)
        Me.TabPage1.Text = "Ziyaret listesi"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkZiyaretTamamlandi)
        Me.TabPage2.Controls.Add(Me.lblBitisZamani)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.lblBaslamaZamani)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.txtAciklama)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.cmdZiyaretBitir)
        Me.TabPage2.Controls.Add(Me.cmdZiyaretBaslat)
        Me.TabPage2.Controls.Add(Me.lblAdres)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(222, 188)
        Me.TabPage2.Text = "Detaylar"
        '
        'chkZiyaretTamamlandi
        '
        Me.chkZiyaretTamamlandi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkZiyaretTamamlandi.Location = New System.Drawing.Point(3, 98)
        Me.chkZiyaretTamamlandi.Name = "chkZiyaretTamamlandi"
        Me.chkZiyaretTamamlandi.Size = New System.Drawing.Size(230, 18)
        Me.chkZiyaretTamamlandi.TabIndex = 19
        Me.chkZiyaretTamamlandi.Text = "Ziyaret tamamlandı"
        '
        'lblBitisZamani
        '
        Me.lblBitisZamani.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBitisZamani.Location = New System.Drawing.Point(124, 138)
        Me.lblBitisZamani.Name = "lblBitisZamani"
        Me.lblBitisZamani.Size = New System.Drawing.Size(109, 20)
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(124, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 20)
        Me.Label5.Text = "Bitiş zamanı :"
        '
        'lblBaslamaZamani
        '
        Me.lblBaslamaZamani.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBaslamaZamani.Location = New System.Drawing.Point(3, 138)
        Me.lblBaslamaZamani.Name = "lblBaslamaZamani"
        Me.lblBaslamaZamani.Size = New System.Drawing.Size(115, 20)
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 20)
        Me.Label3.Text = "Başlama zamanı :"
        '
        'txtAciklama
        '
        Me.txtAciklama.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAciklama.Location = New System.Drawing.Point(73, 73)
        Me.txtAciklama.MaxLength = 50
        Me.txtAciklama.Name = "txtAciklama"
        Me.txtAciklama.Size = New System.Drawing.Size(142, 19)
        Me.txtAciklama.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.Text = "Açıklama :"
        '
        'cmdZiyaretBitir
        '
        Me.cmdZiyaretBitir.Location = New System.Drawing.Point(112, 161)
        Me.cmdZiyaretBitir.Name = "cmdZiyaretBitir"
        Me.cmdZiyaretBitir.Size = New System.Drawing.Size(103, 24)
        Me.cmdZiyaretBitir.TabIndex = 7
        Me.cmdZiyaretBitir.Text = "Ziyaret Bitir"
        '
        'cmdZiyaretBaslat
        '
        Me.cmdZiyaretBaslat.Location = New System.Drawing.Point(3, 161)
        Me.cmdZiyaretBaslat.Name = "cmdZiyaretBaslat"
        Me.cmdZiyaretBaslat.Size = New System.Drawing.Size(103, 24)
        Me.cmdZiyaretBaslat.TabIndex = 6
        Me.cmdZiyaretBaslat.Text = "Ziyaret Başlat"
        '
        'lblAdres
        '
        Me.lblAdres.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAdres.Location = New System.Drawing.Point(3, 24)
        Me.lblAdres.Name = "lblAdres"
        Me.lblAdres.Size = New System.Drawing.Size(233, 49)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(230, 20)
        Me.Label1.Text = "Adres :"
        '
        'frmZiyaretTakip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(251, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Name = "frmZiyaretTakip"
        Me.Text = "Ziyaret Takip"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents nAdresNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblAdres As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdZiyaretBitir As System.Windows.Forms.Button
    Friend WithEvents cmdZiyaretBaslat As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama As System.Windows.Forms.TextBox
    Friend WithEvents lblBitisZamani As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblBaslamaZamani As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkZiyaretTamamlandi As System.Windows.Forms.CheckBox
End Class
