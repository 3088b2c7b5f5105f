<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCariRapor
    Inherits System.Windows.Forms.Form

    Friend WithEvents grCariRapor As System.Windows.Forms.DataGrid
    Friend WithEvents lblUnvan As System.Windows.Forms.Label
    Friend WithEvents lblCariKod As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCariBakiye As System.Windows.Forms.Label
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents cmdYazdir As System.Windows.Forms.Button
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        MyBase.Dispose(Disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grCariRapor = New System.Windows.Forms.DataGrid
        Me.lblUnvan = New System.Windows.Forms.Label
        Me.lblCariKod = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCariBakiye = New System.Windows.Forms.Label
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.cmdYazdir = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'grCariRapor
        '
        Me.grCariRapor.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grCariRapor.Location = New System.Drawing.Point(4, 38)
        Me.grCariRapor.Name = "grCariRapor"
        Me.grCariRapor.Size = New System.Drawing.Size(224, 196)
        Me.grCariRapor.TabIndex = 7
        '
        'lblUnvan
        '
        Me.lblUnvan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblUnvan.Location = New System.Drawing.Point(56, 20)
        Me.lblUnvan.Name = "lblUnvan"
        Me.lblUnvan.Size = New System.Drawing.Size(173, 15)
        Me.lblUnvan.Text = "<Ünvan>"
        '
        'lblCariKod
        '
        Me.lblCariKod.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCariKod.Location = New System.Drawing.Point(56, 2)
        Me.lblCariKod.Name = "lblCariKod"
        Me.lblCariKod.Size = New System.Drawing.Size(173, 15)
        Me.lblCariKod.Text = "<CariKod>"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(4, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 15)
        Me.Label2.Text = "Ünvan"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(4, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 15)
        Me.Label1.Text = "Cari Kod"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCariBakiye
        '
        Me.lblCariBakiye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCariBakiye.Location = New System.Drawing.Point(100, 242)
        Me.lblCariBakiye.Name = "lblCariBakiye"
        Me.lblCariBakiye.Size = New System.Drawing.Size(126, 15)
        Me.lblCariBakiye.Text = "Bakiye: 0"
        '
        'cmdKapat
        '
        Me.cmdKapat.Location = New System.Drawing.Point(49, 238)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(46, 24)
        Me.cmdKapat.TabIndex = 0
        Me.cmdKapat.Text = "Kapat"
        '
        'cmdYazdir
        '
        Me.cmdYazdir.Location = New System.Drawing.Point(0, 238)
        Me.cmdYazdir.Name = "cmdYazdir"
        Me.cmdYazdir.Size = New System.Drawing.Size(46, 24)
        Me.cmdYazdir.TabIndex = 1
        Me.cmdYazdir.Text = "Yazdır"
        '
        'frmCariRapor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdYazdir)
        Me.Controls.Add(Me.lblCariBakiye)
        Me.Controls.Add(Me.lblUnvan)
        Me.Controls.Add(Me.lblCariKod)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grCariRapor)
        Me.Name = "frmCariRapor"
        Me.Text = "Cari Rapor"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
