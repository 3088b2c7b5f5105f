Option Strict Off
Option Explicit On 

Partial Class frmCariHesapAdresSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(8, 178)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 24)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        Me.cmdKlavye.Visible = False
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(180, 180)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 1
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Location = New System.Drawing.Point(126, 180)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(49, 24)
        Me.cmdSec.TabIndex = 2
        Me.cmdSec.Text = "Seç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(6, 2)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 173)
        Me.lwList.TabIndex = 3
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "adr_RECNo"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Cari Kod"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Adres No"
        Me.ColumnHeader2.Width = 60
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Cadde"
        Me.ColumnHeader6.Width = 60
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Sokak"
        Me.ColumnHeader7.Width = 60
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "İl"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "İlçe"
        Me.ColumnHeader5.Width = 80
        '
        'frmCariHesapAdresSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 418)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.lwList)
        Me.Name = "frmCariHesapAdresSelect"
        Me.Text = "Sevk Adresleri"
        Me.ResumeLayout(False)

    End Sub

End Class
