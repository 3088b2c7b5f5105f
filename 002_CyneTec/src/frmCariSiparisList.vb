' Shows a modal list of open order lines for one customer account, with the quantity still to be
' delivered. FormShow must run first: it stores the document type and customer code, loads the
' account record from the local or online source, and derives the order type. RefreshList then
' fills grSiparis from either the remote SQL Server connection or the local SQL CE database,
' depending on glb_SipSevkOnlineSec.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmCariSiparisList
    ''' <summary>
    ''' When empty, RefreshList adds no customer filter, so lines of every customer are listed.
    ''' </summary>
    Private sCariKod As String
    Private EvrakTuru As typEvrakTuru
    Private sip_tip As Integer
    ''' <summary>
    ''' Holds the account record loaded in FormShow, whose code and title are shown in the two text
    ''' boxes.
    ''' </summary>
    Private cCARI_HESAPLAR As New clsCARI_HESAPLAR(True, False)
    ''' <summary>
    ''' Builds the filter once and runs the same aggregate query through SqlClient or SqlCe, binding
    ''' the result to grSiparis; any error is shown in a message box rather than raised to the
    ''' caller.
    ''' </summary>
    Private Sub RefreshList(ByVal sip_tip As Integer)
        On Error GoTo Hata_Renamed
        Dim myDataTable As New DataTable

        Dim daSiparis As SqlCeDataAdapter
        Dim drSiparis As SqlCeDataReader
        Dim daSiparisUZ As SqlDataAdapter
        Dim drSiparisUZ As SqlDataReader

        Dim bBaglandi As Boolean

        Dim strSQL As String
        Dim strArama As String = ""

        ' The @sip_musteri_kod placeholder is bound later in whichever branch runs, under the same
        ' empty check, so the clause and its parameter always come as a pair.
        If Not sCariKod = "" Then
            strArama = strArama & " AND SIPARISLER.sip_musteri_kod = @sip_musteri_kod"
        End If

        ' This repeats the sip_tip condition that the query also takes from the argument; FormShow
        ' derives both from the same document type, so they agree.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_PerakendeSatis, typEvrakTuru.Irsaliye_ToptanSatis, typEvrakTuru.Irsaliye_IhracKayitliMalSatis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
                strArama = strArama & " AND SIPARISLER.sip_tip = 0 "
            Case typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_ToptanAlis, typEvrakTuru.Irsaliye_IhracKayitliMalAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis
                strArama = strArama & " AND SIPARISLER.sip_tip = 1 "
            Case Else
        End Select

        If glb_SipSevkOnlineSec = 1 Then
            'ONLINE SEÇ
            If Not dbConn.State = ConnectionState.Open Then
                ' bBaglandi records that this method opened the connection, so only then is it
                ' closed again, both at the end and in the error handler.
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbInformation)
                    Exit Sub
                End If
                bBaglandi = True
            End If

            ' Remaining quantity is ordered minus delivered, summed per customer, date and stock.
            ' Example: two open lines for the same stock and date with 10-4 and 5-2 give Miktar 9;
            ' a line with 10 of 10 delivered is dropped by the > 0 condition.
            strSQL = "SELECT  SIPARISLER.sip_stok_kod AS Stok_Kod, STOKLAR.sto_isim as Stok_Isim,SUM((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar)) as Miktar," & _
                    "SIPARISLER.sip_tarih as Tarih FROM         SIPARISLER WITH (NOLOCK) INNER JOIN  STOKLAR WITH (NOLOCK) ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod " & _
                    " WHERE (1=1) " & strArama & " AND (SIPARISLER.sip_tip=" & sip_tip & ") " & _
                    " AND (SIPARISLER.sip_kapat_fl = 0) " & _
                    " AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " & _
                    " AND (SIPARISLER.sip_cins=0) " & _
                    " GROUP BY " & _
                    " SIPARISLER.sip_musteri_kod ,SIPARISLER.sip_tarih,SIPARISLER.sip_stok_kod, STOKLAR.sto_isim " & _
                    " ORDER BY " & _
                    " SIPARISLER.sip_tarih "


            daSiparisUZ = New SqlDataAdapter(strSQL, dbConn)
            If Not sCariKod = "" Then
                daSiparisUZ.SelectCommand.Parameters.AddWithValue("@sip_musteri_kod", sCariKod)
            End If
            daSiparisUZ.Fill(myDataTable)

            With grSiparis
                .DataSource = myDataTable

                ' Rows are selected only when the table has rows.
                If myDataTable.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With

            daSiparisUZ.Dispose()

            If bBaglandi = True Then StopDBConn()
        Else
            ' Same query for the local database, further limited to rows whose bTransfer is -1 or
            ' -2.
            strSQL = "SELECT " & _
                    "     SIPARISLER.sip_stok_kod AS Stok_Kod, STOKLAR.sto_isim as Stok_Isim, SUM(sip_miktar - sip_teslim_miktar) AS Miktar," & _
                    "SIPARISLER.sip_tarih AS Tarih " & _
                    " FROM         SIPARISLER INNER JOIN " & _
                    " STOKLAR ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod" & _
                    " WHERE (1=1) " & strArama & " AND (SIPARISLER.sip_tip=" & sip_tip & ") " & _
                    " AND (SIPARISLER.sip_kapat_fl = 0) " & _
                    " AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " & _
                    " AND (SIPARISLER.sip_cins=0)" & _
                    " AND (SIPARISLER.bTransfer=-1 OR SIPARISLER.bTransfer=-2) " & _
                    " GROUP BY" & _
                    " SIPARISLER.sip_musteri_kod, SIPARISLER.sip_tarih, SIPARISLER.sip_stok_kod, STOKLAR.sto_isim " & _
                    " ORDER BY" & _
                    " SIPARISLER.sip_tarih"


            daSiparis = New SqlCeDataAdapter(strSQL, dbConnCE)
            If Not sCariKod = "" Then
                daSiparis.SelectCommand.Parameters.AddWithValue("@sip_musteri_kod", sCariKod)
            End If
            daSiparis.Fill(myDataTable)

            With grSiparis
                .DataSource = myDataTable

                If myDataTable.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With

            daSiparis.Dispose()

        End If

        Exit Sub
