' Pulls data from the remote SQL Server connection (dbConn) into the local SQL Server CE store
' (dbConnCE) for three button-driven jobs: open supplier orders with their size movements,
' per-depot stock balances, and the daily route table. The download routines follow the same
' shape: disable the controls, open or reuse the remote connection, copy rows while advancing
' ProgressBar1 and calling Application.DoEvents, then reset the bar and re-enable the controls.
' Runtime errors jump through On Error to an ERR_ block that closes the open reader and the
' connection and shows the error number and text. These routines return True on every path that
' reaches ExitThisFunction, including user cancel or nothing to download, and False otherwise.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in three passes. It first reads the matching remote order RECnos into SiparisListesi.
    ''' It then collects the open 'P' size movement RECnos of each order into BedenListesi and loads
    ''' each order that is missing locally. Finally it loads each of those size movements. Rows
    ''' copied here get bTransfer set to ECommRetCode.iSUCCESS before Insert_Local.
    ''' </summary>
    Private Function VerilenSiparisIndir() As Boolean
        On Error GoTo ERR_
        Dim lRecno As Long
        Dim nIndex As Integer
        Dim nIslenenKayit As Integer
        Dim mTotalKayit As Double
        Dim sWhere As String
        Dim dbCommand As SqlCommand
        ' Set only when this call opened dbConn, so an already open connection that belongs to the
        ' caller is left open at exit.
        Dim bConnectionOpened As Boolean
        Dim BedenListesi As ArrayList
        Dim SiparisListesi As ArrayList
        Dim dbCommandLocal As SqlCeCommand
        Dim Siparisler As clsSIPARISLER
        Dim BEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim drTmp2 As SqlDataReader
        Dim bReturn As Boolean = False
        dbCommand = New SqlCommand
        bConnectionOpened = False
        Siparisler = New clsSIPARISLER(True, False)
        BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

        BedenListesi = New ArrayList
        SiparisListesi = New ArrayList

        DisableControls()
        txtState.Text = "Uzak sunucu bağlantısı kuruluyor..."
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                txtState.Text = "Bağlantı başarız oldu!"
                GoTo ExitThisFunction
            End If
            bConnectionOpened = True
        End If
        dbCommand.Connection = dbConn
        txtState.Text = "Bağlantı başarılı." & vbNewLine & txtState.Text
        txtState.Text = "Toplam kayıt hesaplanıyor." & vbNewLine & txtState.Text

        ' Each fragment starts with AND so it can follow the WHERE (1=1) seed. The parameters stay
        ' on dbCommand and serve both the count and the list query. Example: start "C001" with an
        ' empty end adds only the lower bound and one parameter.
        sWhere = ""
        If Trim(sStartCariKod) <> "" Then
            sWhere = sWhere & "AND (sip_musteri_kod>=@StartCariKod)"
            dbCommand.Parameters.AddWithValue("@StartCariKod", Trim(sStartCariKod))
        End If
        If Trim(sEndCariKod) <> "" Then
            sWhere = sWhere & "AND (sip_musteri_kod<=@EndCariKod)"
            dbCommand.Parameters.AddWithValue("@EndCariKod", Trim(sEndCariKod))
        End If

        mTotalKayit = 0
        ' These filters must stay identical to the list query below, because mTotalKayit becomes
        ' ProgressBar1.Maximum for the loops that step Value once per listed order.
        dbCommand.CommandText = "SELECT Count(*) as ToplamKayit FROM dbo.SIPARISLER  " & _
        " WHERE (1=1) " & _
        " AND (sip_depono=" & glb_dep_no & ") " & _
        " AND (sip_tip=1) " & _
        " AND (sip_kapat_fl = 0) " & _
        " AND ((sip_miktar - sip_teslim_miktar) > 0) " & _
        " AND (sip_cins=0) " & _
        sWhere & " " & _
        " "
        mTotalKayit = IfDBNull(dbCommand.ExecuteScalar, 0)

        ' A zero count or a "No" answer skips to ExitThisFunction with nothing changed locally,
        ' and the function still returns True.
        If mTotalKayit <= 0 Then
            txtState.Text = "İndirilecek kayıt yok." & vbNewLine & txtState.Text
            GoTo ExitThisFunction
        Else
            If MsgBox("Indirilecek toplam kayıt:" & mTotalKayit & vbNewLine & "İndirmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Indir?") <> MsgBoxResult.Yes Then _
                GoTo ExitThisFunction
            txtState.Text = "İndirilecek kayıt: " & mTotalKayit & vbNewLine & txtState.Text
            txtState.Text = "İndiriliyor..." + vbNewLine + txtState.Text
        End If

        dbCommandLocal = New SqlCeCommand
        dbCommandLocal.Connection = dbConnCE

        ' Movements are deleted before orders because the subquery finds their RECnos in local
        ' SIPARISLER. Reversing the two deletes would leave the matching movement rows behind.
        ' Only bTransfer = -1 rows go; -2 rows are kept.
        dbCommandLocal.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE bTransfer = -1 AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno IN (SELECT sip_RECno FROM SIPARISLER WHERE sip_tip=1 AND bTransfer = -1)"
        dbCommandLocal.ExecuteNonQuery()
        dbCommandLocal.CommandText = "DELETE FROM SIPARISLER WHERE sip_tip=1 AND bTransfer = -1"
        dbCommandLocal.ExecuteNonQuery()

        ProgressBar1.Maximum = CInt(mTotalKayit)
        ProgressBar1.Value = 0
        dbCommand.CommandText = "SELECT sip_RECno FROM dbo.SIPARISLER  " & _
        " WHERE (1=1) " & _
        " AND (sip_depono=" & glb_dep_no & ") " & _
        " AND (sip_tip=1) " & _
        " AND (sip_kapat_fl = 0) " & _
        " AND ((sip_miktar - sip_teslim_miktar) > 0) " & _
        " AND (sip_cins=0) " & _
        sWhere & " " & _
        " ORDER BY " & _
        " sip_tarih" & ", " & _
        "sip_evrakno_seri" & ", " & _
        "sip_evrakno_sira" & " " & _
        ""
        drTmp2 = dbCommand.ExecuteReader

        ' This pass only gathers RECnos and closes the reader before more commands run, since
        ' SqlClient allows one open reader per connection without MARS.
        Do While drTmp2.Read
            ProgressBar1.Value += 1
            Application.DoEvents()
            Siparisler = New clsSIPARISLER(True, False)
            Siparisler.sip_RECno = IfDBNull(drTmp2("sip_RECno"), 0)
            SiparisListesi.Add(Siparisler)
        Loop
        drTmp2.Close()

        If mTotalKayit > 0 Then
            ProgressBar1.Maximum = CInt(mTotalKayit)
        End If
        ProgressBar1.Value = 0
        For lRecno = 0 To SiparisListesi.Count - 1
            ProgressBar1.Value += 1
            Application.DoEvents()
            ' Only movements of type 'P' that belong to this order and still have HarGor above
            ' TesMik are collected, for example 10 ordered with 4 delivered.
            dbCommand.CommandText = "SELECT BdnHar_RECno FROM dbo.BEDEN_HAREKETLERI  " & _
              " WHERE BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = " & DirectCast(SiparisListesi.Item(lRecno), clsSIPARISLER).sip_RECno & " AND BdnHar_HarGor-BdnHar_TesMik>0 "
            drTmp2 = dbCommand.ExecuteReader
            Do While drTmp2.Read
                BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                BEDEN_HAREKETLERI.BdnHar_RECno = IfDBNull(drTmp2("BdnHar_RECno"), 0)
                BedenListesi.Add(BEDEN_HAREKETLERI)
            Loop
            drTmp2.Close()

            ' Orders already present locally with bTransfer = -2 survived the earlier delete, so
            ' counting them here keeps the same order from being inserted twice.
            dbCommandLocal.CommandText = "SELECT COUNT(sip_RECno) as nToplamIslenenSiparis FROM SIPARISLER WHERE bTransfer = -2 AND sip_RECno = " & DirectCast(SiparisListesi.Item(lRecno), clsSIPARISLER).sip_RECno
            nIslenenKayit = dbCommandLocal.ExecuteScalar
            If nIslenenKayit = 0 Then
                ' Select_Online fills the object from the server using the sip_RECno set in the
                ' first pass, and Insert_Local then writes the full record to the CE database.
                DirectCast(SiparisListesi.Item(lRecno), clsSIPARISLER).Select_Online()
                DirectCast(SiparisListesi.Item(lRecno), clsSIPARISLER).bTransfer = ECommRetCode.iSUCCESS
                DirectCast(SiparisListesi.Item(lRecno), clsSIPARISLER).Insert_Local()
            End If

        Next

        ' Maximum is only changed for a non-empty list. With no movements the loop below does not
        ' run, so the stale maximum is never used.
        If BedenListesi.Count > 0 Then
            ProgressBar1.Maximum = BedenListesi.Count
        End If
        ProgressBar1.Value = 0
        For lRecno = 0 To BedenListesi.Count - 1
            ProgressBar1.Value += 1
            Application.DoEvents()
            dbCommandLocal.CommandText = "SELECT COUNT(BdnHar_RECno) as nToplamIslenenSiparis FROM BEDEN_HAREKETLERI WHERE bTransfer = -2 AND BdnHar_RECno = " & DirectCast(BedenListesi.Item(lRecno), clsBEDEN_HAREKETLERI).BdnHar_RECno
            nIslenenKayit = dbCommandLocal.ExecuteScalar
            If nIslenenKayit = 0 Then
                DirectCast(BedenListesi.Item(lRecno), clsBEDEN_HAREKETLERI).Select_Online()
                DirectCast(BedenListesi.Item(lRecno), clsBEDEN_HAREKETLERI).bTransfer = ECommRetCode.iSUCCESS
                DirectCast(BedenListesi.Item(lRecno), clsBEDEN_HAREKETLERI).Insert_Local()
            End If
        Next

        ' Starting nIndex at 0 makes the first check always run. Each later check runs only if
        ' every earlier count was zero. Closed orders are purged only when no header rows with
        ' bTransfer = 0 are waiting in either movement table.
        nIndex = 0
        dbCommandLocal = New SqlCeCommand
        dbCommandLocal.Connection = dbConnCE

        If nIndex = 0 Then
            dbCommandLocal.CommandText = "SELECT COUNT(*) as nToplamKayit FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer = 0 "
            nIndex = dbCommandLocal.ExecuteScalar
        End If

        If nIndex = 0 Then
            dbCommandLocal.CommandText = "SELECT COUNT(*) as nToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0"
            nIndex = dbCommandLocal.ExecuteScalar
        End If

        If nIndex = 0 Then
            ' Removes local copies of orders closed on the server (sip_kapat_fl <> 0) in either
            ' transfer state. Movements are again deleted first so the subquery can still see
            ' their orders.
            dbCommandLocal.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE (bTransfer = -1 OR bTransfer = -2) AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno IN (SELECT sip_RECno FROM SIPARISLER WHERE sip_tip=1 AND sip_kapat_fl <> 0 AND (bTransfer = -1 OR bTransfer = -2))"
            dbCommandLocal.ExecuteNonQuery()
            dbCommandLocal.CommandText = "DELETE FROM SIPARISLER WHERE sip_tip=1  AND sip_kapat_fl <> 0 AND (bTransfer = -1 OR bTransfer = -2)"
            dbCommandLocal.ExecuteNonQuery()

        End If

        dbCommandLocal.Dispose()

        txtState.Text = "Sevk edilecek siparişlerin idirilmesi tamamlandı." & vbNewLine & txtState.Text


