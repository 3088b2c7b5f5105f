Partial Class frmPrintPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtPrnData As System.Windows.Forms.TextBox
    Friend WithEvents cmdTekSayfaYazdir As System.Windows.Forms.Button
    Friend WithEvents chkPrintDelay As System.Windows.Forms.CheckBox
    Friend WithEvents cboPrinterIP As System.Windows.Forms.ComboBox
    Friend WithEvents cboCOMPORT As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmdTekSayfaYazdir = New System.Windows.Forms.Button()
        Me.txtPrnData = New System.Windows.Forms.TextBox()
        Me.chkPrintDelay = New System.Windows.Forms.CheckBox()
        Me.cboCOMPORT = New System.Windows.Forms.ComboBox()
        Me.cboPrinterIP = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(64, 243)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(115, 21)
        Me.cmdPrint.TabIndex = 6
        Me.cmdPrint.Text = "Yazdır"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(186, 243)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(50, 21)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Kapat"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NumericUpDown1.Location = New System.Drawing.Point(41, 221)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown1.TabIndex = 4
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(2, 225)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 15)
        Me.Label1.Text = "Kopya"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(242, 201)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdTekSayfaYazdir)
        Me.TabPage1.Controls.Add(Me.txtPrnData)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(234, 172)
        Me.TabPage1.Text = "Sayfa 1"
        '
        'cmdTekSayfaYazdir
        '
        Me.cmdTekSayfaYazdir.Location = New System.Drawing.Point(6, 152)
        Me.cmdTekSayfaYazdir.Name = "cmdTekSayfaYazdir"
        Me.cmdTekSayfaYazdir.Size = New System.Drawing.Size(108, 20)
        Me.cmdTekSayfaYazdir.TabIndex = 0
        Me.cmdTekSayfaYazdir.Text = "Sayfa 1 Yaz"
        Me.cmdTekSayfaYazdir.Visible = False
        '
        'txtPrnData
        '
        Me.txtPrnData.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtPrnData.Location = New System.Drawing.Point(1, 3)
        Me.txtPrnData.Multiline = True
        Me.txtPrnData.Name = "txtPrnData"
        Me.txtPrnData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPrnData.Size = New System.Drawing.Size(229, 143)
        Me.txtPrnData.TabIndex = 1
        Me.txtPrnData.WordWrap = False
        '
        'chkPrintDelay
        '
        Me.chkPrintDelay.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkPrintDelay.Location = New System.Drawing.Point(3, 202)
        Me.chkPrintDelay.Name = "chkPrintDelay"
        Me.chkPrintDelay.Size = New System.Drawing.Size(113, 18)
        Me.chkPrintDelay.TabIndex = 1
        Me.chkPrintDelay.Text = "Gecikmeli Yaz"
        '
        'cboCOMPORT
        '
        Me.cboCOMPORT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboCOMPORT.Items.Add("COM0")
        Me.cboCOMPORT.Items.Add("COM1")
        Me.cboCOMPORT.Items.Add("COM2")
        Me.cboCOMPORT.Items.Add("COM3")
        Me.cboCOMPORT.Items.Add("COM4")
        Me.cboCOMPORT.Items.Add("COM5")
        Me.cboCOMPORT.Items.Add("COM6")
        Me.cboCOMPORT.Items.Add("COM7")
        Me.cboCOMPORT.Items.Add("COM8")
        Me.cboCOMPORT.Items.Add("COM9")
        Me.cboCOMPORT.Items.Add("COM10")
        Me.cboCOMPORT.Items.Add("COM11")
        Me.cboCOMPORT.Items.Add("COM12")
        Me.cboCOMPORT.Location = New System.Drawing.Point(107, 203)
        Me.cboCOMPORT.Name = "cboCOMPORT"
        Me.cboCOMPORT.Size = New System.Drawing.Size(133, 19)
        Me.cboCOMPORT.TabIndex = 0
        Me.cboCOMPORT.Visible = False
        '
        'cboPrinterIP
        '
        Me.cboPrinterIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboPrinterIP.Location = New System.Drawing.Point(107, 221)
        Me.cboPrinterIP.Name = "cboPrinterIP"
        Me.cboPrinterIP.Size = New System.Drawing.Size(133, 19)
        Me.cboPrinterIP.TabIndex = 7
        Me.cboPrinterIP.Visible = False
        '
        'frmPrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(243, 274)
        Me.Controls.Add(Me.cboPrinterIP)
        Me.Controls.Add(Me.cboCOMPORT)
        Me.Controls.Add(Me.chkPrintDelay)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPrint)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintPreview"
        Me.Text = "Prn Preview"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
