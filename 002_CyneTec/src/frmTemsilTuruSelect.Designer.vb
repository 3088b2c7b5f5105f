Partial Public Class frmTemsilTuruSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.cmdSec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Türr Kodu"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Tür Adı"
        Me.ColumnHeader2.Width = 80
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(177, 230)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "nID"
        Me.ColumnHeader3.Width = 0
        '
        'cmdSec
        '
        Me.cmdSec.Location = New System.Drawing.Point(125, 230)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(49, 24)
        Me.cmdSec.TabIndex = 1
        Me.cmdSec.Text = "Seç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(5, 2)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 220)
        Me.lwList.TabIndex = 2
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'frmTemsilTuruSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(242, 418)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.lwList)
        Me.Name = "frmTemsilTuruSelect"
        Me.Text = "Temsil Türleri"
        Me.ResumeLayout(False)

    End Sub

End Class
