Option Strict Off
Option Explicit On

Partial Class frmPersonelSelect
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		MyBase.Dispose(Disposing)
	End Sub

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents cmdVazgec As System.Windows.Forms.Button
	Friend WithEvents cmdSec As System.Windows.Forms.Button
	Friend WithEvents lwList As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdVazgec = New System.Windows.Forms.Button
		Me.cmdSec = New System.Windows.Forms.Button
		Me.lwList = New System.Windows.Forms.ListView
		Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
		Me.SuspendLayout()
		'
		'cmdVazgec
		'
		Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdVazgec.Location = New System.Drawing.Point(172, 228)
		Me.cmdVazgec.Name = "cmdVazgec"
		Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
		Me.cmdVazgec.TabIndex = 0
		Me.cmdVazgec.Text = "Vazgeç"
		'
		'cmdSec
		'
		Me.cmdSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdSec.Location = New System.Drawing.Point(120, 228)
		Me.cmdSec.Name = "cmdSec"
		Me.cmdSec.Size = New System.Drawing.Size(49, 24)
		Me.cmdSec.TabIndex = 1
		Me.cmdSec.Text = "Seç"
		'
		'lwList
		'
		Me.lwList.Columns.Add(Me.ColumnHeader3)
		Me.lwList.Columns.Add(Me.ColumnHeader2)
		Me.lwList.Columns.Add(Me.ColumnHeader1)
		Me.lwList.Columns.Add(Me.ColumnHeader4)
		Me.lwList.FullRowSelect = True
		Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.lwList.Location = New System.Drawing.Point(0, 0)
		Me.lwList.Name = "lwList"
		Me.lwList.Size = New System.Drawing.Size(231, 220)
		Me.lwList.TabIndex = 2
		Me.lwList.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader3
		'
		Me.ColumnHeader3.Text = "nID"
		Me.ColumnHeader3.Width = 0
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Prs. Kod"
		Me.ColumnHeader2.Width = 80
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "Adı"
		Me.ColumnHeader1.Width = 80
		'
		'ColumnHeader4
		'
		Me.ColumnHeader4.Text = "Soyadı"
		Me.ColumnHeader4.Width = 80
		'
		'frmPersonelSelect
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(234, 275)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdVazgec)
		Me.Controls.Add(Me.cmdSec)
		Me.Controls.Add(Me.lwList)
		Me.Name = "frmPersonelSelect"
		Me.Text = "Personel Seç"
		Me.ResumeLayout(False)

	End Sub

End Class
