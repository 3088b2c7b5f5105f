Partial Class frmEtiketler
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdFisSisGonder As System.Windows.Forms.Button
    Friend WithEvents cmdTemizle As System.Windows.Forms.Button
    Friend WithEvents cmdYazdir As System.Windows.Forms.Button
    Friend WithEvents cmdSil As System.Windows.Forms.Button
    Friend WithEvents cmdSisGonder As System.Windows.Forms.Button
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdYeni As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.cmdFisSisGonder = New System.Windows.Forms.Button()
        Me.cmdTemizle = New System.Windows.Forms.Button()
        Me.cmdYazdir = New System.Windows.Forms.Button()
        Me.cmdSil = New System.Windows.Forms.Button()
        Me.cmdSisGonder = New System.Windows.Forms.Button()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.cmdKapat = New System.Windows.Forms.Button()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.cmdDuzelt = New System.Windows.Forms.Button()
        Me.cmdYeni = New System.Windows.Forms.Button()
        Me.lwList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "G"
        Me.ColumnHeader6.Width = 30
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Etiket"
        Me.ColumnHeader7.Width = 130
        '
        'cmdFisSisGonder
        '
        Me.cmdFisSisGonder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdFisSisGonder.Location = New System.Drawing.Point(60, 208)
        Me.cmdFisSisGonder.Name = "cmdFisSisGonder"
        Me.cmdFisSisGonder.Size = New System.Drawing.Size(60, 24)
        Me.cmdFisSisGonder.TabIndex = 0
        Me.cmdFisSisGonder.Text = "B.Gönder"
        '
        'cmdTemizle
        '
        Me.cmdTemizle.Location = New System.Drawing.Point(122, 208)
        Me.cmdTemizle.Name = "cmdTemizle"
        Me.cmdTemizle.Size = New System.Drawing.Size(52, 24)
        Me.cmdTemizle.TabIndex = 1
        Me.cmdTemizle.Text = "Temizle"
        '
        'cmdYazdir
        '
        Me.cmdYazdir.Location = New System.Drawing.Point(178, 180)
        Me.cmdYazdir.Name = "cmdYazdir"
        Me.cmdYazdir.Size = New System.Drawing.Size(52, 24)
        Me.cmdYazdir.TabIndex = 2
        Me.cmdYazdir.Text = "Yazdır"
        '
        'cmdSil
        '
        Me.cmdSil.Location = New System.Drawing.Point(122, 180)
        Me.cmdSil.Name = "cmdSil"
        Me.cmdSil.Size = New System.Drawing.Size(52, 24)
        Me.cmdSil.TabIndex = 3
        Me.cmdSil.Text = "Sil"
        '
        'cmdSisGonder
        '
        Me.cmdSisGonder.Location = New System.Drawing.Point(6, 208)
        Me.cmdSisGonder.Name = "cmdSisGonder"
        Me.cmdSisGonder.Size = New System.Drawing.Size(52, 24)
        Me.cmdSisGonder.TabIndex = 4
        Me.cmdSisGonder.Text = "Gönder"
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(74, 130)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(107, 46)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdKapat.Location = New System.Drawing.Point(178, 208)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(52, 24)
        Me.cmdKapat.TabIndex = 6
        Me.cmdKapat.Text = "Çıkış"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ID"
        Me.ColumnHeader3.Width = 1
        '
        'cmdDuzelt
        '
        Me.cmdDuzelt.Enabled = False
        Me.cmdDuzelt.Location = New System.Drawing.Point(60, 180)
        Me.cmdDuzelt.Name = "cmdDuzelt"
        Me.cmdDuzelt.Size = New System.Drawing.Size(60, 24)
        Me.cmdDuzelt.TabIndex = 7
        Me.cmdDuzelt.Text = "Düzelt"
        '
        'cmdYeni
        '
        Me.cmdYeni.Location = New System.Drawing.Point(6, 180)
        Me.cmdYeni.Name = "cmdYeni"
        Me.cmdYeni.Size = New System.Drawing.Size(52, 24)
        Me.cmdYeni.TabIndex = 8
        Me.cmdYeni.Text = "Yeni"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(2, 2)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 168)
        Me.lwList.TabIndex = 9
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Stok"
        Me.ColumnHeader1.Width = 200
        '
        'frmEtiketler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(246, 275)
        Me.Controls.Add(Me.cmdFisSisGonder)
        Me.Controls.Add(Me.cmdTemizle)
        Me.Controls.Add(Me.cmdYazdir)
        Me.Controls.Add(Me.cmdSil)
        Me.Controls.Add(Me.cmdSisGonder)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdDuzelt)
        Me.Controls.Add(Me.cmdYeni)
        Me.Controls.Add(Me.lwList)
        Me.Name = "frmEtiketler"
        Me.Text = "Etiketler"
        Me.ResumeLayout(False)

    End Sub

End Class
