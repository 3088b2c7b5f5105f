Partial Class frmCekSenetPortfoy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCariKod As System.Windows.Forms.Label
    Friend WithEvents lblCariAdi As System.Windows.Forms.Label
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCariKod = New System.Windows.Forms.Label
        Me.lblCariAdi = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(173, 215)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 4
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Location = New System.Drawing.Point(115, 215)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(54, 24)
        Me.cmdSec.TabIndex = 5
        Me.cmdSec.Text = "Seç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader9)
        Me.lwList.Columns.Add(Me.ColumnHeader10)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(2, 40)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(228, 170)
        Me.lwList.TabIndex = 6
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "sck_RECno"
        Me.ColumnHeader3.Width = 0
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Durumu"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Ref No"
        Me.ColumnHeader2.Width = 180
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Vade"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Tutar"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Ödenen"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 80
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Kalan"
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader10.Width = 80
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 14)
        Me.Label1.Text = "Cari Kod"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(4, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 14)
        Me.Label2.Text = "Cari Adı"
        '
        'lblCariKod
        '
        Me.lblCariKod.Location = New System.Drawing.Point(62, 3)
        Me.lblCariKod.Name = "lblCariKod"
        Me.lblCariKod.Size = New System.Drawing.Size(160, 14)
        '
        'lblCariAdi
        '
        Me.lblCariAdi.Location = New System.Drawing.Point(62, 20)
        Me.lblCariAdi.Name = "lblCariAdi"
        Me.lblCariAdi.Size = New System.Drawing.Size(160, 14)
        '
        'frmCekSenetPortfoy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.lblCariAdi)
        Me.Controls.Add(Me.lblCariKod)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.lwList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCekSenetPortfoy"
        Me.Text = "Çek/Senet Portföyü"
        Me.ResumeLayout(False)

    End Sub
End Class
