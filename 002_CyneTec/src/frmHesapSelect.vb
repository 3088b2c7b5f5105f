' Lets the user pick one MASRAF_HESAPLARI record from a modal list. The caller runs FormSelect,
' which blocks until the form closes, and then reads Result. Pressing Enter in the filter box or
' clicking the list button fills the list view from an optional filter. The choose button loads
' the focused row's record number into cMASRAF_HESAPLARI through Select_Local, sets Result to Ok
' and closes.
Imports System.Data.SqlServerCe

Partial Public Class frmHesapSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The caller reads this instance after the form closes. It holds a loaded record only when
    ''' cmdSec_Click's Select_Local call succeeded.
    ''' </summary>
    Public cMASRAF_HESAPLARI As New clsMASRAF_HESAPLARI(True)
    ''' <summary>
    ''' Closing the window any way other than a successful choice leaves this at Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    ''' <summary>
    ''' Blocks until the form closes; the caller then reads Result and, when it is Ok, the
    ''' record loaded into cMASRAF_HESAPLARI.
    ''' </summary>
    Public Sub FormSelect()
        Me.ShowDialog()
    End Sub

    Private Sub cmdListele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListele.Click
        On Error GoTo Hata
        Dim bAllowAllPerson As Boolean = False

        ' An empty filter lists every row, so the user is asked first, and answering No leaves the
        ' current list unchanged.
        If Trim(txtKodIsim.Text) = "" Then
            If MsgBox("Filtre boş! Devam edilsin mi?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
            bAllowAllPerson = True
        End If

        lwList.Items.Clear()


        Dim S As String
        Dim sWH As String = ""
        If Trim(txtKodIsim.Text) <> "" Then
            sWH = sWH & " AND (his_kod + ' ' + his_isim) Like @filtre "
        End If

        ' WHERE 1=1 lets the optional clause be appended with a leading AND. The filter matches
        ' code and name joined by a space, so "ABC" matches code "100" with name "ABC LTD" through
        ' "100 ABC LTD".
        S = "SELECT his_RECno,his_kod,his_isim FROM MASRAF_HESAPLARI WHERE 1=1 " & sWH & "  ORDER BY his_kod"

        Dim theCmd As SqlCeCommand
        theCmd = New SqlCeCommand
        theCmd.Connection = dbConnCE
        theCmd.CommandText = S
        If Trim(txtKodIsim.Text) <> "" Then
            ' The trimmed text is wrapped in % for a substring match and passed as a parameter, so
            ' " abc " becomes "%abc%".
            theCmd.Parameters.AddWithValue("@filtre", "%" & Trim(txtKodIsim.Text) & "%")
        End If
        Dim theLvItem As ListViewItem
        Dim theReader As SqlCeDataReader
        theReader = theCmd.ExecuteReader
        Do While theReader.Read
            theLvItem = New ListViewItem
            ' The first column holds the record number that cmdSec_Click later reads back, and a
            ' null value shows as 0.
            theLvItem.Text = IfDBNull(theReader.Item("his_RECno"), 0)
            theLvItem.SubItems.Add(IfDBNull(theReader.Item("his_kod"), ""))
            theLvItem.SubItems.Add(IfDBNull(theReader.Item("his_isim"), ""))
            lwList.Items.Add(theLvItem)
        Loop
        theReader.Close()
        theReader.Dispose()
        theCmd.Dispose()
        Exit Sub
Hata:
        ' Reached on any error in the query or read loop. The handler releases whatever was
        ' created and reports the error number and description.
        If Not IsNothing(theReader) Then theReader.Close()
        If Not IsNothing(theReader) Then theReader.Dispose()
        If Not IsNothing(theCmd) Then theCmd.Dispose()
        MsgBox("(" & "cmdListele" & ") " & "Hata" & ":" & Err.Number & "-" & Err.Description)
    End Sub


    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        With cMASRAF_HESAPLARI
            .his_RECno = lwList.FocusedItem.Text
            ' If the record cannot be loaded, the form stays open and Result is unchanged.
            If Not .Select_Local Then Exit Sub
        End With
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub


    Private Sub txtKodIsim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKodIsim.TextChanged

    End Sub

    Private Sub txtKodIsim_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKodIsim.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the same listing as the button.
            cmdListele_Click(sender, e)
        End If
    End Sub
End Class
