<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmStokSatisFiyatListeleri
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnTamam = New System.Windows.Forms.Button
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'btnTamam
        '
        Me.btnTamam.Location = New System.Drawing.Point(63, 256)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(72, 20)
        Me.btnTamam.TabIndex = 0
        Me.btnTamam.Text = "Tamam"
        '
        'btnVazgec
        '
        Me.btnVazgec.Location = New System.Drawing.Point(141, 256)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(72, 20)
        Me.btnVazgec.TabIndex = 1
        Me.btnVazgec.Text = "Vazgeç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader8)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(6, 3)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(226, 247)
        Me.lwList.TabIndex = 9
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "ID"
        Me.ColumnHeader6.Width = 1
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Liste NO"
        Me.ColumnHeader3.Width = 60
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Depo NO"
        Me.ColumnHeader4.Width = 65
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Fiyat"
        Me.ColumnHeader7.Width = 60
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Döviz"
        Me.ColumnHeader5.Width = 60
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Kodu"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Ismi"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "İskonto Kod"
        Me.ColumnHeader8.Width = 100
        '
        'frmStokSatisFiyatListeleri
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.lwList)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnTamam)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStokSatisFiyatListeleri"
        Me.Text = "Fiyat Listesi"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTamam As System.Windows.Forms.Button
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
End Class
