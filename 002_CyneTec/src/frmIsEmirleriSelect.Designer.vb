Partial Class frmIsEmirleriSelect
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtIsEmri As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'NOT: Aşağıdaki yordam Windows Form Tasarımcısı için gereklidir.
    'Windows Form Tasarımcısı kullanılarak değiştirilebilir.  
    'Kod düzenleyicisini kullanarak üzerinde değişiklik yapmayın.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdBul = New System.Windows.Forms.Button
        Me.txtIsEmri = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(8, 202)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdBul
        '
        Me.cmdBul.Location = New System.Drawing.Point(196, 24)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(42, 19)
        Me.cmdBul.TabIndex = 1
        Me.cmdBul.Text = "BUL"
        '
        'txtIsEmri
        '
        Me.txtIsEmri.Location = New System.Drawing.Point(10, 22)
        Me.txtIsEmri.Name = "txtIsEmri"
        Me.txtIsEmri.Size = New System.Drawing.Size(180, 23)
        Me.txtIsEmri.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 16)
        Me.Label1.Text = "İş Emri Kod / İsim"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(184, 202)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 22)
        Me.cmdVazgec.TabIndex = 4
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Location = New System.Drawing.Point(130, 202)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(49, 22)
        Me.cmdSec.TabIndex = 5
        Me.cmdSec.Text = "Seç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(8, 46)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 153)
        Me.lwList.TabIndex = 6
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "is_RECno"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "İs emri kodu"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "is emri ismi"
        Me.ColumnHeader2.Width = 180
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 18)
        Me.Label2.Text = "Liste yükleniyor..."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmIsEmirleriSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(246, 268)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdBul)
        Me.Controls.Add(Me.txtIsEmri)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.lwList)
        Me.Controls.Add(Me.Label2)
        Me.Name = "frmIsEmirleriSelect"
        Me.Text = "İş emri"
        Me.ResumeLayout(False)

    End Sub

End Class
