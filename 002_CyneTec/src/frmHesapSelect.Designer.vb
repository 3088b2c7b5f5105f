Partial Public Class frmHesapSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdListele As System.Windows.Forms.Button
    Friend WithEvents txtKodIsim As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdListele = New System.Windows.Forms.Button
        Me.txtKodIsim = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'cmdListele
        '
        Me.cmdListele.Location = New System.Drawing.Point(178, 5)
        Me.cmdListele.Name = "cmdListele"
        Me.cmdListele.Size = New System.Drawing.Size(56, 20)
        Me.cmdListele.TabIndex = 0
        Me.cmdListele.Text = "Listele"
        '
        'txtKodIsim
        '
        Me.txtKodIsim.Location = New System.Drawing.Point(74, 5)
        Me.txtKodIsim.Name = "txtKodIsim"
        Me.txtKodIsim.Size = New System.Drawing.Size(100, 23)
        Me.txtKodIsim.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.Text = "Kod/İsim"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "his_RECno"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Hesap Kodu"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Hesap İsmi"
        Me.ColumnHeader2.Width = 180
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(174, 224)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 3
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Location = New System.Drawing.Point(122, 224)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(49, 24)
        Me.cmdSec.TabIndex = 4
        Me.cmdSec.Text = "Seç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(8, 31)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 185)
        Me.lwList.TabIndex = 5
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'frmHesapSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(242, 418)
        Me.Controls.Add(Me.cmdListele)
        Me.Controls.Add(Me.txtKodIsim)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.lwList)
        Me.Name = "frmHesapSelect"
        Me.Text = "Hesap Seç"
        Me.ResumeLayout(False)

    End Sub

End Class
