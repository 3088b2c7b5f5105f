Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmPartiLotSelect

    ''' <summary>
    ''' Stays Cancel unless a row is chosen, so callers should read cPARTILOT only when this is Ok.
    ''' </summary>
    Public Result       As MsgBoxResult = MsgBoxResult.Cancel
    Public cPARTILOT As New clsPARTILOT(True, False)
    Dim dt              As DataTable
    Dim sto_kod         As String

    '-------------------------------------------------------------------------------------
    Public Sub FormSelect(ByVal sto_kod_ As String)
        sto_kod = sto_kod_
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        ' Must run before RefreshList, because it creates dt, which RefreshList clears and fills.
        Call Initialize_DataGrid()
        Call RefreshList()
        ShowDialog()
    End Sub
    '------------------------------------------------------------------------------------

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        ' Any error from the keyboard is ignored and the text box keeps its previous value.
        On Error Resume Next : Me.txtPartiKod.Text = LoadKeyboard(Me.txtPartiKod.Text & "") : Exit Sub
    End Sub

    Private Sub btnBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBul.Click
        Call RefreshList() : Exit Sub
    End Sub

    '------------------------------------------------------------------------------------
    Private Sub RefreshList()
        On Error GoTo HandleError

        Dim LocalConn       As Boolean = False
        Dim sqlComm         As String
        Dim strWhere        As String
        Dim dataAdapter     As SqlCeDataAdapter
        Dim dataAdapterC    As SqlDataAdapter

        ' Unbound during the fill: a grid bound to an empty list that gets its first row ignores every later change of
        ' its current row under Mono. An empty copy of dt with no new-row line, so an early exit leaves it bound and the
        ' table style keeps its columns (Mono empties them when the grid takes a list of another name).
        dgList.DataSource = New DataView(dt.Clone()) With {.AllowNew = False}
        ' The grid is bound to the same dt again after the fill, so clearing and refilling it keeps the table style
        ' set up in Initialize_DataGrid.
        dt.Rows.Clear()

        'stok kodunu zorunlu seçiyoruz
        strWhere = " AND pl_stokkodu = @stokkodu"

        ' The same test also adds @partikodu in both branches below; the clause and the parameter
        ' must stay paired.
        If Me.txtPartiKod.Text <> "" Then strWhere = strWhere & " AND pl_partikodu LIKE @partikodu"

        If glb_OnlineStokKartlari = 1 Then 'online
            ' Only a connection opened here is closed afterwards; one already open belongs to its
            ' caller and is left open.
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                    Exit Sub
                End If
                LocalConn = True
            End If

            sqlComm = "SELECT     PARTILOT.pl_RECno, PARTILOT.pl_lotno, PARTILOT.pl_aciklama, STOKLAR.sto_isim,PARTILOT.pl_partikodu, PARTILOT.pl_stokkodu " & _
                      " FROM         PARTILOT WITH (NOLOCK) INNER JOIN " & _
                      "                       STOKLAR  WITH (NOLOCK) ON PARTILOT.pl_stokkodu = STOKLAR.sto_kod " & _
                      " WHERE 1 = 1 " & strWhere
            dataAdapterC = New SqlDataAdapter(sqlComm, dbConn)
            dataAdapterC.SelectCommand.Parameters.AddWithValue("@stokkodu", sto_kod & "")
            ' The code is wrapped in % so it matches anywhere, e.g. "A12" becomes "%A12%".
            If Me.txtPartiKod.Text <> "" Then dataAdapterC.SelectCommand.Parameters.AddWithValue("@partikodu", "%" & Me.txtPartiKod.Text & "%")
            dataAdapterC.Fill(dt)

            If LocalConn Then StopDBConn()

        Else 'ofline
            ' The columns must match the online query, since the grid columns are mapped by these
            ' names.
            sqlComm = "SELECT     PARTILOT.pl_RECno, PARTILOT.pl_lotno, PARTILOT.pl_aciklama, STOKLAR.sto_isim,PARTILOT.pl_partikodu, PARTILOT.pl_stokkodu " & _
                      " FROM         PARTILOT INNER JOIN " & _
                      "                       STOKLAR ON PARTILOT.pl_stokkodu = STOKLAR.sto_kod " & _
                      " WHERE 1 = 1 " & strWhere
            dataAdapter = New SqlCeDataAdapter(sqlComm, dbConnCE)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@stokkodu", sto_kod & "")
            If Me.txtPartiKod.Text <> "" Then dataAdapter.SelectCommand.Parameters.AddWithValue("@partikodu", "%" & Me.txtPartiKod.Text & "%")
            dataAdapter.Fill(dt)
        End If

        dgList.DataSource = dt
        Exit Sub

HandleError:
        If LocalConn AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("RefreshList: " & Err.Number & " " & Err.Description)
        Exit Sub
    End Sub

    '------------------------------------------------------------------------------------
    Private Sub Initialize_DataGrid()
        On Error GoTo HandleError

        Dim txtCol      As clsDataGridColumns
        Dim col         As New ArrayList

        dt = New DataTable("PARTILOT")

        txtCol = New clsDataGridColumns
        With txtCol
            ' Width 0 hides the record number but keeps it at column 0, which cmdSec_Click reads.
            ' Moving this column breaks selection.
            .MappingName = "pl_RECno" : .HeaderText = "" : .Type = eType._INTEGER : .Width = 0 : End With
        col.Add(txtCol)

        txtCol = New clsDataGridColumns
        With txtCol
            .MappingName = "pl_partikodu" : .HeaderText = "Parti kodu" : .Type = eType._STRING : .Width = 80 : End With
        col.Add(txtCol)

        txtCol = New clsDataGridColumns
        With txtCol
            .MappingName = "pl_lotno" : .HeaderText = "Lot No" : .Type = eType._STRING : .Width = 25 : End With
        col.Add(txtCol)

        txtCol = New clsDataGridColumns
        With txtCol
            .MappingName = "pl_aciklama" : .HeaderText = "Açıklama" : .Type = eType._STRING : .Width = 120 : End With
        col.Add(txtCol)

        txtCol = New clsDataGridColumns
        With txtCol
            .MappingName = "pl_stokkodu" : .HeaderText = "Stok kod" : .Type = eType._STRING : .Width = 80 : End With
        col.Add(txtCol)

        ' The style applies only because its name matches dt.TableName "PARTILOT".
        Me.dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, col))
        Me.dgList.RowHeadersVisible = False
        ' Display-only, with no new-row line: with one, Mono's read-only grid fails when an empty list gets the focus.
        Me.dgList.ReadOnly = True
        dt.DefaultView.AllowNew = False
        ' An empty list until the search binds dt: Mono's grid needs one when the focus leaves it.
        Me.dgList.DataSource = New ArrayList
        Exit Sub

HandleError:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
        Exit Sub
    End Sub

    '------------------------------------------------------------------------------------
    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click

        ' An empty list does nothing and leaves Result as Cancel.
        If Me.dgList.VisibleRowCount <= 0 Then 'liste boşsa, yeni kayıt veya listede kayıt yok
        Else
            cPARTILOT.pl_RECno = CLng(Me.dgList.Item(Me.dgList.CurrentRowIndex, 0))

            If glb_OnlineStokKartlari = 0 Then
                cPARTILOT.Select_Local()
            Else
                cPARTILOT.Select_Online()
            End If

            Result = Microsoft.VisualBasic.MsgBoxResult.Ok
            Me.Close()
        End If
    End Sub

    '------------------------------------------------------------------------------------    

    Private Sub btnYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYeni.Click
        Dim frm As New frmPartiLotItem
        frm.FormNew(sto_kod)
        frm.Dispose()
    End Sub
End Class
