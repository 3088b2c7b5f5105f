Partial Class frmAyarlar_YerelVeriTabani
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDebug As System.Windows.Forms.TextBox
    Friend WithEvents cmdCreateDatabase As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtSifre As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdKapat As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDebug = New System.Windows.Forms.TextBox()
        Me.cmdCreateDatabase = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSifre = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdKlavye = New System.Windows.Forms.Button()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.cmdKapat = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(6, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.Text = "Durum"
        '
        'txtDebug
        '
        Me.txtDebug.Location = New System.Drawing.Point(6, 136)
        Me.txtDebug.Multiline = True
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDebug.Size = New System.Drawing.Size(200, 44)
        Me.txtDebug.TabIndex = 6
        '
        'cmdCreateDatabase
        '
        Me.cmdCreateDatabase.Location = New System.Drawing.Point(4, 98)
        Me.cmdCreateDatabase.Name = "cmdCreateDatabase"
        Me.cmdCreateDatabase.Size = New System.Drawing.Size(168, 20)
        Me.cmdCreateDatabase.TabIndex = 7
        Me.cmdCreateDatabase.Text = "!!! Veri Tabanını Sıfırla !!!"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 20)
        Me.Label1.Text = "Şifre"
        '
        'txtSifre
        '
        Me.txtSifre.Location = New System.Drawing.Point(56, 62)
        Me.txtSifre.Name = "txtSifre"
        Me.txtSifre.Size = New System.Drawing.Size(56, 23)
        Me.txtSifre.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(116, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 20)
        Me.Label2.Text = "Şifre:12345678 dir"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(10, 184)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 8
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKapat.Location = New System.Drawing.Point(162, 184)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(61, 23)
        Me.cmdKapat.TabIndex = 1
        Me.cmdKapat.Text = "Kapat"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(4, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(224, 54)
        Me.Label3.Text = "UYARI: Veri tabanını sıfırlarsanız. Program üzerindeki tüm ayarların ve fişlerin " & _
            "hepsini kaybetmiş olacaksınız."
        '
        'frmAyarlar_YerelVeriTabani
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(234, 268)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSifre)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDebug)
        Me.Controls.Add(Me.cmdCreateDatabase)
        Me.Controls.Add(Me.cmdKlavye)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAyarlar_YerelVeriTabani"
        Me.Text = "Yerel Veri Tabanı"
        Me.ResumeLayout(False)

    End Sub

End Class
