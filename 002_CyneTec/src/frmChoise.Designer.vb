<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChoise
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.btn1 = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn1
        '
        Me.btn1.Location = New System.Drawing.Point(33, 79)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(171, 35)
        Me.btn1.TabIndex = 0
        Me.btn1.Text = "STOK"
        '
        'btn2
        '
        Me.btn2.Location = New System.Drawing.Point(33, 129)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(171, 35)
        Me.btn2.TabIndex = 1
        Me.btn2.Text = "ÜRÜN SARFİYATI ÇAĞIRMA"
        '
        'frmStokTipi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStokTipi"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
End Class
