' Lets the user pick one expense account from a list filled from MASRAF_HESAPLARI, sorted by
' his_kod. A caller runs FormSelect, then reads Result; on Ok, cMASRAF_HESAPLARI holds the chosen
' record loaded by Select_Local.
Imports System.Data.SqlServerCe
Public Class frmMasrafHesapSelect

    ''' <summary>
    ''' Starts as Cancel, so closing the form without choosing a row reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cMASRAF_HESAPLARI As New clsMASRAF_HESAPLARI(True)

    Public Sub FormSelect()
        ' The list is filled first because ShowDialog blocks until the form closes.
        Call RefreshList()
        Call ShowDialog()
    End Sub

    Private Sub RefreshList()
        On Error GoTo Err_

Dim bOnError As Boolean = False

        lwList.Items.Clear()

        Dim dbCommand As New SqlCeCommand
        dbCommand.Connection = dbConnCE
        dbCommand.CommandText = "SELECT     his_RECno, his_kod, his_isim FROM MASRAF_HESAPLARI ORDER BY his_kod "

        Dim dbReader As SqlCeDataReader
        Dim rst_row As ListViewItem

        dbReader = dbCommand.ExecuteReader

        Do While dbReader.Read

            rst_row = New ListViewItem
            ' The first column keeps the record number that cmdSec parses back, so a null number
            ' shows as 0.
            rst_row.Text = IfDBNull(dbReader("his_RECno"), 0)                  'nID
            rst_row.SubItems.Add(IfDBNull(dbReader("his_kod"), ""))
            rst_row.SubItems.Add(IfDBNull(dbReader("his_isim"), ""))

            lwList.Items.Add(rst_row)
        Loop

        dbReader.Close()
        dbReader.Dispose()
        dbCommand.Dispose()

        Exit Sub
' Frees the reader and command, then shows the error; rows added before the failure stay in the
' list.
Err_:
If Not dbReader Is Nothing Then dbReader.Close()
If Not dbReader Is Nothing Then dbReader.Dispose()
If Not dbCommand Is Nothing Then dbCommand.Dispose()
MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Call Me.Close()
    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        ' Without a focused, numeric row the form stays open and Result is unchanged.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        With cMASRAF_HESAPLARI
            .his_RECno = CType(lwList.FocusedItem.Text, Long)
            Call .Select_Local()
        End With
        Result = MsgBoxResult.Ok
        Call Me.Close()
    End Sub
End Class
