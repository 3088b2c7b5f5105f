' Shows a modal list of TESLIM_TURLERI rows and loads the chosen row into cTESLIM_TURLERI. Callers
' run FormSelect, which fills the list and then blocks in ShowDialog. Afterwards they read Result
' and the loaded object. glb_OnlineTemsilTuru decides both where the list is read from and where
' the chosen record is loaded from: the remote server or the local CE database.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmTemsilTuruSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' This stays Cancel unless the select button succeeds, so closing the window any other way
    ''' reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cTESLIM_TURLERI As New clsTESLIM_TURLERI(True)

    Public Sub FormSelect()
        RefreshList()
        ShowDialog()
    End Sub

    Private Sub RefreshList()
        On Error GoTo err_

        ' This is True only when this method opened the server connection itself, so it closes
        ' only a connection it owns.
        Dim bFlagCloseServerTunnel As Boolean = False

        Dim lstFOUND As New ListViewItem
        lwList.Items.Clear()

        Dim r As SqlCeDataReader
        Dim rServer As SqlDataReader

        ' A value of 1 reads through dbConn; any other value reads the local SQL Server CE
        ' database through dbConnCE.
        If glb_OnlineTemsilTuru = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbInformation)
                    Exit Sub
                Else
                    bFlagCloseServerTunnel = True
                End If
            End If

            Dim myCmdServer As New SqlCommand
            myCmdServer.Connection = dbConn
            myCmdServer.CommandText = "SELECT tslt_RECno, tslt_kod, tslt_ismi " & _
                "FROM TESLIM_TURLERI ORDER BY tslt_kod"
            rServer = myCmdServer.ExecuteReader
            While rServer.Read
                lstFOUND = New ListViewItem
                ' The item text holds the record number, or 0 when it is null; the code and the
                ' name follow as subitems in that order.
                lstFOUND.Text = IfDBNull(rServer("tslt_RECno"), 0)
                lstFOUND.SubItems.Add(IfDBNull(rServer("tslt_kod"), ""))
                lstFOUND.SubItems.Add(IfDBNull(rServer("tslt_ismi"), ""))

                Me.lwList.Items.Add(lstFOUND)
            End While
            rServer.Close()
            If bFlagCloseServerTunnel = True Then
                StopDBConn()
            End If
        Else

            Dim myCmdCE As New SqlCeCommand
            myCmdCE.Connection = dbConnCE
            myCmdCE.CommandText = "SELECT tslt_RECno, tslt_kod, tslt_ismi " & _
                "FROM TESLIM_TURLERI ORDER BY tslt_kod"
            r = myCmdCE.ExecuteReader
            While r.Read
                lstFOUND = New ListViewItem
                lstFOUND.Text = IfDBNull(r("tslt_RECno"), 0)
                lstFOUND.SubItems.Add(IfDBNull(r("tslt_kod"), ""))
                lstFOUND.SubItems.Add(IfDBNull(r("tslt_ismi"), ""))

                Me.lwList.Items.Add(lstFOUND)
            End While
            r.Close()
            r.Dispose()
            myCmdCE.Dispose()
        End If

        Exit Sub

' The handler closes whichever reader was opened and releases a connection this method opened,
' then reports the error. Rows added before the failure stay in the list.
err_:
        If Not IsNothing(r) Then
            r.Close()
        End If
        If Not IsNothing(rServer) Then
            rServer.Close()
        End If
        If bFlagCloseServerTunnel = True Then
            StopDBConn()
        End If
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        ' With no focused row, or with non-numeric text, nothing happens and the dialog stays
        ' open.
        If lwList.FocusedItem Is Nothing Then Exit Sub

        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub
        With Me.cTESLIM_TURLERI
            .tslt_RECno = lwList.FocusedItem.Text
            ' This uses the same flag as RefreshList, so the record loads from the same store the
            ' list came from, as long as the flag has not changed.
            If glb_OnlineTemsilTuru = 1 Then
                .Select_Online()
            Else
                .Select_Local()
            End If
        End With

        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub
End Class
