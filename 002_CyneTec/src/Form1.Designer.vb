Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdGetDeviceID As System.Windows.Forms.Button
    Friend WithEvents Prbbutton1 As solviza.prbbutton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdEtiketPrint As System.Windows.Forms.Button
    Friend WithEvents cmdNewForm As System.Windows.Forms.Button
    Friend WithEvents cmdGunSonu As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdGetDeviceID = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.txtBarcode = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdEtiketPrint = New System.Windows.Forms.Button
        Me.cmdNewForm = New System.Windows.Forms.Button
        Me.cmdGunSonu = New System.Windows.Forms.Button
        Me.Prbbutton1 = New solviza.prbbutton
        Me.SuspendLayout()
        '
        'cmdGetDeviceID
        '
        Me.cmdGetDeviceID.Location = New System.Drawing.Point(12, 32)
        Me.cmdGetDeviceID.Name = "cmdGetDeviceID"
        Me.cmdGetDeviceID.Size = New System.Drawing.Size(114, 26)
        Me.cmdGetDeviceID.TabIndex = 9
        Me.cmdGetDeviceID.Text = "GetDeviceID"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 74)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(210, 52)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Text = "TextBox1"
        '
        'txtBarcode
        '
        Me.txtBarcode.Location = New System.Drawing.Point(10, 10)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(128, 23)
        Me.txtBarcode.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(146, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 20)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "check Digit"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(148, 42)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(68, 26)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Button2"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 174)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(210, 10)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 186)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.Text = "Label1"
        '
        'cmdEtiketPrint
        '
        Me.cmdEtiketPrint.Location = New System.Drawing.Point(56, 182)
        Me.cmdEtiketPrint.Name = "cmdEtiketPrint"
        Me.cmdEtiketPrint.Size = New System.Drawing.Size(92, 24)
        Me.cmdEtiketPrint.TabIndex = 2
        Me.cmdEtiketPrint.Text = "Etiket Print"
        '
        'cmdNewForm
        '
        Me.cmdNewForm.Location = New System.Drawing.Point(12, 212)
        Me.cmdNewForm.Name = "cmdNewForm"
        Me.cmdNewForm.Size = New System.Drawing.Size(80, 24)
        Me.cmdNewForm.TabIndex = 1
        Me.cmdNewForm.Text = "Yeni Iade Irs"
        '
        'cmdGunSonu
        '
        Me.cmdGunSonu.Location = New System.Drawing.Point(96, 132)
        Me.cmdGunSonu.Name = "cmdGunSonu"
        Me.cmdGunSonu.Size = New System.Drawing.Size(112, 28)
        Me.cmdGunSonu.TabIndex = 0
        Me.cmdGunSonu.Text = "Gun Sonu"
        '
        'Prbbutton1
        '
        Me.Prbbutton1.CaptionBackColor = System.Drawing.Color.Empty
        Me.Prbbutton1.CaptionForeColor = System.Drawing.Color.Empty
        Me.Prbbutton1.Location = New System.Drawing.Point(10, 132)
        Me.Prbbutton1.Name = "Prbbutton1"
        Me.Prbbutton1.Size = New System.Drawing.Size(55, 52)
        Me.Prbbutton1.TabIndex = 10
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 268)
        Me.Controls.Add(Me.Prbbutton1)
        Me.Controls.Add(Me.cmdGunSonu)
        Me.Controls.Add(Me.cmdNewForm)
        Me.Controls.Add(Me.cmdEtiketPrint)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtBarcode)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cmdGetDeviceID)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
End Class
