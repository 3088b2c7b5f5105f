<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSevkedilecekAmbarFisleri
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.miYeni = New System.Windows.Forms.MenuItem
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.miCikis = New System.Windows.Forms.MenuItem
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.cmdSiparisFisiOlustur = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'miYeni
        '
        Me.miYeni.Text = "Yeni"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.Add(Me.miYeni)
        Me.ContextMenu1.MenuItems.Add(Me.miCikis)
        '
        'miCikis
        '
        Me.miCikis.Text = "Çıkış"
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "TTutar"
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader10.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "TMiktar"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 80
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Hedef Depo"
        Me.ColumnHeader8.Width = 100
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Kaynak Depo"
        Me.ColumnHeader5.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Tarih"
        Me.ColumnHeader4.Width = 80
        '
        'cmdSiparisFisiOlustur
        '
        Me.cmdSiparisFisiOlustur.Location = New System.Drawing.Point(4, 203)
        Me.cmdSiparisFisiOlustur.Name = "cmdSiparisFisiOlustur"
        Me.cmdSiparisFisiOlustur.Size = New System.Drawing.Size(124, 24)
        Me.cmdSiparisFisiOlustur.TabIndex = 17
        Me.cmdSiparisFisiOlustur.Text = "Sipariş fişi oluştur"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader11)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.Columns.Add(Me.ColumnHeader8)
        Me.lwList.Columns.Add(Me.ColumnHeader9)
        Me.lwList.Columns.Add(Me.ColumnHeader10)
        Me.lwList.ContextMenu = Me.ContextMenu1
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(4, 3)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 194)
        Me.lwList.TabIndex = 18
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ID"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "G"
        Me.ColumnHeader6.Width = 30
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Türü"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "fileid"
        Me.ColumnHeader11.Width = 1
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "E.Seri"
        Me.ColumnHeader1.Width = 60
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "E.Sıra"
        Me.ColumnHeader2.Width = 60
        '
        'cmdKapat
        '
        Me.cmdKapat.Location = New System.Drawing.Point(162, 203)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(73, 24)
        Me.cmdKapat.TabIndex = 19
        Me.cmdKapat.Text = "Kapat"
        '
        'frmSevkedilecekAmbarFisleri
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdSiparisFisiOlustur)
        Me.Controls.Add(Me.lwList)
        Me.Name = "frmSevkedilecekAmbarFisleri"
        Me.Text = "Sevkedilecek ambar fişleri"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents miYeni As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents miCikis As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdSiparisFisiOlustur As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
End Class
