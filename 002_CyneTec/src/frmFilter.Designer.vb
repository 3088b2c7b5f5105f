Partial Public Class frmFilter
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblTarih1 As System.Windows.Forms.Label
    Friend WithEvents dtTarihBitis As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtTarihBaslama As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkBaslama As System.Windows.Forms.CheckBox
    Friend WithEvents chkBitis As System.Windows.Forms.CheckBox
    Friend WithEvents cmdTamam As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dtTarihBitis = New System.Windows.Forms.DateTimePicker()
        Me.dtTarihBaslama = New System.Windows.Forms.DateTimePicker()
        Me.chkBitis = New System.Windows.Forms.CheckBox()
        Me.chkBaslama = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTarih1 = New System.Windows.Forms.Label()
        Me.cmdKlavye = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdVazgec = New System.Windows.Forms.Button()
        Me.cmdTamam = New System.Windows.Forms.Button()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dtTarihBitis)
        Me.Panel1.Controls.Add(Me.dtTarihBaslama)
        Me.Panel1.Controls.Add(Me.chkBitis)
        Me.Panel1.Controls.Add(Me.chkBaslama)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblTarih1)
        Me.Panel1.Controls.Add(Me.cmdKlavye)
        Me.Panel1.Location = New System.Drawing.Point(6, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 194)
        '
        'dtTarihBitis
        '
        Me.dtTarihBitis.Location = New System.Drawing.Point(11, 110)
        Me.dtTarihBitis.Name = "dtTarihBitis"
        Me.dtTarihBitis.Size = New System.Drawing.Size(205, 24)
        Me.dtTarihBitis.TabIndex = 12
        '
        'dtTarihBaslama
        '
        Me.dtTarihBaslama.Location = New System.Drawing.Point(11, 53)
        Me.dtTarihBaslama.Name = "dtTarihBaslama"
        Me.dtTarihBaslama.Size = New System.Drawing.Size(205, 24)
        Me.dtTarihBaslama.TabIndex = 11
        '
        'chkBitis
        '
        Me.chkBitis.Location = New System.Drawing.Point(86, 87)
        Me.chkBitis.Name = "chkBitis"
        Me.chkBitis.Size = New System.Drawing.Size(20, 20)
        Me.chkBitis.TabIndex = 0
        Me.chkBitis.Text = "CheckBox2"
        '
        'chkBaslama
        '
        Me.chkBaslama.Location = New System.Drawing.Point(86, 28)
        Me.chkBaslama.Name = "chkBaslama"
        Me.chkBaslama.Size = New System.Drawing.Size(20, 20)
        Me.chkBaslama.TabIndex = 1
        Me.chkBaslama.Text = "CheckBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 20)
        Me.Label1.Text = "Bitiş Tarihi"
        '
        'lblTarih1
        '
        Me.lblTarih1.Location = New System.Drawing.Point(11, 30)
        Me.lblTarih1.Name = "lblTarih1"
        Me.lblTarih1.Size = New System.Drawing.Size(58, 20)
        Me.lblTarih1.Text = "Baş. Tarihi"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(10, 162)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 10
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdVazgec)
        Me.Panel2.Controls.Add(Me.cmdTamam)
        Me.Panel2.Location = New System.Drawing.Point(6, 205)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(238, 36)
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(124, 6)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(92, 24)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdTamam
        '
        Me.cmdTamam.Location = New System.Drawing.Point(18, 6)
        Me.cmdTamam.Name = "cmdTamam"
        Me.cmdTamam.Size = New System.Drawing.Size(92, 24)
        Me.cmdTamam.TabIndex = 1
        Me.cmdTamam.Text = "Tamam"
        '
        'frmFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(244, 292)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFilter"
        Me.Text = "Filtre"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
