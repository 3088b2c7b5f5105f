' Selection dialog over the DEPOLAR table. FormSelect fills the list and then shows the form
' modally. Afterwards the caller reads Result and, when it is Ok, cDEPOLAR. RefreshList reads from
' the remote SQL Server connection or the local SQL Server CE one, depending on glb_OnlineDepolar.
' It adds one row per record, holding the record number, the number and the name.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class frmDepoSelect

    ''' <summary>
    ''' Starts as Cancel, so closing the window by any means other than cmdSec leaves the caller
    ''' with Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cDEPOLAR As New clsDEPOLAR(True, False)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The list is filled only here, before the modal loop starts, so callers go through this
    ''' rather than ShowDialog alone.
    ''' </summary>
    Public Sub FormSelect()

        Me.RefreshList()
        Me.ShowDialog()

    End Sub
    Private Sub RefreshList()
On Error GoTo RRLHERR
        Dim bAutoConn As Boolean = False
        Dim cmdx As SqlCommand
        Dim cmd As SqlCeCommand
        Dim liX As ListViewItem
        Dim drX As SqlDataReader
        Dim dr As SqlCeDataReader

        ' Cleared first so a repeated refresh does not duplicate rows.
        lwList.Items.Clear()


        ' A remote connection is opened here only if it is not already open. bAutoConn records
        ' that, so only a connection opened by this method is closed at the end.
        If glb_OnlineDepolar = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    ' If the connection cannot be opened, the list stays empty and the dialog
                    ' still opens.
                    Exit Sub
                Else
                    bAutoConn = True
                End If
            End If

            cmdx = New SqlCommand
            cmdx.Connection = dbConn
            cmdx.CommandText = "SELECT     dep_RECno, dep_no, dep_adi " & _
                                " FROM DEPOLAR ORDER BY dep_no "


            drX = cmdx.ExecuteReader()

            Do While drX.Read

                liX = New ListViewItem
                ' The item's Text holds dep_RECno, which cmdSec_Click reads back as the key of the
                ' chosen record.
                liX.Text = IfDBNull(drX("dep_RECno"), 0)
                liX.SubItems.Add(IfDBNull(drX("dep_no"), 0))
                liX.SubItems.Add(IfDBNull(drX("dep_adi"), ""))
                lwList.Items.Add(liX)
            Loop
            drX.Close()
            cmdx.Dispose()
            If bAutoConn Then StopDBConn()

        Else
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "SELECT     dep_RECno, dep_no, dep_adi " & _
                                " FROM DEPOLAR ORDER BY dep_no "

            dr = cmd.ExecuteReader()
            Do While dr.Read
                liX = New ListViewItem
                liX.Text = IfDBNull(dr("dep_RECno"), 0)
                liX.SubItems.Add(IfDBNull(dr("dep_no"), 0))
                liX.SubItems.Add(IfDBNull(dr("dep_adi"), ""))
                lwList.Items.Add(liX)
            Loop
            dr.Close()
            dr.Dispose()
            cmd.Dispose()
        End If
        Exit Sub
' Resume Next lets each cleanup step run even if an earlier one fails. The Nothing checks skip
' objects not yet created, and then the error number and description are shown.
RRLHERR:
        On Error Resume Next
        If Not dr Is Nothing Then
            dr.Close()
        End If
        If Not drX Is Nothing Then
            drX.Close()
        End If
        If Not cmdx Is Nothing Then
            cmdx.Dispose()
        End If
        If Not cmd Is Nothing Then
            cmd.Dispose()
        End If
        If bAutoConn Then StopDBConn()

        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        ' With nothing focused or a non-numeric key, the form stays open and Result is unchanged.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        With Me.cDEPOLAR
            .dep_RECno = lwList.FocusedItem.Text
            ' The full record is reloaded from the same source the list came from, chosen by the
            ' same flag.
            If glb_OnlineDepolar = 1 Then
                .Select_Online()
            Else
                .Select_Local()
            End If
        End With

        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click

        Result = MsgBoxResult.Cancel
        Me.Close()

    End Sub
End Class
