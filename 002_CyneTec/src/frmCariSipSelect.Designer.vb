Partial Public Class frmCariSipSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents cmdTumunuGoster As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.btnSelect = New System.Windows.Forms.Button
        Me.cmdTumunuGoster = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(162, 184)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(72, 20)
        Me.cmdVazgec.TabIndex = 1
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(6, 2)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(232, 177)
        Me.lwList.TabIndex = 2
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ID"
        Me.ColumnHeader1.Width = 1
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Sip.Sayısı"
        Me.ColumnHeader4.Width = 60
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Cari Kodu"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Ünvan"
        Me.ColumnHeader2.Width = 350
        '
        'btnSelect
        '
        Me.btnSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSelect.Location = New System.Drawing.Point(84, 184)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(72, 20)
        Me.btnSelect.TabIndex = 3
        Me.btnSelect.Text = "Seç"
        '
        'cmdTumunuGoster
        '
        Me.cmdTumunuGoster.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdTumunuGoster.Location = New System.Drawing.Point(84, 209)
        Me.cmdTumunuGoster.Name = "cmdTumunuGoster"
        Me.cmdTumunuGoster.Size = New System.Drawing.Size(150, 20)
        Me.cmdTumunuGoster.TabIndex = 0
        Me.cmdTumunuGoster.Text = "Tümünü Göster"
        '
        'frmCariSipSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(242, 418)
        Me.Controls.Add(Me.cmdTumunuGoster)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.lwList)
        Me.Controls.Add(Me.btnSelect)
        Me.Name = "frmCariSipSelect"
        Me.Text = "Cari Siparişleri"
        Me.ResumeLayout(False)

    End Sub

End Class