ExitThisFunction:

        If bConnectionOpened = True Then
            StopDBConn()
        End If
        EnableControls()
        ProgressBar1.Value = 0
        Return True

' Reached only through On Error. bReturn is still False here, so callers can tell a failure apart
' from an early exit.
ERR_:
        If IsNothing(drTmp2) = False Then drTmp2.Close()
        If bConnectionOpened = True Then
            StopDBConn()
        End If
        ProgressBar1.Value = 0
        MsgBox("(VerilenSiparisIndir) Hata:" & Err.Number & "-" & Err.Description)
        EnableControls()
        Return bReturn
    End Function

    Private Sub cmdStokBakiyeleriIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStokBakiyeleriIndir.Click
        StokBakiyeIndir()
    End Sub

    ''' <summary>
    ''' Rebuilds local STOKBAKIYE as one row per stock code per depot. Depots come from the
    ''' comma-separated glb_sDepoList, or from glb_dep_no when that list is blank. Quantities come
    ''' from the server function fn_DepodakiMiktar.
    ''' </summary>
    Private Function StokBakiyeIndir() As Boolean
        On Error GoTo ERR_
        Dim dbCommand As SqlCommand
        Dim bConnectionOpened As Boolean
        Dim dtmp As SqlDataReader
        Dim lRecno As Long
        Dim dbCommandLocal As SqlCeCommand
        Dim bReturn As Boolean = False
        Dim sqlCommand As String
        Dim i As Integer

        ' When the local stock movements are not all transferred, answering No returns False
        ' before any connection or table is touched.
        If IsAllStokHareketAreTransferred() = False Then
            ' stok hareketlerini gönder ve yeniden aç
            If MsgBox("Sisteme gönderilmemiş veriler var. Stoklar indirilminmi?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return bReturn
            End If
        End If

        bConnectionOpened = False
        dbCommand = New SqlCommand
        lRecno = 0
        ProgressBar1.Value = 0
        txtState.Text = "Uzak sunucu bağlantısı kuruluyor..." + vbNewLine
        If dbConn.State <> ConnectionState.Open Then
            ' This return happens before DisableControls and before bProses is set, so there is no
            ' UI state to restore.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Return bReturn
            End If
            bConnectionOpened = True
        End If
        bProses = True
        DisableControls()
        Create_STOKBAKIYE(False)
        txtState.Text = "Bağlantı kuruldu. İndirilecek veriler hesaplanıyor." + vbNewLine + txtState.Text

        ' Every row is deleted first, so after a full run the table holds only this download.
        ' After a cancel it holds a partial set.
        dbCommandLocal = New SqlCeCommand
        dbCommandLocal.Connection = dbConnCE
        dbCommandLocal.CommandText = "DELETE FROM STOKBAKIYE"
        dbCommandLocal.ExecuteNonQuery()

        If Trim(glb_sDepoList) <> "" Then
            ' virgülle ayrılmış depo listesi
            Dim txtList As ArrayList
            txtList = New ArrayList
            ' Each list item is pasted into the SQL text as the depot number, so items must be
            ' numeric. For example "1,3" gives two passes with dep_no 1 and then 3.
            txtList.AddRange(Split(glb_sDepoList, ",", , CompareMethod.Binary))
            For i = 0 To txtList.Count - 1
                ' sorgu
                sqlCommand = "SELECT sto_kod,sto_isim,sto_birim1_ad, " & txtList.Item(i) & " as dep_no," & _
               "dbo.fn_DepodakiMiktar(sto_kod," & txtList.Item(i) & ",'18991230') as mMiktar FROM STOKLAR"

                dbCommand.Connection = dbConn
                ' The count wraps the exact select as derived table XXX, so it matches the rows
                ' the reader will return. Depots with no rows are skipped with Continue For.
                dbCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM (" & sqlCommand & ") XXX"
                lRecno = IfDBNull(dbCommand.ExecuteScalar, 0)
                If lRecno <= 0 Then
                    Continue For
                End If

                txtState.Text = "İndirilecek toplam kayıt:" & lRecno & vbNewLine & txtState.Text
                txtState.Text = "İndiriliyor..." + vbNewLine + txtState.Text
                ' Maximum is reset for each depot but Value is not, so the guard below keeps Value
                ' from ever being set above Maximum.
                ProgressBar1.Maximum = CInt(lRecno)

                dbCommand.CommandText = sqlCommand
                dtmp = dbCommand.ExecuteReader
                Do While dtmp.Read
                    If ProgressBar1.Value < ProgressBar1.Maximum Then
                        ProgressBar1.Value += 1
                    End If
                    Application.DoEvents()
                    ' The flag is polled after DoEvents on every row. A cancel clears the flag,
                    ' closes the reader and exits normally. Rows inserted so far stay in
                    ' STOKBAKIYE and the function returns True.
                    If glb_ProsesCanceled = True Then
                        glb_ProsesCanceled = False
                        dtmp.Close()
                        txtState.Text = "İşlem durduruldu!" + vbNewLine + txtState.Text
                        GoTo ExitThisFunction
                    End If
                    ' Depot and quantity are concatenated into the SQL, while sto_kod goes in as a
                    ' parameter. Parameters.Clear is needed because the command is reused for
                    ' every row, and adding @sto_kod again would create a duplicate.
                    dbCommandLocal.CommandText = "INSERT INTO STOKBAKIYE (sto_kod,sto_dep_no,sto_miktar) " & _
                    "VALUES(@sto_kod," & IfDBNull(dtmp.Item("dep_no"), 0) & "," & CommaToPoint(IfDBNull(dtmp.Item("mMiktar"), 0)) & ")"
                    dbCommandLocal.Parameters.Clear()
                    dbCommandLocal.Parameters.AddWithValue("@sto_kod", IfDBNull(dtmp.Item("sto_kod"), ""))
                    dbCommandLocal.ExecuteNonQuery()
                Loop
                dtmp.Close()
            Next


        Else

            ' Single-depot path using glb_dep_no. It reads the count through a reader instead of
            ' ExecuteScalar but gets the same number.
            sqlCommand = "SELECT sto_kod,sto_isim,sto_birim1_ad, " & glb_dep_no & " as dep_no," & _
           "dbo.fn_DepodakiMiktar(sto_kod," & glb_dep_no & ",'18991230') as mMiktar FROM STOKLAR"

            dbCommand.Connection = dbConn
            dbCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM (" & sqlCommand & ") XXX"
            dtmp = dbCommand.ExecuteReader
            If dtmp.Read Then
                lRecno = IfDBNull(dtmp.Item("ToplamKayit"), 0)
            End If
            dtmp.Close()
            If lRecno <= 0 Then
                GoTo ExitThisFunction
            End If

            txtState.Text = "İndirilecek toplam kayıt:" & lRecno & vbNewLine & txtState.Text
            txtState.Text = "İndiriliyor..." + vbNewLine + txtState.Text
            ProgressBar1.Maximum = CInt(lRecno)

            dbCommand.CommandText = sqlCommand
            dtmp = dbCommand.ExecuteReader
            Do While dtmp.Read
                If ProgressBar1.Value < ProgressBar1.Maximum Then
                    ProgressBar1.Value += 1
                End If
                Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    glb_ProsesCanceled = False
                    dtmp.Close()
                    txtState.Text = "İşlem durduruldu!" + vbNewLine + txtState.Text
                    GoTo ExitThisFunction
                End If
                dbCommandLocal.CommandText = "INSERT INTO STOKBAKIYE (sto_kod,sto_dep_no,sto_miktar) " & _
                "VALUES(@sto_kod," & IfDBNull(dtmp.Item("dep_no"), 0) & "," & CommaToPoint(IfDBNull(dtmp.Item("mMiktar"), 0)) & ")"
                dbCommandLocal.Parameters.Clear()
                dbCommandLocal.Parameters.AddWithValue("@sto_kod", IfDBNull(dtmp.Item("sto_kod"), ""))
                dbCommandLocal.ExecuteNonQuery()
            Loop
            dtmp.Close()
        End If
ExitThisFunction:

        ' dbCommandLocal is assigned before every jump to this label, so disposing it here is
        ' reached on every normal and cancel path.
        dbCommandLocal.Dispose()

        ProgressBar1.Value = 0
        If bConnectionOpened = True Then
            StopDBConn()
        End If
        txtState.Text = "Stok bakiye İndirme işlemi bitti." & vbNewLine & txtState.Text
        bProses = False
        bReturn = True
        EnableControls()

        Return bReturn
ERR_:
        If IsNothing(dtmp) = False Then
            dtmp.Close()
        End If
        bProses = False
        If bConnectionOpened = True Then
            StopDBConn()
        End If
        EnableControls()

        MsgBox("(StokBakiyeIndir) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function


    Private Sub cmdRootIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRootIndir.Click
        root_indir()
    End Sub

    ''' <summary>
    ''' Refuses to run while completed local routes are still unsent. Otherwise it always opens its
    ''' own connection and checks that the server has a user table named tbRoot. When
    ''' glb_OnlineRootTakibi is 0, it rebuilds local tbRoot from today's unfinished tasks for
    ''' glb_CariTemsilciKodu; any other value only reports online mode.
    ''' </summary>
    Private Function root_indir() As Boolean
        On Error GoTo ERR_
        Dim Root As clsRoot
        Dim dbCommand As SqlCommand
        Dim bConnectionOpened As Boolean
        Dim bRootExist As Boolean
        Dim dtmp As SqlDataReader

        dbCommand = New SqlCommand
        bConnectionOpened = False
        bRootExist = False
        Root = New clsRoot

        Dim bReturn As Boolean = False
        ' Returns False before any control is disabled. GonderilmemisRootVarMi has already shown
        ' the message.
        If GonderilmemisRootVarMi() = True Then
            Return bReturn
        End If
        DisableControls()

        Timer1.Enabled = True
        bProses = True
        ProgressBar1.Value = 0
        glb_ProsesCanceled = False
        txtState.Text = "SQL Server Bağlantısı kuruluyor..." + vbNewLine
        Application.DoEvents()
        ' Unlike the other routines, this one starts the connection without checking its state.
        ' That is why the exit path below calls StopDBConn unconditionally, even after a failed
        ' start.
        If StartDBConn() = False Then
            txtState.Text = "SQL Servera bağlanılamadı!" & vbNewLine & txtState.Text
            GoTo ExitThisFunction
        End If
        dbCommand.Connection = dbConn
        ' xtype 'U' limits the match to user tables. Like without wildcards behaves as an equality
        ' test under the server collation.
        dbCommand.CommandText = "SELECT TOP 1 * FROM sysobjects WHERE name Like 'tbRoot' and xtype ='U'"
        dtmp = dbCommand.ExecuteReader
        If dtmp.Read Then
            bRootExist = True
        End If
        dtmp.Close()
        If bRootExist = False Then
            txtState.Text = "Root tablosu bulunamadı." & vbNewLine & txtState.Text
            Application.DoEvents()
        Else
            glb_ProsesCanceled = False
            If glb_OnlineRootTakibi = 0 Then
                txtState.Text = "Root indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                ' Dropping and recreating discards every local route row. The unsent-route check
                ' at the start keeps finished but untransferred tasks from being lost here.
                Root.DropTable()
                Root.CreateTable_Local()

                ' The filter begins with AND so it can be appended to the download query. It keeps
                ' only tasks that are not finished, dated today through SQLDateTime, and assigned
                ' to the current representative code.
                Root.sFilter = " AND bGorevTamam=0 AND dtTarih = " & SQLDateTime(Today) & " AND sPersonelKod = '" & glb_CariTemsilciKodu & "'"
                Root.Download_All_FromServer(False)

            Else
                txtState.Text = "Root ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If
        End If

ExitThisFunction:
        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False

        glb_ProsesCanceled = False
        ProgressBar1.Value = 0
        txtState.Text = "Güncelleme tamamlandı." & vbNewLine & txtState.Text
        Return True

ERR_:
        If IsNothing(dtmp) = False Then
            dtmp.Close()
        End If
        StopDBConn()
        EnableControls()

        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False

        ProgressBar1.Value = 0
        MsgBox("(DownloadFromServer) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Returns True, after warning the user, when local tbRoot has finished tasks (bGorevTamam=1)
    ''' with bTransfer=0. If the query itself fails it shows the error and returns False, so
    ''' root_indir goes ahead.
    ''' </summary>
    Private Function GonderilmemisRootVarMi() As Boolean
        On Error GoTo ERR_
        Dim nResult As Boolean
        nResult = False
        Dim dbCommand As SqlCeCommand
        Dim dtmp As SqlCeDataReader

        dbCommand = New SqlCeCommand
        dbCommand.Connection = dbConnCE

        dbCommand.CommandText = "SELECT count(*) as ToplamKayit FROM tbRoot WHERE bTransfer=0 AND bGorevTamam=1"
        dtmp = dbCommand.ExecuteReader
        If dtmp.Read Then
            If IfDBNull(dtmp.Item("ToplamKayit"), 0) <> 0 Then
                MsgBox("Gönderilmemiş Root var. Önce gönderim yapmalısınız!")
                nResult = True
            End If
        End If
        dtmp.Close()
        dtmp.Dispose()
        dbCommand.Dispose()
        Return nResult
ERR_:
        If IsNothing(dtmp) = False Then
            dtmp.Close()
        End If
        MsgBox("(GonderilmemisRootVarMi) Hata:" & Err.Number & "-" & Err.Description)
        Return nResult
    End Function

    Private Sub cmdKartlariIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKartlariIndir.Click
        DownloadFromServer(True, False)
    End Sub

    Private Sub cmdCariRiskBakiyeIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCariRiskBakiyeIndir.Click
        CariRiskBakiyeIndir()
    End Sub


End Class
