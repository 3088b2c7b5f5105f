' Lets the user pick one IHRACAT_DOSYALARI record from a modal list that has no filter. The caller
' runs FormSelect, which blocks until the form closes, and then reads Result and, when it is Ok,
' cIHRACAT_DOSYALARI. On the first Activated event only, guarded by bActivated, RefreshList loads
' every row ordered by ihr_kodu, hiding the list view while it fills. The first column holds the
' record number. The choose button passes that number to cIHRACAT_DOSYALARI and calls
' Select_Local, and only on success sets Result to Ok and closes. The cancel button closes with
' Cancel. RefreshList reports errors in a message box and makes the list visible again.
Partial Public Class frmIhracatKoduSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cIHRACAT_DOSYALARI As New clsIHRACAT_DOSYALARI(True)

    Private bActivated As Boolean

    Public Sub FormSelect()
        Me.ShowDialog()
    End Sub

    Private Sub RefreshList()
        On Error GoTo Hata
        Dim tCmd As New System.Data.SqlServerCe.SqlCeCommand
        Dim tRdr As System.Data.SqlServerCe.SqlCeDataReader
        Dim tLi As ListViewItem
        lwList.Visible = False
        lwList.Items.Clear()
        With tCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM IHRACAT_DOSYALARI ORDER BY ihr_kodu"
            tRdr = tCmd.ExecuteReader
            Do While tRdr.Read
                tLi = New ListViewItem
                tLi.Text = IfDBNull(tRdr.Item("ihr_RECno"), 0)
                tLi.SubItems.Add(IfDBNull(tRdr.Item("ihr_kodu"), ""))
                tLi.SubItems.Add(IfDBNull(tRdr.Item("ihr_ismi"), ""))
                tLi.SubItems.Add(IfDBNull(tRdr.Item("ihr_Satici"), ""))
                lwList.Items.Add(tLi)
            Loop
            tRdr.Close()
            tRdr.Dispose()
            tCmd.Dispose()
        End With
        lwList.Visible = True
        Exit Sub
Hata:
        If Not IsNothing(tRdr) Then tRdr.Close()
        If Not IsNothing(tCmd) Then tCmd.Dispose()
        lwList.Visible = True
        MsgBox("(" & "RefreshList" & ") " & "Hata" & ":" & Err.Number & "-" & Err.Description)
    End Sub


    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        ' Cancel is also the value Result starts with.
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        cIHRACAT_DOSYALARI.ihr_RECno = lwList.FocusedItem.Text
        If Not cIHRACAT_DOSYALARI.Select_Local Then Exit Sub
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub frmIhracatKoduSelect_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bActivated Then Exit Sub
        bActivated = True
        RefreshList()
    End Sub

End Class
