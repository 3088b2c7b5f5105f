<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class prbbutton
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(prbbutton))
        Me.Resim = New System.Windows.Forms.PictureBox
        Me.pnlBorder = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlInside = New System.Windows.Forms.Panel
        Me.pnlBorder.SuspendLayout()
        Me.pnlInside.SuspendLayout()
        Me.SuspendLayout()
        '
        'Resim
        '
        Me.Resim.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Resim.Image = CType(resources.GetObject("Resim.Image"), System.Drawing.Image)
        Me.Resim.Location = New System.Drawing.Point(0, 0)
        Me.Resim.Name = "Resim"
        Me.Resim.Size = New System.Drawing.Size(46, 38)
        Me.Resim.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'pnlBorder
        '
        Me.pnlBorder.BackColor = System.Drawing.Color.White
        Me.pnlBorder.Controls.Add(Me.Label1)
        Me.pnlBorder.Controls.Add(Me.pnlInside)
        Me.pnlBorder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBorder.Location = New System.Drawing.Point(0, 0)
        Me.pnlBorder.Name = "pnlBorder"
        Me.pnlBorder.Size = New System.Drawing.Size(55, 65)
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 14)
        Me.Label1.Text = "Label1"
        '
        'pnlInside
        '
        Me.pnlInside.Controls.Add(Me.Resim)
        Me.pnlInside.Location = New System.Drawing.Point(4, 4)
        Me.pnlInside.Name = "pnlInside"
        Me.pnlInside.Size = New System.Drawing.Size(46, 38)
        '
        'prbbutton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlBorder)
        Me.Name = "prbbutton"
        Me.Size = New System.Drawing.Size(55, 65)
        Me.pnlBorder.ResumeLayout(False)
        Me.pnlInside.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Resim As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBorder As System.Windows.Forms.Panel
    Friend WithEvents pnlInside As System.Windows.Forms.Panel
    Protected WithEvents Label1 As System.Windows.Forms.Label
End Class
