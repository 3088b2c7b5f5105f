' Shows a modal list of the addresses stored for one account code and, when the user confirms a
' row, loads that full address record into a public field. A caller may set sFilter, then calls
' FormShow, which stores the code, fills the list through RefreshList and blocks in ShowDialog;
' afterwards it reads Result and cCARI_HESAP_ADRESLERI. The global glb_OnlineCariKart decides
' whether both the list query and the record load use the local compact database or the server
' connection.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class frmCariHesapAdresSelect
    ''' <summary>
    ''' Becomes Ok only after the select button loads a record, so closing by any other route leaves
    ''' Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cari_kod As String
    Public cCARI_HESAP_ADRESLERI As clsCARI_HESAP_ADRESLERI
    ''' <summary>
    ''' Concatenated into the WHERE clause between the account-code condition and ORDER BY, so any
    ''' text here must continue that clause validly.
    ''' </summary>
    Public sFilter As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    Public Function FormShow(ByVal cari_kod_ As String)
        On Error GoTo hell

        cari_kod = cari_kod_
        ' RefreshList traps its own errors, so the dialog still opens, possibly with an empty or
        ' partial list.
        RefreshList()
        ShowDialog()
        Exit Function
hell:
        MsgBox("(FormShow) HELL:" & Err().Number & " " & Err.Description)
        Exit Function
    End Function

    Private Function RefreshList()
        On Error GoTo hell
        ' Records whether this method opened the server connection, so it closes only a connection
        ' it opened itself.
        Dim bLocalDBConnectionSelfOpened As Boolean = False
        Dim cmdData_ce As SqlCeCommand
        Dim cmdData_sql As SqlCommand
        Dim fItem As ListViewItem
        Dim dtrData_ce As SqlCeDataReader
        Dim dtrData_sql As SqlDataReader
        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            cmdData_ce = New SqlCeCommand
            cmdData_ce.Connection = dbConnCE

            cmdData_ce.CommandText = "SELECT adr_RecNo,adr_cari_kod,adr_adres_no,adr_il,adr_ilce,adr_cadde,adr_sokak FROM CARI_HESAP_ADRESLERI WHERE  adr_cari_kod= @cari_kod " & sFilter & " ORDER BY adr_adres_no"
            ' Appending an empty string turns a Nothing code into an empty string, so the
            ' parameter always has a value.
            cmdData_ce.Parameters.Add(New SqlCeParameter("@cari_kod", cari_kod & ""))
            dtrData_ce = cmdData_ce.ExecuteReader
            While dtrData_ce.Read
                fItem = New ListViewItem
                ' The record number goes in the item text because cmdSec_Click reads it back; the
                ' sub-items follow street, street, province, district rather than the SELECT order
                ' and must match the list's columns.
                fItem.Text = dtrData_ce.Item("adr_RecNo")
                fItem.SubItems.Add(dtrData_ce.Item("adr_cari_kod"))
                fItem.SubItems.Add(dtrData_ce.Item("adr_adres_no"))
                fItem.SubItems.Add(dtrData_ce.Item("adr_cadde"))
                fItem.SubItems.Add(dtrData_ce.Item("adr_sokak"))
                fItem.SubItems.Add(dtrData_ce.Item("adr_il"))
                fItem.SubItems.Add(dtrData_ce.Item("adr_ilce"))
                lwList.Items.Add(fItem)
            End While
            dtrData_ce.Close()
            dtrData_ce.Dispose()
        Else
            If dbConn.State <> ConnectionState.Open Then
                ' If the connection cannot be opened, the method returns with the list unfilled
                ' and shows no message.
                If StartDBConn() = False Then
                    Exit Function
                Else
                    bLocalDBConnectionSelfOpened = True
                End If
            End If
            cmdData_sql = New SqlCommand
            cmdData_sql.Connection = dbConn
            ' NOLOCK lets the read proceed without waiting on locks, at the cost of possibly
            ' seeing uncommitted rows.
            cmdData_sql.CommandText = "SELECT adr_RecNo,adr_cari_kod,adr_adres_no,adr_il,adr_ilce,adr_cadde,adr_sokak FROM CARI_HESAP_ADRESLERI WITH (NOLOCK) WHERE  adr_cari_kod= @cari_kod " & sFilter & " ORDER BY adr_adres_no"
            cmdData_sql.Parameters.Add(New SqlParameter("@cari_kod", cari_kod & ""))
            dtrData_sql = cmdData_sql.ExecuteReader
            While dtrData_sql.Read
                fItem = New ListViewItem
                fItem.Text = dtrData_sql.Item("adr_RecNo")
                fItem.SubItems.Add(dtrData_sql.Item("adr_cari_kod"))
                fItem.SubItems.Add(dtrData_sql.Item("adr_adres_no"))
                fItem.SubItems.Add(dtrData_sql.Item("adr_cadde"))
                fItem.SubItems.Add(dtrData_sql.Item("adr_sokak"))
                fItem.SubItems.Add(dtrData_sql.Item("adr_il"))
                fItem.SubItems.Add(dtrData_sql.Item("adr_ilce"))
                lwList.Items.Add(fItem)
            End While
            dtrData_sql.Close()
            If bLocalDBConnectionSelfOpened Then StopDBConn()
        End If
        Exit Function
hell:
        ' On error, closes whichever reader was opened and releases a connection this method
        ' opened before reporting.
        If IsNothing(dtrData_ce) = False Then dtrData_ce.Close()
        If IsNothing(dtrData_sql) = False Then dtrData_sql.Close()
        If bLocalDBConnectionSelfOpened Then StopDBConn()
        MsgBox("(RefreshList) HELL:" & Err().Number & " " & Err.Description)
        Exit Function
    End Function

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        ' With no focused row the dialog stays open and Result stays Cancel.
        If IsNothing(lwList.FocusedItem) Then Exit Sub
        cCARI_HESAP_ADRESLERI = New clsCARI_HESAP_ADRESLERI(True, False)
        ' The record number from the first column is the key that Select_Local or Select_Online
        ' uses to load the full address from the same store as the list.
        cCARI_HESAP_ADRESLERI.adr_RECno = lwList.FocusedItem.Text
        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            cCARI_HESAP_ADRESLERI.Select_Local()
        Else
            cCARI_HESAP_ADRESLERI.Select_Online()
        End If
        Result = MsgBoxResult.Ok

        Me.Close()
    End Sub
End Class
