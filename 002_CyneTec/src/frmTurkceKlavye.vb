''' <summary>
''' Provides an on-screen Turkish keyboard that edits txtText through button clicks. The constructor
''' builds one button per character of the upper-case rows, and wires all of them to Harf_Click. The
''' case switch relabels those same buttons in the same row-by-row order. A caller sets the starting
''' text with sSetText, shows the form, and reads sGetText after it closes.
''' </summary>
Public Class frmTurkceKlavye

    ' Turkish Q layout. The I key gives dotless ı in lower case and the İ key gives i.
    Private sBuyuk() As String = {"1234567890", "QWERTYUIOPĞÜ", "ASDFGHJKLŞİ", "ZXCVBNMÖÇ.,"}
    ''' <summary>
    ''' Each row must be as long as its sBuyuk row. The case switch walks these strings with one
    ''' running index into btnHarfler, whose buttons were built from sBuyuk.
    ''' </summary>
    Private sKucuk() As String = {"1234567890", "qwertyuıopğü", "asdfghjklşi", "zxcvbnmöç.,"}
    Private btnHarfler As New List(Of Button)
    Private bKucuk As Boolean = False
    ''' <summary>
    ''' The text given by sSetText; Tamam replaces it with the edited text, any other close keeps it.
    ''' </summary>
    Private sText As String = ""

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Dim r, c As Integer
        Dim btnX As Button
        For r = 0 To sBuyuk.Length - 1
            For c = 0 To sBuyuk(r).Length - 1
                btnX = New Button
                btnX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
                ' Keys are 19 wide and rows are 30 apart, so neighbouring keys touch. For example,
                ' row 1, column 2 ('E') lands at x 43, y 62.
                btnX.Location = New System.Drawing.Point(5 + c * 19, 32 + r * 30)
                btnX.Size = New System.Drawing.Size(19, 28)
                btnX.Text = sBuyuk(r).Substring(c, 1)
                btnX.TabStop = False
                AddHandler btnX.Click, AddressOf Harf_Click
                btnHarfler.Add(btnX)
                Me.Controls.Add(btnX)
            Next
        Next
    End Sub

    Public WriteOnly Property sSetText() As String
        Set(ByVal value As String)
            sText = value
            txtText.Text = value
            ' Puts the caret at the end, so the first key press appends instead of inserting at
            ' the start.
            txtText.SelectionStart = txtText.Text.Length
        End Set
    End Property

    Public ReadOnly Property sGetText() As String
        Get
            Return sText
        End Get
    End Property

    ''' <summary>
    ''' Writes the key's letter over the selection, or at the caret.
    ''' </summary>
    Private Sub Harf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtText.SelectedText = CType(sender, Button).Text
    End Sub

    Private Sub btnBosluk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBosluk.Click
        txtText.SelectedText = " "
    End Sub

    Private Sub btnSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSil.Click
        ' With no selection, the one character before the caret is selected and then deleted, like
        ' Backspace, and at the start of the text nothing happens. A selection is deleted whole.
        If txtText.SelectionLength = 0 Then
            If txtText.SelectionStart = 0 Then Exit Sub
            txtText.SelectionStart = txtText.SelectionStart - 1
            txtText.SelectionLength = 1
        End If
        txtText.SelectedText = ""
    End Sub

    ''' <summary>
    ''' Switches all letter keys between upper and lower case.
    ''' </summary>
    Private Sub btnBuyukKucuk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuyukKucuk.Click
        Dim sHarfler() As String
        Dim r, c, i As Integer
        bKucuk = Not bKucuk
        If bKucuk Then sHarfler = sKucuk Else sHarfler = sBuyuk
        For r = 0 To sHarfler.Length - 1
            For c = 0 To sHarfler(r).Length - 1
                btnHarfler(i).Text = sHarfler(r).Substring(c, 1)
                i = i + 1
            Next
        Next
        ' The label shows the case the next click switches to, not the current one.
        If bKucuk Then btnBuyukKucuk.Text = "ABC" Else btnBuyukKucuk.Text = "abc"
    End Sub

    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        sText = txtText.Text
        Me.Close()
    End Sub

    Private Sub btnIptal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIptal.Click
        Me.Close()
    End Sub
End Class
