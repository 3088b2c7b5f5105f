' Modal picker over the local SORUMLULUK_MERKEZLERI table, read through dbConnCE and ordered by
' som_kod. The list loads once, on first activation. On Sec, the focused row's RECno goes into
' cSORUMLULUK_MERKEZLERI and Select_Local fills it. The caller calls FormSelect, then reads Result
' and that object.
Imports System.Data.SqlServerCe

Partial Public Class frmSorMerkezSelect
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Starts as Cancel, so any close other than a successful Sec reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cSORUMLULUK_MERKEZLERI As New clsSORUMLULUK_MERKEZLERI(True, False)
    ''' <summary>
    ''' Activated fires each time the form regains focus. This flag limits the refresh to the first
    ''' activation.
    ''' </summary>
    Private bActivated As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub FormSelect()
        Me.ShowDialog()
    End Sub
    Private Sub RefreshList()
        On Error GoTo hata

        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim lwItem As ListViewItem

        ' The list is hidden while it fills and shown again on both the success path and the error
        ' path.
        lwList.Visible = False
        lwList.Items.Clear()
        cmd.Connection = dbConnCE

        cmd.CommandText = "SELECT * FROM SORUMLULUK_MERKEZLERI ORDER BY som_kod"
        dr = cmd.ExecuteReader

        While dr.Read
            lwItem = New ListViewItem
            ' A null RECno becomes 0. cmdSec_Click later reads this text back as the lookup key.
            lwItem.Text = IfDBNull(dr("som_RECno"), 0)


            lwItem.SubItems.Add(IfDBNull(dr("som_kod"), ""))
            lwItem.SubItems.Add(IfDBNull(dr("som_isim"), ""))
            lwList.Items.Add(lwItem)
        End While
        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        lwList.Visible = True
        Exit Sub
hata:
        ' The error can arise mid-loop, so the reader and command are released here before the
        ' message is shown.
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(cmd) Then cmd.Dispose()
        lwList.Visible = True

        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)

    End Sub


    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSorMerkezSelect_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bActivated Then Exit Sub
        bActivated = True

        Call RefreshList()

    End Sub


    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click

        ' With no focused row or a non-numeric key, the dialog stays open.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        cSORUMLULUK_MERKEZLERI.som_RECno = lwList.FocusedItem.Text

        ' If the lookup fails, the form stays open and Result keeps its value.
        If Not cSORUMLULUK_MERKEZLERI.Select_Local() Then Exit Sub

        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub
End Class
