' Shows a full-screen modal list of customers that still have undelivered orders in one depot and
' returns the chosen customer code to the caller. FormShow stores the document type and depot,
' fills the list through RefreshList, then blocks in ShowDialog, and the caller reads CariKod and
' Result once it returns. RefreshList either runs one joined query on the remote server or counts
' orders in the local SQL CE database and then looks each customer up, remotely or locally, as the
' global settings choose. The button handlers set CariKod and Result before closing.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmCariSipSelect

    ''' <summary>
    ''' Customer code of the chosen row, taken from its third column; only btnSelect assigns it.
    ''' </summary>
    Public CariKod As String
    ''' <summary>
    ''' Stays Cancel when the form is closed by cmdVazgec or by the window itself; btnSelect and
    ''' cmdTumunuGoster set it to Ok.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Sizes the form to the primary screen's working area so the list fills the usable
        ' display.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private EvrakTuru As typEvrakTuru
    Private DepoNo As Integer
    Private sip_tip As Integer

    ''' <summary>
    ''' Callers should use this rather than ShowDialog directly, because RefreshList reads EvrakTuru
    ''' and DepoNo set here; it returns only after the dialog closes.
    ''' </summary>
    Public Function FormShow(ByVal pType As typEvrakTuru, ByVal DepoNo_ As Integer)

        EvrakTuru = pType
        DepoNo = DepoNo_

        ' Sale and outgoing-return document types map to order type 0, and purchase and
        ' incoming-return types map to 1; any other type leaves sip_tip at its previous value.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_ToptanSatis, _
                typEvrakTuru.Irsaliye_PerakendeSatis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalSatis, _
                typEvrakTuru.Irsaliye_ToptanIadeCikis, _
                typEvrakTuru.Irsaliye_PerakendeIadeCikis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
                sip_tip = 0

            Case typEvrakTuru.Irsaliye_ToptanIadeAlis, _
                typEvrakTuru.Irsaliye_PerakendeIadeAlis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, _
                typEvrakTuru.Irsaliye_ToptanAlis, _
                typEvrakTuru.Irsaliye_PerakendeAlis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalAlis
                sip_tip = 1

        End Select

        RefreshList()
        Me.ShowDialog()

    End Function

    Private Function RefreshList()

        Dim sqlQuery As String = ""
        Dim sqlCon As String = ""
        Dim sqlConn As String = ""

        ' Builds the order-type fragment appended after WHERE (1=1); a document type in neither
        ' list adds no fragment, so orders of both types are listed.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_ToptanSatis, _
                typEvrakTuru.Irsaliye_PerakendeSatis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalSatis, _
                typEvrakTuru.Irsaliye_ToptanIadeCikis, _
                typEvrakTuru.Irsaliye_PerakendeIadeCikis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
                sqlConn += " AND SIPARISLER.sip_tip = 0 "

            Case typEvrakTuru.Irsaliye_ToptanIadeAlis, _
                typEvrakTuru.Irsaliye_PerakendeIadeAlis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, _
                typEvrakTuru.Irsaliye_ToptanAlis, _
                typEvrakTuru.Irsaliye_PerakendeAlis, _
                typEvrakTuru.Irsaliye_IhracKayitliMalAlis
                sqlConn += " AND SIPARISLER.sip_tip = 1 "

        End Select

        ' With this setting at 1, one joined query on dbConn returns counts and customer details
        ' together; otherwise the counts come from the local database.
        If glb_SipSevkOnlineSec = 1 Then

            Dim OnlineConection As Boolean = False
            ' OnlineConection records whether this method opened the connection, so Finally stops
            ' it only in that case and leaves a connection the caller already had open untouched.
            If Not dbConn.State = ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Function
                End If
                OnlineConection = True
            End If

            ' An order line counts only when it is not closed, is of kind 0 and still has quantity
            ' left. For example, sip_miktar 10 with sip_teslim_miktar 4 leaves 6 and is counted,
            ' while 10 with 10 leaves 0 and is dropped. COUNT gives order lines per customer.
            sqlCon = "SELECT     CARI_HESAPLAR.cari_RECno, COUNT(SIPARISLER.sip_musteri_kod) AS ToplamSiparis,SIPARISLER.sip_musteri_kod, CARI_HESAPLAR.cari_unvan1 " & _
                     " FROM         SIPARISLER INNER JOIN " & _
                     "                     CARI_HESAPLAR ON SIPARISLER.sip_musteri_kod = CARI_HESAPLAR.cari_kod " & _
                     " WHERE     (1 = 1) " & sqlConn & _
                     " AND (SIPARISLER.sip_depono = " & DepoNo & ") AND (SIPARISLER.sip_kapat_fl = 0) AND  " & _
                     "                     (SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar > 0) AND (SIPARISLER.sip_cins = 0) " & _
                     " GROUP BY SIPARISLER.sip_musteri_kod, CARI_HESAPLAR.cari_unvan1,CARI_HESAPLAR.cari_RECno"

            Dim dr As SqlDataReader
            Dim command As SqlCommand
            Dim item As ListViewItem

            Try

                command = New SqlCommand()
                command.Connection = dbConn
                command.CommandText = sqlCon

                dr = command.ExecuteReader

                While dr.Read()
                    item = New ListViewItem
                    ' Columns are record number, order count, customer code and title, with 0
                    ' passed to IfDBNull as the fallback; btnSelect depends on the code being the
                    ' third column.
                    item.Text = IfDBNull(dr("cari_RecNo"), 0) : item.SubItems.Add(IfDBNull(dr("ToplamSiparis"), 0)) : item.SubItems.Add(IfDBNull(dr("sip_musteri_kod"), 0)) : item.SubItems.Add(IfDBNull(dr("cari_unvan1"), 0))
                    lwList.Items.Add(item)
                End While

            Catch ex As Exception
                ' Errors are shown and then swallowed, so the list keeps whatever rows were added
                ' before the failure.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                If dr IsNot Nothing Then dr.Close()
                If OnlineConection Then
                    StopDBConn()
                End If
            End Try


        Else

            ' The local query has no join to the customer table, so only code and count come back
            ' here; names are looked up row by row below.
            sqlQuery = "SELECT  SIPARISLER.sip_musteri_kod,COUNT(SIPARISLER.sip_musteri_kod) as ToplamSiparis " & _
            " FROM SIPARISLER " & _
            "  WHERE (1=1)  " & sqlConn & _
            "  AND (SIPARISLER.sip_depono=" & DepoNo & ") AND (SIPARISLER.sip_kapat_fl = 0) " & _
            " AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " & _
            " AND (SIPARISLER.sip_cins=0) " & _
            " GROUP BY " & _
            " SIPARISLER.sip_musteri_kod "

            Dim cmd As SqlCeCommand
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = sqlQuery
            Dim dr As SqlCeDataReader
            dr = cmd.ExecuteReader()

            ' Customer details come from the remote server when glb_OnlineCariKart is 1, and from
            ' the local CARI_HESAPLAR table otherwise.
            If glb_OnlineCariKart = 1 Then

                Dim OnlineConection As Boolean = False
                If Not dbConn.State = ConnectionState.Open Then
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                        ' The outer local reader and command are released here because no Try
                        ' covers this early exit.
                        dr.Close() : dr.Dispose() : cmd.Dispose()
                        Exit Function
                    End If
                    OnlineConection = True
                End If
                Dim cmdOnln As SqlClient.SqlCommand
                cmdOnln = New SqlClient.SqlCommand
                cmdOnln.Connection = dbConn

                Dim drOnln As SqlClient.SqlDataReader
                Dim item As ListViewItem

                Try
                While dr.Read
                    item = New ListViewItem
                    ' Runs one parameterised lookup per order row and reuses the command;
                    ' parameters are cleared on each pass so only the current code is bound.
                    cmdOnln.CommandText = " SELECT cari_RECno,cari_kod,cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod=@kod "
                    cmdOnln.Parameters.Clear()
                    cmdOnln.Parameters.Add(New SqlClient.SqlParameter("@kod", dr("sip_musteri_kod")))
                    drOnln = cmdOnln.ExecuteReader
                    ' When no customer matches, the item is still added, but with no text and no
                    ' columns.
                    If drOnln.Read() Then
                        item.Text = CInt(IfDBNull(drOnln("cari_RECno"), 0))
                        item.SubItems.Add(IfDBNull(dr("ToplamSiparis"), 0))
                        item.SubItems.Add(IfDBNull(drOnln("cari_kod"), 0))
                        item.SubItems.Add(IfDBNull(drOnln("cari_unvan1"), 0))
                    End If
                    ' Closed before the next outer Read so the command can open its next reader.
                    drOnln.Close()
                    Me.lwList.Items.Add(item)
                End While
                Catch
                    If drOnln IsNot Nothing Then drOnln.Close()
                    dr.Close() : dr.Dispose() : cmd.Dispose()
                    Throw
                Finally
                    If OnlineConection Then
                        StopDBConn()
                    End If
                End Try

            Else

                Dim item As ListViewItem
                Dim drModem As SqlCeDataReader
                Dim cmdModem As New SqlCeCommand
                cmdModem.Connection = dbConnCE

                While dr.Read
                    item = New ListViewItem
                    cmdModem.CommandText = " SELECT cari_RECno,cari_kod,cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod=@kod "
                    cmdModem.Parameters.Clear()
                    cmdModem.Parameters.Add(New SqlCeParameter("@kod", dr("sip_musteri_kod")))
                    drModem = cmdModem.ExecuteReader

                    If drModem.Read() Then
                        item.Text = CInt(IfDBNull(drModem("cari_RECno"), 0))
                        item.SubItems.Add(IfDBNull(dr("ToplamSiparis"), 0))
                        item.SubItems.Add(IfDBNull(drModem("cari_kod"), 0))
                        item.SubItems.Add(IfDBNull(drModem("cari_unvan1"), 0))

                    End If
                    ' The inner reader is closed on every pass before the outer reader advances on
                    ' the same local connection.
                    drModem.Close() : drModem.Dispose()
                    Me.lwList.Items.Add(item)
                End While
                cmdModem.Dispose()

            End If

            ' Both customer-lookup paths reach this line to release the outer local reader and its
            ' command.
            dr.Close() : dr.Dispose() : cmd.Dispose()

        End If

    End Function

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' Without a selection nothing happens and the dialog stays open.
        If lwList.SelectedIndices.Count <= 0 Then
            Exit Sub
        End If

        ' Only the first selected row is used.
        CariKod = lwList.Items(lwList.SelectedIndices(0)).SubItems(2).Text
        Me.Result = MsgBoxResult.Ok

        Me.Close()

    End Sub

    ''' <summary>
    ''' Result stays at its Cancel default.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click

        Me.Close()

    End Sub

    Private Sub cmdTumunuGoster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTumunuGoster.Click

        ' Reports Ok without assigning CariKod, so CariKod keeps its earlier value, which is
        ' Nothing on a new form.
        Me.Result = MsgBoxResult.Ok
        Me.Close()

    End Sub

End Class
