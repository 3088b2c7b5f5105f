Partial Class frmTahsilatMakbuzlari
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdYeni As System.Windows.Forms.Button
    Friend WithEvents cmdDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdSil As System.Windows.Forms.Button
    Friend WithEvents cmdKapat As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdSisGonder As System.Windows.Forms.Button
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents cmdYazdir As System.Windows.Forms.Button
    Friend WithEvents cmdTemizle As System.Windows.Forms.Button
    Friend WithEvents cmdFisSisGonder As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lwList = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.cmdYeni = New System.Windows.Forms.Button()
        Me.cmdDuzelt = New System.Windows.Forms.Button()
        Me.cmdSil = New System.Windows.Forms.Button()
        Me.cmdKapat = New System.Windows.Forms.Button()
        Me.cmdSisGonder = New System.Windows.Forms.Button()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.cmdYazdir = New System.Windows.Forms.Button()
        Me.cmdTemizle = New System.Windows.Forms.Button()
        Me.cmdFisSisGonder = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.Columns.Add(Me.ColumnHeader14)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(2, 2)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 194)
        Me.lwList.TabIndex = 8
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ID"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "G"
        Me.ColumnHeader6.Width = 30
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "E.Seri"
        Me.ColumnHeader1.Width = 60
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "E.Sıra"
        Me.ColumnHeader2.Width = 60
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Tarih"
        Me.ColumnHeader4.Width = 60
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Cari"
        Me.ColumnHeader5.Width = 180
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "T.Tutar"
        Me.ColumnHeader14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader14.Width = 80
        '
        'cmdYeni
        '
        Me.cmdYeni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYeni.Location = New System.Drawing.Point(2, 200)
        Me.cmdYeni.Name = "cmdYeni"
        Me.cmdYeni.Size = New System.Drawing.Size(52, 24)
        Me.cmdYeni.TabIndex = 7
        Me.cmdYeni.Text = "Yeni"
        '
        'cmdDuzelt
        '
        Me.cmdDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDuzelt.Location = New System.Drawing.Point(56, 200)
        Me.cmdDuzelt.Name = "cmdDuzelt"
        Me.cmdDuzelt.Size = New System.Drawing.Size(60, 24)
        Me.cmdDuzelt.TabIndex = 6
        Me.cmdDuzelt.Text = "Düzelt"
        '
        'cmdSil
        '
        Me.cmdSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSil.Location = New System.Drawing.Point(120, 200)
        Me.cmdSil.Name = "cmdSil"
        Me.cmdSil.Size = New System.Drawing.Size(52, 24)
        Me.cmdSil.TabIndex = 5
        Me.cmdSil.Text = "Sil"
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdKapat.Location = New System.Drawing.Point(178, 227)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(52, 24)
        Me.cmdKapat.TabIndex = 4
        Me.cmdKapat.Text = "Çıkış"
        '
        'cmdSisGonder
        '
        Me.cmdSisGonder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSisGonder.Location = New System.Drawing.Point(2, 227)
        Me.cmdSisGonder.Name = "cmdSisGonder"
        Me.cmdSisGonder.Size = New System.Drawing.Size(52, 24)
        Me.cmdSisGonder.TabIndex = 3
        Me.cmdSisGonder.Text = "Gönder"
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(72, 124)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(107, 46)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'cmdYazdir
        '
        Me.cmdYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYazdir.Location = New System.Drawing.Point(178, 200)
        Me.cmdYazdir.Name = "cmdYazdir"
        Me.cmdYazdir.Size = New System.Drawing.Size(52, 24)
        Me.cmdYazdir.TabIndex = 2
        Me.cmdYazdir.Text = "Yazdır"
        '
        'cmdTemizle
        '
        Me.cmdTemizle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdTemizle.Location = New System.Drawing.Point(120, 227)
        Me.cmdTemizle.Name = "cmdTemizle"
        Me.cmdTemizle.Size = New System.Drawing.Size(52, 24)
        Me.cmdTemizle.TabIndex = 1
        Me.cmdTemizle.Text = "Temizle"
        '
        'cmdFisSisGonder
        '
        Me.cmdFisSisGonder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdFisSisGonder.Location = New System.Drawing.Point(56, 227)
        Me.cmdFisSisGonder.Name = "cmdFisSisGonder"
        Me.cmdFisSisGonder.Size = New System.Drawing.Size(60, 24)
        Me.cmdFisSisGonder.TabIndex = 0
        Me.cmdFisSisGonder.Text = "F.Gönder"
        Me.cmdFisSisGonder.Visible = False
        '
        'frmTahsilatMakbuzlari
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 258)
        Me.Controls.Add(Me.cmdFisSisGonder)
        Me.Controls.Add(Me.cmdTemizle)
        Me.Controls.Add(Me.cmdYazdir)
        Me.Controls.Add(Me.cmdSisGonder)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdSil)
        Me.Controls.Add(Me.cmdDuzelt)
        Me.Controls.Add(Me.cmdYeni)
        Me.Controls.Add(Me.lwList)
        Me.Controls.Add(Me.lblWait)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTahsilatMakbuzlari"
        Me.Text = "Tahsilat Makbuzları"
        Me.ResumeLayout(False)

    End Sub

End Class
