Public Class frmInputPanel

    ''' <summary>
    ''' Stays Cancel unless Tamam accepted a number, so closing any other way reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Set before FormInput to start from it; after Ok it holds the number typed.
    ''' </summary>
    Public Value As Double

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' The number pad: 7-8-9 / 4-5-6 / 1-2-3 / 0, decimal sign, back space. The decimal key shows
        ' the local sign, the one CDbl reads.
        Dim sTuslar() As String = {"7", "8", "9", "4", "5", "6", "1", "2", "3", "0", _
                                   Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, "←"}
        Dim i As Integer
        Dim btnX As Button
        For i = 0 To sTuslar.Length - 1
            btnX = New Button
            btnX.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
            btnX.Location = New System.Drawing.Point(5 + (i Mod 3) * 77, 42 + (i \ 3) * 43)
            btnX.Size = New System.Drawing.Size(74, 40)
            btnX.Text = sTuslar(i)
            btnX.TabStop = False
            If i < 10 Then btnX.Name = "btn" & sTuslar(i)
            If i = 10 Then btnX.Name = "btnVirgul"
            If i = 11 Then btnX.Name = "btnSil"
            AddHandler btnX.Click, AddressOf Tus_Click
            Me.Controls.Add(btnX)
        Next
    End Sub

    ''' <summary>
    ''' Blocks until the form closes; read Result and Value afterwards.
    ''' </summary>
    Public Sub FormInput()
        txtValue.Text = CStr(Value)
        txtValue.SelectAll()
        Me.ActiveControl = txtValue
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' A key replaces the selected text or goes in at the caret; back space removes the selection
    ''' or the character before the caret.
    ''' </summary>
    Private Sub Tus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim btnX As Button = sender
        If btnX.Name = "btnSil" Then
            If txtValue.SelectionLength = 0 Then
                If txtValue.SelectionStart = 0 Then Exit Sub
                txtValue.SelectionStart = txtValue.SelectionStart - 1
                txtValue.SelectionLength = 1
            End If
            txtValue.SelectedText = ""
        Else
            txtValue.SelectedText = btnX.Text
        End If
    End Sub

    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        If Not IsNumeric(txtValue.Text) Then
            MsgBox("Geçerli bir sayı giriniz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Value = CDbl(txtValue.Text)
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub btnIptal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIptal.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
End Class
