' Copies PROFORMA_SIPARISLER rows from the server connection dbConn into the device's SQL Server
' CE table through dbConnCE, either as a full refresh or as an incremental pull. In full mode the
' local table is emptied first. In incremental mode the newest local pro_lastup_date narrows the
' shared sFilter to server rows changed at or after that moment. The server rows are counted into
' glb_ProsesMaxRecord, then streamed in update order. Each row is loaded into the class's pro_
' fields and handed to Insert_Local or Update_Local, while glb_ProsesActiveRecord and
' glb_ProsesCanceled drive progress and cancellation.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsPROFORMA_SIPARISLER
    ''' <summary>
    ''' Returns True once the read loop ends, including when it is cancelled part way. If the server
    ''' connection cannot be opened it shows a message and returns the default False. Exceptions
    ''' from any query pass out after the Finally cleanup.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim ConnStatus, Exist As Boolean
        Dim cmdMaster_SQL As New System.Data.SqlClient.SqlCommand
        Dim cmd_CE As New System.Data.SqlServerCe.SqlCeCommand
        Dim rdrMaster_CE As SqlServerCe.SqlCeDataReader = Nothing
        Dim rdrMaster_SQL As SqlClient.SqlDataReader = Nothing
        Dim cmdMaster_CE As New System.Data.SqlServerCe.SqlCeCommand
        Dim bProcessOK As Boolean = False
        ' sFilter is a shared field that incremental mode extends with a date condition; this copy
        ' lets the Finally block put it back, so later calls do not inherit the extra condition.
        Dim sOrjFiltre As String = sFilter

        'Veritabanı bağlantısı aktif değil ise, bağlantı saglaniyor.
        If dbConn.State <> ConnectionState.Open Then
            ' bProcessOK False means this call opens the connection itself and therefore must
            ' close it in Finally; True means the caller's open connection is left open.
            bProcessOK = False
            ConnStatus = StartDBConn()
            If ConnStatus = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' This exit happens before the Try, so the Finally cleanup does not run and
                ' sFilter has not been touched yet.
                Exit Function
            End If
        Else
            bProcessOK = True
        End If

        Try
        If Not bOnlyModified Then

            'Cihazdaki tablo temizleniyor. 
            cmd_CE.Connection = dbConnCE
            ' The delete ignores sFilter, so every local row is removed even when only the rows
            ' matching sFilter are downloaded again below.
            cmd_CE.CommandText = "DELETE FROM PROFORMA_SIPARISLER"
            cmd_CE.ExecuteNonQuery()
            cmd_CE.Dispose()
        Else

            'Tabloda degisiklige ugrayan bir kayit var ise;
            'bu kayitlarda en son hangi tarihte degisiklik yapilmis ise o tarih alınıyor.
            cmdMaster_CE.Connection = dbConnCE
            ' sFilter is appended raw after "WHERE 1=1 ", so it must be empty or begin with a
            ' condition such as " AND ...". MAX returns one row, which is NULL when no local row
            ' matches.
            cmdMaster_CE.CommandText = "SELECT MAX(pro_lastup_date) as MAX_EditDate " & _
                             "FROM PROFORMA_SIPARISLER " & _
                             "WHERE 1=1 " & sFilter
            rdrMaster_CE = cmdMaster_CE.ExecuteReader

            'degisiklik yapilmis ise son degisikligin yapildigi tarih saat alınıyor. 
            'Bu tarihten sonra sunucuda yapilan degisiklikler point edilerek
            'cihaza o kayitlar taşınıyor.
            'Son update tarihinden küçük kayitlar cihaza taşınmıyor. Çünkü bu kayıtlar daha önceden cihaza yapısırılmıştır.
            If rdrMaster_CE.Read Then
                If Not IsDBNull(rdrMaster_CE("MAX_EditDate")) Then
                    ' Uses >= rather than >, so rows stamped with exactly the newest local time
                    ' are fetched again and end up in Update_Local. For example, if the local
                    ' maximum is 10:00, server rows updated at 10:00 and later are pulled. A NULL
                    ' maximum adds no date condition, so every server row matching sFilter is
                    ' pulled.
                    sFilter = sFilter & " AND pro_lastup_date>=" & SQLDateTime(rdrMaster_CE("MAX_EditDate")) & " "
                End If
            End If
            rdrMaster_CE.Close()
            rdrMaster_CE.Dispose()
            cmdMaster_CE.Dispose()
        End If

        'Sunucudaki Kayit sayısı belirleniyor.
        cmdMaster_SQL.Connection = dbConn
        ' The count uses the same sFilter as the row query below, so glb_ProsesMaxRecord matches
        ' the number of rows the loop will visit unless the server data changes between the two
        ' queries.
        cmdMaster_SQL.CommandText = "SELECT COUNT(*) ToplamKayit " & _
                         "FROM PROFORMA_SIPARISLER " & _
                         "WHERE 1=1 " & sFilter
        rdrMaster_SQL = cmdMaster_SQL.ExecuteReader

        'Sunucu üzerinde bulunan kayıt sayısı, işlenecek kayıt miktarı olarak alınıyor.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If rdrMaster_SQL.Read Then
            glb_ProsesMaxRecord = IfDBNull(rdrMaster_SQL("ToplamKayit"), 0)
        End If
        ' The reader must be closed before cmdMaster_SQL runs again, because a SqlConnection
        ' allows only one open reader unless multiple active result sets are enabled.
        rdrMaster_SQL.Close()

        'Sunucudan kayıtlar çekilerek cihaza aktarılacak.
        cmdMaster_SQL.CommandText = "SELECT pro_RECno, pro_RECid_DBCno,pro_RECid_RECno,pro_SpecRecNo,pro_iptal,pro_fileid,pro_hidden,pro_kilitli," & _
                         " pro_degisti,pro_checksum,pro_create_user,pro_create_date,pro_lastup_user,pro_lastup_date,pro_special1," & _
                         " pro_special2,pro_special3,pro_firmano,pro_subeno,pro_tarihi,pro_testarihi,pro_tipi," & _
                         " pro_cinsi,pro_evrakno_seri,pro_evrakno_sira,pro_satirno,pro_belge_no,pro_belge_tarihi,pro_saticikodu," & _
                         " pro_mustkodu,pro_stokkodu,pro_bfiyati,pro_miktar,pro_birim_pntr,pro_tesmiktari,pro_tutari," & _
                         " pro_iskonto1,pro_iskonto2,pro_iskonto3,pro_iskonto4,pro_iskonto5,pro_iskonto6,pro_masraf1," & _
                         " pro_masraf2,pro_masraf3,pro_masraf4,pro_vergipntr,pro_vergi,pro_masrafvergipntr,pro_masrafvergi," & _
                         " pro_opno,pro_aciklama,pro_depono,pro_onaylayanKul_no,pro_vergisiz,pro_kapat,pro_cari_sormerk," & _
                         " pro_stok_sormerk,pro_dovizcinsi,pro_dovizkuru,pro_altdovizkuru,pro_adresno,pro_teslimturu,pro_cagrilabilir_fl," & _
                         " pro_sipDbID,pro_sipRecID,pro_isk_mas_1,pro_isk_mas_2,pro_isk_mas_3,pro_isk_mas_4,pro_isk_mas_5," & _
                         " pro_isk_mas_6,pro_isk_mas_7,pro_isk_mas_8,pro_isk_mas_9,pro_isk_mas_10,pro_sat_isk_mas1,pro_sat_isk_mas2," & _
                         " pro_sat_isk_mas3,pro_sat_isk_mas4,pro_sat_isk_mas5,pro_sat_isk_mas6,pro_sat_isk_mas7,pro_sat_isk_mas8,pro_sat_isk_mas9," & _
                         " pro_sat_isk_mas10,pro_aciklama2,pro_Exp_Imp_Kodu,pro_karoani,pro_durumu,pro_stalRecId_DBCno,pro_stalRecId_RECno," & _
                         " pro_planlananmiktar,pro_teklifRecId_DBCno,pro_teklifRecId_RECno,pro_parti_kodu,pro_lot_no,pro_projekodu,pro_fiyat_liste_no," & _
                         " pro_Otv_Pntr,pro_Otv_Vergi,pro_otvtutari,pro_OtvVergisiz_Fl,pro_paket_kod" & _
                         " FROM PROFORMA_SIPARISLER " & _
                         " WHERE 1=1 " & sFilter
        ' Rows arrive oldest update first, with pro_RECno as the tie-breaker. After a cancelled
        ' run, the rows already copied are therefore the oldest ones, and the next incremental run
        ' restarts from the newest of them.
        cmdMaster_SQL.CommandText &= "  ORDER BY pro_lastup_date,pro_RECno "

        rdrMaster_SQL = cmdMaster_SQL.ExecuteReader

        'Tabloda update ve insert yapmak için kayıt set edilerek gerekli aksiyon kayıt üzerinde yapılır.
        While rdrMaster_SQL.Read

            ' Counts rows as they are read, so progress is shown against glb_ProsesMaxRecord.
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1


            ' Insert_Local and Update_Local take no arguments, so the current row reaches them
            ' only through these class fields, which are filled here one column at a time.
            pro_RECno = IfDBNull(rdrMaster_SQL("pro_RECno"), 0)
            pro_RECid_DBCno = IfDBNull(rdrMaster_SQL("pro_RECid_DBCno"), 0)
            pro_RECid_RECno = IfDBNull(rdrMaster_SQL("pro_RECid_RECno"), 0)
            pro_SpecRecNo = IfDBNull(rdrMaster_SQL("pro_SpecRecNo"), 0)
            pro_iptal = IfDBNull(rdrMaster_SQL("pro_iptal"), 0)
            pro_fileid = IfDBNull(rdrMaster_SQL("pro_fileid"), 0)
            pro_hidden = IfDBNull(rdrMaster_SQL("pro_hidden"), 0)
            pro_kilitli = IfDBNull(rdrMaster_SQL("pro_kilitli"), 0)
            pro_degisti = IfDBNull(rdrMaster_SQL("pro_degisti"), 0)
            pro_checksum = IfDBNull(rdrMaster_SQL("pro_checksum"), 0)
            pro_create_user = IfDBNull(rdrMaster_SQL("pro_create_user"), 0)
            ' NULL dates become 1 January 1900, NULL numbers become 0, and NULL text becomes an
            ' empty string, so no field is left holding DBNull.
            pro_create_date = IfDBNull(rdrMaster_SQL("pro_create_date"), DateSerial(1900, 1, 1))
            pro_lastup_user = IfDBNull(rdrMaster_SQL("pro_lastup_user"), 0)
            pro_lastup_date = IfDBNull(rdrMaster_SQL("pro_lastup_date"), DateSerial(1900, 1, 1))
            ' Single quotes in text columns are turned into spaces, so the local copy differs from
            ' the server value. For example, "a'b" is stored as "a b".
            pro_special1 = Replace(IfDBNull(rdrMaster_SQL("pro_special1"), ""), "'", " ")
            pro_special2 = Replace(IfDBNull(rdrMaster_SQL("pro_special2"), ""), "'", " ")
            pro_special3 = Replace(IfDBNull(rdrMaster_SQL("pro_special3"), ""), "'", " ")
            pro_firmano = IfDBNull(rdrMaster_SQL("pro_firmano"), 0)
            pro_subeno = IfDBNull(rdrMaster_SQL("pro_subeno"), 0)
            pro_tarihi = IfDBNull(rdrMaster_SQL("pro_tarihi"), DateSerial(1900, 1, 1))
            pro_testarihi = IfDBNull(rdrMaster_SQL("pro_testarihi"), DateSerial(1900, 1, 1))
            pro_tipi = IfDBNull(rdrMaster_SQL("pro_tipi"), 0)
            pro_cinsi = IfDBNull(rdrMaster_SQL("pro_cinsi"), 0)
            pro_evrakno_seri = Replace(IfDBNull(rdrMaster_SQL("pro_evrakno_seri"), ""), "'", " ")
            pro_evrakno_sira = IfDBNull(rdrMaster_SQL("pro_evrakno_sira"), 0)
            pro_satirno = IfDBNull(rdrMaster_SQL("pro_satirno"), 0)
            pro_belge_no = Replace(IfDBNull(rdrMaster_SQL("pro_belge_no"), ""), "'", " ")
            pro_belge_tarihi = IfDBNull(rdrMaster_SQL("pro_belge_tarihi"), DateSerial(1900, 1, 1))
            pro_saticikodu = Replace(IfDBNull(rdrMaster_SQL("pro_saticikodu"), ""), "'", " ")
            pro_mustkodu = Replace(IfDBNull(rdrMaster_SQL("pro_mustkodu"), ""), "'", " ")
            pro_stokkodu = Replace(IfDBNull(rdrMaster_SQL("pro_stokkodu"), ""), "'", " ")
            pro_bfiyati = IfDBNull(rdrMaster_SQL("pro_bfiyati"), 0)
            pro_miktar = IfDBNull(rdrMaster_SQL("pro_miktar"), 0)
            pro_birim_pntr = IfDBNull(rdrMaster_SQL("pro_birim_pntr"), 0)
            pro_tesmiktari = IfDBNull(rdrMaster_SQL("pro_tesmiktari"), 0)
            pro_tutari = IfDBNull(rdrMaster_SQL("pro_tutari"), 0)
            pro_iskonto1 = IfDBNull(rdrMaster_SQL("pro_iskonto1"), 0)
            pro_iskonto2 = IfDBNull(rdrMaster_SQL("pro_iskonto2"), 0)
            pro_iskonto3 = IfDBNull(rdrMaster_SQL("pro_iskonto3"), 0)
            pro_iskonto4 = IfDBNull(rdrMaster_SQL("pro_iskonto4"), 0)
            pro_iskonto5 = IfDBNull(rdrMaster_SQL("pro_iskonto5"), 0)
            pro_iskonto6 = IfDBNull(rdrMaster_SQL("pro_iskonto6"), 0)
            pro_masraf1 = IfDBNull(rdrMaster_SQL("pro_masraf1"), 0)
            pro_masraf2 = IfDBNull(rdrMaster_SQL("pro_masraf2"), 0)
            pro_masraf3 = IfDBNull(rdrMaster_SQL("pro_masraf3"), 0)
            pro_masraf4 = IfDBNull(rdrMaster_SQL("pro_masraf4"), 0)
            pro_vergipntr = IfDBNull(rdrMaster_SQL("pro_vergipntr"), 0)
            pro_vergi = IfDBNull(rdrMaster_SQL("pro_vergi"), 0)
            pro_masrafvergipntr = IfDBNull(rdrMaster_SQL("pro_masrafvergipntr"), 0)
            pro_masrafvergi = IfDBNull(rdrMaster_SQL("pro_masrafvergi"), 0)
            pro_opno = IfDBNull(rdrMaster_SQL("pro_opno"), 0)
            pro_aciklama = Replace(IfDBNull(rdrMaster_SQL("pro_aciklama"), ""), "'", " ")
            pro_depono = IfDBNull(rdrMaster_SQL("pro_depono"), 0)
            pro_onaylayanKul_no = IfDBNull(rdrMaster_SQL("pro_onaylayanKul_no"), 0)
            pro_vergisiz = IfDBNull(rdrMaster_SQL("pro_vergisiz"), 0)
            pro_kapat = IfDBNull(rdrMaster_SQL("pro_kapat"), 0)
            pro_cari_sormerk = Replace(IfDBNull(rdrMaster_SQL("pro_cari_sormerk"), ""), "'", " ")
            pro_stok_sormerk = Replace(IfDBNull(rdrMaster_SQL("pro_stok_sormerk"), ""), "'", " ")
            pro_dovizcinsi = IfDBNull(rdrMaster_SQL("pro_dovizcinsi"), 0)
            pro_dovizkuru = IfDBNull(rdrMaster_SQL("pro_dovizkuru"), 0)
            pro_altdovizkuru = IfDBNull(rdrMaster_SQL("pro_altdovizkuru"), 0)
            pro_adresno = IfDBNull(rdrMaster_SQL("pro_adresno"), 0)
            pro_teslimturu = Replace(IfDBNull(rdrMaster_SQL("pro_teslimturu"), ""), "'", " ")
            pro_cagrilabilir_fl = IfDBNull(rdrMaster_SQL("pro_cagrilabilir_fl"), 0)
            pro_sipDbID = IfDBNull(rdrMaster_SQL("pro_sipDbID"), 0)
            pro_sipRecID = IfDBNull(rdrMaster_SQL("pro_sipRecID"), 0)
            pro_isk_mas_1 = IfDBNull(rdrMaster_SQL("pro_isk_mas_1"), 0)
            pro_isk_mas_2 = IfDBNull(rdrMaster_SQL("pro_isk_mas_2"), 0)
            pro_isk_mas_3 = IfDBNull(rdrMaster_SQL("pro_isk_mas_3"), 0)
            pro_isk_mas_4 = IfDBNull(rdrMaster_SQL("pro_isk_mas_4"), 0)
            pro_isk_mas_5 = IfDBNull(rdrMaster_SQL("pro_isk_mas_5"), 0)
            pro_isk_mas_6 = IfDBNull(rdrMaster_SQL("pro_isk_mas_6"), 0)
            pro_isk_mas_7 = IfDBNull(rdrMaster_SQL("pro_isk_mas_7"), 0)
            pro_isk_mas_8 = IfDBNull(rdrMaster_SQL("pro_isk_mas_8"), 0)
            pro_isk_mas_9 = IfDBNull(rdrMaster_SQL("pro_isk_mas_9"), 0)
            pro_isk_mas_10 = IfDBNull(rdrMaster_SQL("pro_isk_mas_10"), 0)
            pro_sat_isk_mas1 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas1"), 0)
            pro_sat_isk_mas2 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas2"), 0)
            pro_sat_isk_mas3 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas3"), 0)
            pro_sat_isk_mas4 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas4"), 0)
            pro_sat_isk_mas5 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas5"), 0)
            pro_sat_isk_mas6 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas6"), 0)
            pro_sat_isk_mas7 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas7"), 0)
            pro_sat_isk_mas8 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas8"), 0)
            pro_sat_isk_mas9 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas9"), 0)
            pro_sat_isk_mas10 = IfDBNull(rdrMaster_SQL("pro_sat_isk_mas10"), 0)
            pro_aciklama2 = Replace(IfDBNull(rdrMaster_SQL("pro_aciklama2"), ""), "'", " ")
            pro_Exp_Imp_Kodu = Replace(IfDBNull(rdrMaster_SQL("pro_Exp_Imp_Kodu"), ""), "'", " ")
            pro_karoani = IfDBNull(rdrMaster_SQL("pro_karoani"), 0)
            pro_durumu = IfDBNull(rdrMaster_SQL("pro_durumu"), 0)
            pro_stalRecId_DBCno = IfDBNull(rdrMaster_SQL("pro_stalRecId_DBCno"), 0)
            pro_stalRecId_RECno = IfDBNull(rdrMaster_SQL("pro_stalRecId_RECno"), 0)
            pro_planlananmiktar = IfDBNull(rdrMaster_SQL("pro_planlananmiktar"), 0)
            pro_teklifRecId_DBCno = IfDBNull(rdrMaster_SQL("pro_teklifRecId_DBCno"), 0)
            pro_teklifRecId_RECno = IfDBNull(rdrMaster_SQL("pro_teklifRecId_RECno"), 0)
            pro_parti_kodu = Replace(IfDBNull(rdrMaster_SQL("pro_parti_kodu"), ""), "'", " ")
            pro_lot_no = IfDBNull(rdrMaster_SQL("pro_lot_no"), 0)
            pro_projekodu = Replace(IfDBNull(rdrMaster_SQL("pro_projekodu"), ""), "'", " ")
            pro_fiyat_liste_no = IfDBNull(rdrMaster_SQL("pro_fiyat_liste_no"), 0)
            pro_Otv_Pntr = IfDBNull(rdrMaster_SQL("pro_Otv_Pntr"), 0)
            pro_Otv_Vergi = IfDBNull(rdrMaster_SQL("pro_Otv_Vergi"), 0)
            pro_otvtutari = IfDBNull(rdrMaster_SQL("pro_otvtutari"), 0)
            pro_OtvVergisiz_Fl = IfDBNull(rdrMaster_SQL("pro_OtvVergisiz_Fl"), 0)
            pro_paket_kod = Replace(IfDBNull(rdrMaster_SQL("pro_paket_kod"), ""), "'", " ")


            'Tabloya insert yapılır.
            If sFilter = "" Then
                Insert_Local()
            Else
                ' Exist has inverted meaning here: it stays True when no local row with this
                ' pro_RECno is found, which selects an insert. It becomes False when a match
                ' exists, which selects an update.
                Exist = True
                cmd_CE = New System.Data.SqlServerCe.SqlCeCommand
                cmd_CE.Connection = dbConnCE
                ' pro_RECno is numeric and is concatenated directly into the query text.
                cmd_CE.CommandText = "SELECT pro_RECno FROM PROFORMA_SIPARISLER WHERE pro_RECno=" & pro_RECno
                rdrMaster_CE = cmd_CE.ExecuteReader
                If rdrMaster_CE.Read Then
                    Exist = False
                End If
                ' The per-row reader and command are closed and disposed each time, so only one CE
                ' reader is open per iteration.
                rdrMaster_CE.Close()
                rdrMaster_CE.Dispose()
                cmd_CE.Dispose()

                If Exist = True Then

                    'Tabloya insert yapılır.
                    Insert_Local()
                Else

                    'Tabloda update yapılır.
                    Update_Local()
                End If
            End If

            ' Lets pending UI messages run during the long loop, so the progress display can
            ' refresh and glb_ProsesCanceled can be set from the interface before the check below.
            Application.DoEvents()

            'Proses iptal mi?
            If glb_ProsesCanceled Then
                ' Leaving the loop on cancel still reaches the assignment below, so a cancelled
                ' download also returns True.
                Exit While
            End If
        End While
        rdrMaster_SQL.Close()

        ' Setting the function name as its result returns True; any earlier exit returns the
        ' default False.
        Download_All_FromServer = True

        Finally
            ' Runs on success, cancel and exception alike, so the date condition added in
            ' incremental mode never outlives this call.
            sFilter = sOrjFiltre
            ' These calls cover exception paths where a reader is still open. On the normal path
            ' the readers are already closed, and closing or disposing them again has no effect.
            If rdrMaster_CE IsNot Nothing Then rdrMaster_CE.Dispose()
            If rdrMaster_SQL IsNot Nothing Then rdrMaster_SQL.Close()
            cmd_CE.Dispose()
            cmdMaster_SQL.Dispose()
            ' Closes the server connection only when this call opened it, which keeps a connection
            ' owned by the caller open.
            If bProcessOK = False Then
                StopDBConn()
            End If
        End Try

    End Function
End Class
