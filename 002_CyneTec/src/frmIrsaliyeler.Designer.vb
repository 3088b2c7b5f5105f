Option Strict Off
Option Explicit On
Partial Class frmIrsaliyeler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdTemizle As System.Windows.Forms.Button
    Friend WithEvents cmdYazdir As System.Windows.Forms.Button
    Friend WithEvents cmdSil As System.Windows.Forms.Button
    Friend WithEvents cmdSisGonder As System.Windows.Forms.Button
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents cmdDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdYeni As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents miYeni As System.Windows.Forms.MenuItem
    Friend WithEvents miDuzelt As System.Windows.Forms.MenuItem
    Friend WithEvents miSil As System.Windows.Forms.MenuItem
    Friend WithEvents miYazdir As System.Windows.Forms.MenuItem
    Friend WithEvents miGonder As System.Windows.Forms.MenuItem
    Friend WithEvents miFisGonder As System.Windows.Forms.MenuItem
    Friend WithEvents miTemizle As System.Windows.Forms.MenuItem
    Friend WithEvents miCikis As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdFisSisGonder As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdTemizle = New System.Windows.Forms.Button()
        Me.cmdYazdir = New System.Windows.Forms.Button()
        Me.cmdSil = New System.Windows.Forms.Button()
        Me.cmdSisGonder = New System.Windows.Forms.Button()
        Me.cmdKapat = New System.Windows.Forms.Button()
        Me.cmdDuzelt = New System.Windows.Forms.Button()
        Me.cmdYeni = New System.Windows.Forms.Button()
        Me.lwList = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.miYeni = New System.Windows.Forms.MenuItem()
        Me.miDuzelt = New System.Windows.Forms.MenuItem()
        Me.miSil = New System.Windows.Forms.MenuItem()
        Me.miYazdir = New System.Windows.Forms.MenuItem()
        Me.miGonder = New System.Windows.Forms.MenuItem()
        Me.miFisGonder = New System.Windows.Forms.MenuItem()
        Me.miTemizle = New System.Windows.Forms.MenuItem()
        Me.miCikis = New System.Windows.Forms.MenuItem()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.cmdFisSisGonder = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdTemizle
        '
        Me.cmdTemizle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdTemizle.Location = New System.Drawing.Point(121, 228)
        Me.cmdTemizle.Name = "cmdTemizle"
        Me.cmdTemizle.Size = New System.Drawing.Size(52, 24)
        Me.cmdTemizle.TabIndex = 1
        Me.cmdTemizle.Text = "Temizle"
        '
        'cmdYazdir
        '
        Me.cmdYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYazdir.Location = New System.Drawing.Point(177, 200)
        Me.cmdYazdir.Name = "cmdYazdir"
        Me.cmdYazdir.Size = New System.Drawing.Size(52, 24)
        Me.cmdYazdir.TabIndex = 2
        Me.cmdYazdir.Text = "Yazdır"
        '
        'cmdSil
        '
        Me.cmdSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSil.Location = New System.Drawing.Point(121, 200)
        Me.cmdSil.Name = "cmdSil"
        Me.cmdSil.Size = New System.Drawing.Size(52, 24)
        Me.cmdSil.TabIndex = 3
        Me.cmdSil.Text = "Sil"
        '
        'cmdSisGonder
        '
        Me.cmdSisGonder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSisGonder.Location = New System.Drawing.Point(4, 228)
        Me.cmdSisGonder.Name = "cmdSisGonder"
        Me.cmdSisGonder.Size = New System.Drawing.Size(52, 24)
        Me.cmdSisGonder.TabIndex = 4
        Me.cmdSisGonder.Text = "Gönder"
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdKapat.Location = New System.Drawing.Point(177, 228)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(52, 24)
        Me.cmdKapat.TabIndex = 5
        Me.cmdKapat.Text = "Çıkış"
        '
        'cmdDuzelt
        '
        Me.cmdDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDuzelt.Location = New System.Drawing.Point(60, 200)
        Me.cmdDuzelt.Name = "cmdDuzelt"
        Me.cmdDuzelt.Size = New System.Drawing.Size(60, 24)
        Me.cmdDuzelt.TabIndex = 6
        Me.cmdDuzelt.Text = "Düzelt"
        '
        'cmdYeni
        '
        Me.cmdYeni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYeni.Location = New System.Drawing.Point(4, 200)
        Me.cmdYeni.Name = "cmdYeni"
        Me.cmdYeni.Size = New System.Drawing.Size(52, 24)
        Me.cmdYeni.TabIndex = 7
        Me.cmdYeni.Text = "Yeni"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader11)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.Columns.Add(Me.ColumnHeader8)
        Me.lwList.Columns.Add(Me.ColumnHeader9)
        Me.lwList.Columns.Add(Me.ColumnHeader10)
        Me.lwList.ContextMenu = Me.ContextMenu1
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(0, 0)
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
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Türü"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "fileid"
        Me.ColumnHeader11.Width = 1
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
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "TMiktar"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "TTutar"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 80
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "NetTutar"
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader10.Width = 80
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.Add(Me.miYeni)
        Me.ContextMenu1.MenuItems.Add(Me.miDuzelt)
        Me.ContextMenu1.MenuItems.Add(Me.miSil)
        Me.ContextMenu1.MenuItems.Add(Me.miYazdir)
        Me.ContextMenu1.MenuItems.Add(Me.miGonder)
        Me.ContextMenu1.MenuItems.Add(Me.miFisGonder)
        Me.ContextMenu1.MenuItems.Add(Me.miTemizle)
        Me.ContextMenu1.MenuItems.Add(Me.miCikis)
        '
        'miYeni
        '
        Me.miYeni.Text = "Yeni"
        '
        'miDuzelt
        '
        Me.miDuzelt.Text = "Düzelt"
        '
        'miSil
        '
        Me.miSil.Text = "Sil"
        '
        'miYazdir
        '
        Me.miYazdir.Text = "Yazdır"
        '
        'miGonder
        '
        Me.miGonder.Text = "Gönder"
        '
        'miFisGonder
        '
        Me.miFisGonder.Text = "Fiş Gönder"
        '
        'miTemizle
        '
        Me.miTemizle.Text = "Temizle"
        '
        'miCikis
        '
        Me.miCikis.Text = "Çıkış"
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(69, 132)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(107, 46)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'cmdFisSisGonder
        '
        Me.cmdFisSisGonder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdFisSisGonder.Location = New System.Drawing.Point(60, 228)
        Me.cmdFisSisGonder.Name = "cmdFisSisGonder"
        Me.cmdFisSisGonder.Size = New System.Drawing.Size(60, 24)
        Me.cmdFisSisGonder.TabIndex = 0
        Me.cmdFisSisGonder.Text = "F.Gönder"
        '
        'frmIrsaliyeler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdFisSisGonder)
        Me.Controls.Add(Me.cmdTemizle)
        Me.Controls.Add(Me.cmdYazdir)
        Me.Controls.Add(Me.cmdSil)
        Me.Controls.Add(Me.cmdSisGonder)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdDuzelt)
        Me.Controls.Add(Me.cmdYeni)
        Me.Controls.Add(Me.lwList)
        Me.Controls.Add(Me.lblWait)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIrsaliyeler"
        Me.Text = "Irsaliyeler"
        Me.ResumeLayout(False)

    End Sub
End Class
