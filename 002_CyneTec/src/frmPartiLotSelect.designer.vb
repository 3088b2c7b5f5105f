<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPartiLotSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.txtPartiKod = New System.Windows.Forms.TextBox
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.btnBul = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.btnYeni = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(3, 31)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(228, 168)
        Me.dgList.TabIndex = 14
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(174, 228)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 15
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'txtPartiKod
        '
        Me.txtPartiKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPartiKod.Location = New System.Drawing.Point(71, 3)
        Me.txtPartiKod.Name = "txtPartiKod"
        Me.txtPartiKod.Size = New System.Drawing.Size(113, 19)
        Me.txtPartiKod.TabIndex = 16
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(177, 203)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(59, 22)
        Me.cmdVazgec.TabIndex = 17
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSec.Location = New System.Drawing.Point(116, 203)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(59, 22)
        Me.cmdSec.TabIndex = 18
        Me.cmdSec.Text = "Seç"
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(190, 3)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(42, 22)
        Me.btnBul.TabIndex = 19
        Me.btnBul.Text = "BUL"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 15)
        Me.Label1.Text = "Parti No"
        '
        'btnYeni
        '
        Me.btnYeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYeni.Location = New System.Drawing.Point(6, 203)
        Me.btnYeni.Name = "btnYeni"
        Me.btnYeni.Size = New System.Drawing.Size(59, 22)
        Me.btnYeni.TabIndex = 20
        Me.btnYeni.Text = "Yeni"
        '
        'frmPartiLotSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(243, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnYeni)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBul)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.txtPartiKod)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Name = "frmPartiLotSelect"
        Me.Text = "Parti Lot seç"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents txtPartiKod As System.Windows.Forms.TextBox
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnYeni As System.Windows.Forms.Button
End Class