' Releases the connection if this call opened it, then reports the error number and text.
Hata_Renamed:
        If Not IsNothing(drSiparis) Then drSiparis.Close()
        If Not IsNothing(drSiparisUZ) Then drSiparisUZ.Close()
        If bBaglandi = True Then StopDBConn()

        MsgBox("(RefreshList) Hata :" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Sets up the form and blocks until the dialog closes; cari_RECno chooses which account record
    ''' is loaded for display.
    ''' </summary>
    Public Sub FormShow(ByVal EvrakTuru_ As typEvrakTuru, ByVal cari_RECno As Long, ByVal sCariKod_ As String)
        On Error GoTo Hata_Renamed

        EvrakTuru = EvrakTuru_
        sCariKod = sCariKod_

        cCARI_HESAPLAR.cari_RECno = cari_RECno
        ' The account is read from the local store or the online source according to
        ' glb_OnlineCariKart.
        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            cCARI_HESAPLAR.Select_Local()
        Else
            cCARI_HESAPLAR.Select_Online()
        End If

        txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
        txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1

        ' Document types matching the outbound group use order type 0 and those matching the
        ' inbound group use 1; for any other type, RefreshList is not called and the dialog opens
        ' with an empty grid.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_PerakendeSatis, typEvrakTuru.Irsaliye_ToptanSatis, typEvrakTuru.Irsaliye_IhracKayitliMalSatis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
                sip_tip = 0
                RefreshList(sip_tip)
            Case typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_ToptanAlis, typEvrakTuru.Irsaliye_IhracKayitliMalAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis
                sip_tip = 1
                RefreshList(sip_tip)
            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi

            Case Else
        End Select
        ' Modal call; control returns here only after the form closes, for example through
        ' cmdVazgec.
        Me.ShowDialog()
        Exit Sub
Hata_Renamed:
        MsgBox("(FormShow) Hata :" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub
End Class
