<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFisTipSelect
#Region " Windows Form Designer generated code "
'Form overrides dispose to clean up the component list.
Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    MyBase.Dispose(disposing)
End Sub
'Required by the Windows Form Designer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lwFICHEList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents twList As System.Windows.Forms.TreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFisTipSelect))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.lwFICHEList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.twList = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnCancel.Location = New System.Drawing.Point(157, 224)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Vazgeç"
        '
        'btnNext
        '
        Me.btnNext.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnNext.Location = New System.Drawing.Point(77, 224)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(72, 24)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "İleri"
        '
        'ImageList1
        '
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        '
        'lwFICHEList
        '
        Me.lwFICHEList.Columns.Add(Me.ColumnHeader1)
        Me.lwFICHEList.Columns.Add(Me.ColumnHeader2)
        Me.lwFICHEList.FullRowSelect = True
        Me.lwFICHEList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwFICHEList.Location = New System.Drawing.Point(0, 128)
        Me.lwFICHEList.Name = "lwFICHEList"
        Me.lwFICHEList.Size = New System.Drawing.Size(232, 48)
        Me.lwFICHEList.SmallImageList = Me.ImageList1
        Me.lwFICHEList.TabIndex = 2
        Me.lwFICHEList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Evrak Türü"
        Me.ColumnHeader1.Width = 222
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ID"
        Me.ColumnHeader2.Width = 0
        '
        'twList
        '
        Me.twList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.twList.ImageIndex = 0
        Me.twList.ImageList = Me.ImageList1
        Me.twList.Location = New System.Drawing.Point(0, 0)
        Me.twList.Name = "twList"
        Me.twList.SelectedImageIndex = 0
        Me.twList.Size = New System.Drawing.Size(232, 216)
        Me.twList.TabIndex = 0
        '
        'frmFisTipSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.twList)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.lwFICHEList)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFisTipSelect"
        Me.Text = "Evrak Türü"
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
