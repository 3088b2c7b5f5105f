Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsPROFORMA_SIPARISLER
    ''' <summary>
    ''' Sends this object's fields to the server table PROFORMA_SIPARISLER through dbConn, inside
    ''' the transaction the caller passes in. A pro_RECno of 0 takes the INSERT path and any other
    ''' value takes the UPDATE path. Returns True only when every statement ran. Returns False when
    ''' a connection check fails or when any statement raises an error. The function never commits
    ''' or rolls back trans, so the caller decides the outcome of the work.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        ' From here on, any runtime error jumps to hatahandle instead of propagating, so callers
        ' see a False return and a message box rather than an exception.
        On Error GoTo hatahandle
        ' True when dbConn was already open on entry. In that case the connection belongs to the
        ' caller and is never stopped here, on success or on error.
        Dim dbIsActive As Boolean
        ' readerSQL is assigned only on the insert path, so on the update path it is still Nothing
        ' when the error handler checks it.
        Dim cmdSQL As New SqlCommand, readerSQL As SqlDataReader
        Dim insert_operation As Boolean

        ' Set before the early exits so that both failed connection checks return False.
        UploadToServer = False
        ' The local connection must be open even though every statement below goes to the server.
        ' When it is not open, the call returns False without touching the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Same ownership rule as the other methods: a connection opened here is stopped again at
        ' the end, on either path.
        If (dbConn.State <> ConnectionState.Open) Then
            dbIsActive = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            dbIsActive = True
        End If

        ' The command must carry the caller's transaction. ADO.NET refuses to execute a command
        ' whose connection has a pending local transaction unless the command's Transaction
        ' property is set to that transaction.
        cmdSQL.Connection = dbConn
        cmdSQL.Transaction = trans
        insert_operation = True
        ' Zero marks a record that has no server key yet. For example, pro_RECno = 0 gives an
        ' INSERT, while pro_RECno = 57 gives an UPDATE ... WHERE pro_RECno = 57.
        If pro_RECno = 0 Then
            insert_operation = True
        Else
            insert_operation = False
        End If

        ' The INSERT column list leaves out pro_RECno so the server assigns the identity. Both
        ' user columns take glb_User_no and both date columns take the server's GETDATE(), so the
        ' object's own create/update user and date fields are ignored here. Strings are trimmed,
        ' single quotes become spaces, and doubles go through CommaToPoint, as in the local
        ' update.
        If insert_operation = True Then
            With cmdSQL
                .CommandText = "INSERT INTO PROFORMA_SIPARISLER " _
                    & "(pro_RECid_DBCno,pro_RECid_RECno,pro_SpecRecNo,pro_iptal,pro_fileid,pro_hidden,pro_kilitli, " _
                    & "pro_degisti,pro_checksum,pro_create_user,pro_create_date,pro_lastup_user,pro_lastup_date,pro_special1, " _
                    & "pro_special2,pro_special3,pro_firmano,pro_subeno,pro_tarihi,pro_testarihi,pro_tipi, " _
                    & "pro_cinsi,pro_evrakno_seri,pro_evrakno_sira,pro_satirno,pro_belge_no,pro_belge_tarihi,pro_saticikodu, " _
                    & "pro_mustkodu,pro_stokkodu,pro_bfiyati,pro_miktar,pro_birim_pntr,pro_tesmiktari,pro_tutari, " _
                    & "pro_iskonto1,pro_iskonto2,pro_iskonto3,pro_iskonto4,pro_iskonto5,pro_iskonto6,pro_masraf1, " _
                    & "pro_masraf2,pro_masraf3,pro_masraf4,pro_vergipntr,pro_vergi,pro_masrafvergipntr,pro_masrafvergi, " _
                    & "pro_opno,pro_aciklama,pro_depono,pro_onaylayanKul_no,pro_vergisiz,pro_kapat,pro_cari_sormerk, " _
                    & "pro_stok_sormerk,pro_dovizcinsi,pro_dovizkuru,pro_altdovizkuru,pro_adresno,pro_teslimturu,pro_cagrilabilir_fl, " _
                    & "pro_sipDbID,pro_sipRecID,pro_isk_mas_1,pro_isk_mas_2,pro_isk_mas_3,pro_isk_mas_4,pro_isk_mas_5, " _
                    & "pro_isk_mas_6,pro_isk_mas_7,pro_isk_mas_8,pro_isk_mas_9,pro_isk_mas_10,pro_sat_isk_mas1,pro_sat_isk_mas2, " _
                    & "pro_sat_isk_mas3,pro_sat_isk_mas4,pro_sat_isk_mas5,pro_sat_isk_mas6,pro_sat_isk_mas7,pro_sat_isk_mas8,pro_sat_isk_mas9, " _
                    & "pro_sat_isk_mas10,pro_aciklama2,pro_Exp_Imp_Kodu,pro_karoani,pro_durumu,pro_stalRecId_DBCno,pro_stalRecId_RECno, " _
                    & "pro_planlananmiktar,pro_teklifRecId_DBCno,pro_teklifRecId_RECno,pro_parti_kodu,pro_lot_no,pro_projekodu,pro_fiyat_liste_no, " _
                    & "pro_Otv_Pntr,pro_Otv_Vergi,pro_otvtutari,pro_OtvVergisiz_Fl,pro_paket_kod) " _
                    & "VALUES (" _
                    & pro_RECid_DBCno & "," _
                    & pro_RECid_RECno & "," _
                    & pro_SpecRecNo & "," _
                    & pro_iptal & "," _
                    & pro_fileid & "," _
                    & pro_hidden & "," _
                    & pro_kilitli & "," _
                    & pro_degisti & "," _
                    & pro_checksum & "," _
                    & glb_User_no & ", " _
                    & "GETDATE()," _
                    & glb_User_no & "," _
                    & "GETDATE(),'" _
                    & Replace(Trim(pro_special1), "'", " ") & "','" _
                    & Replace(Trim(pro_special2), "'", " ") & "','" _
                    & Replace(Trim(pro_special3), "'", " ") & "'," _
                    & pro_firmano & "," _
                    & pro_subeno & "," _
                    & SQLDateTime(pro_tarihi) & "," _
                    & SQLDateTime(pro_testarihi) & ", " _
                    & pro_tipi & "," _
                    & pro_cinsi & ",'" _
                    & Replace(Trim(pro_evrakno_seri), "'", " ") & "'," _
                    & pro_evrakno_sira & "," _
                    & pro_satirno & ",'" _
                    & Replace(Trim(pro_belge_no), "'", " ") & "'," _
                    & SQLDateTime(pro_belge_tarihi) & ",'" _
                    & Replace(Trim(pro_saticikodu), "'", " ") & "','" _
                    & Replace(Trim(pro_mustkodu), "'", " ") & "','" _
                    & Replace(Trim(pro_stokkodu), "'", " ") & "', " _
                    & CommaToPoint(pro_bfiyati) & "," _
                    & CommaToPoint(pro_miktar) & "," _
                    & pro_birim_pntr & "," _
                    & CommaToPoint(pro_tesmiktari) & "," _
                    & CommaToPoint(pro_tutari) & "," _
                    & CommaToPoint(pro_iskonto1) & "," _
                    & CommaToPoint(pro_iskonto2) & "," _
                    & CommaToPoint(pro_iskonto3) & "," _
                    & CommaToPoint(pro_iskonto4) & "," _
                    & CommaToPoint(pro_iskonto5) & ", " _
                    & CommaToPoint(pro_iskonto6) & "," _
                    & CommaToPoint(pro_masraf1) & "," _
                    & CommaToPoint(pro_masraf2) & "," _
                    & CommaToPoint(pro_masraf3) & "," _
                    & CommaToPoint(pro_masraf4) & "," _
                    & pro_vergipntr & "," _
                    & CommaToPoint(pro_vergi) & "," _
                    & pro_masrafvergipntr & "," _
                    & CommaToPoint(pro_masrafvergi) & "," _
                    & pro_opno & ", '" _
                    & Replace(Trim(pro_aciklama), "'", " ") & "'," _
                    & pro_depono & "," _
                    & pro_onaylayanKul_no & "," _
                    & pro_vergisiz & "," _
                    & pro_kapat & ",'" _
                    & Replace(Trim(pro_cari_sormerk), "'", " ") & "','" _
                    & Replace(Trim(pro_stok_sormerk), "'", " ") & "'," _
                    & pro_dovizcinsi & "," _
                    & CommaToPoint(pro_dovizkuru) & "," _
                    & CommaToPoint(pro_altdovizkuru) & ", " _
                    & pro_adresno & ",'" _
                    & Replace(Trim(pro_teslimturu), "'", " ") & "'," _
                    & pro_cagrilabilir_fl & "," _
                    & pro_sipDbID & "," _
                    & pro_sipRecID & "," _
                    & pro_isk_mas_1 & "," _
                    & pro_isk_mas_2 & "," _
                    & pro_isk_mas_3 & "," _
                    & pro_isk_mas_4 & "," _
                    & pro_isk_mas_5 & ", " _
                    & pro_isk_mas_6 & "," _
                    & pro_isk_mas_7 & "," _
                    & pro_isk_mas_8 & "," _
                    & pro_isk_mas_9 & "," _
                    & pro_isk_mas_10 & "," _
                    & pro_sat_isk_mas1 & "," _
                    & pro_sat_isk_mas2 & "," _
                    & pro_sat_isk_mas3 & "," _
                    & pro_sat_isk_mas4 & "," _
                    & pro_sat_isk_mas5 & ", " _
                    & pro_sat_isk_mas6 & "," _
                    & pro_sat_isk_mas7 & "," _
                    & pro_sat_isk_mas8 & "," _
                    & pro_sat_isk_mas9 & "," _
                    & pro_sat_isk_mas10 & ",'" _
                    & Replace(Trim(pro_aciklama2), "'", " ") & "','" _
                    & Replace(Trim(pro_Exp_Imp_Kodu), "'", " ") & "'," _
                    & CommaToPoint(pro_karoani) & "," _
                    & pro_durumu & "," _
                    & pro_stalRecId_DBCno & ", " _
                    & pro_stalRecId_RECno & "," _
                    & CommaToPoint(pro_planlananmiktar) & "," _
                    & pro_teklifRecId_DBCno & "," _
                    & pro_teklifRecId_RECno & ",'" _
                    & Replace(Trim(pro_parti_kodu), "'", " ") & "'," _
                    & pro_lot_no & ",'" _
                    & Replace(Trim(pro_projekodu), "'", " ") & "'," _
                    & pro_fiyat_liste_no & "," _
                    & pro_Otv_Pntr & "," _
                    & CommaToPoint(pro_Otv_Vergi) & ", " _
                    & CommaToPoint(pro_otvtutari) & "," _
                    & pro_OtvVergisiz_Fl & ",'" _
                    & Replace(Trim(pro_paket_kod), "'", " ") & "' )"
                ' If this insert fails, control jumps to hatahandle before any identity is read,
                ' and pro_RECno stays 0.
                .ExecuteNonQuery()
            End With

            ' @@IDENTITY is the last identity value generated in this session, so this statement
            ' must run right after the insert, before any other statement that could generate an
            ' identity. It overwrites the pro_RECid_RECno value just inserted with the new row's
            ' own pro_RECno.
            cmdSQL.CommandText = "UPDATE PROFORMA_SIPARISLER SET pro_RECid_RECno=pro_RECno WHERE pro_RECno=@@IDENTITY"
            cmdSQL.ExecuteNonQuery()
            ' The same identity is read back so the object learns its server key. For example,
            ' identity 1234 leaves pro_RECno = 1234 here and pro_RECid_RECno = 1234 on the server
            ' row. A second call on this object then takes the UPDATE path.
            cmdSQL.CommandText = "select @@IDENTITY as RECid"
            readerSQL = cmdSQL.ExecuteReader()
            ' If Read returns no row, pro_RECno keeps its value of 0.
            If readerSQL.Read Then
                pro_RECno = readerSQL.Item("RECid")
            End If

            ' The reader is closed at once, because a SqlConnection without multiple active result
            ' sets can serve no other command while a reader is open on it.
            readerSQL.Close()
        Else
            ' The UPDATE sets every column except pro_RECno and pro_create_date, so the stored
            ' creation date is kept. pro_lastup_date comes from the server's GETDATE(). Unlike the
            ' insert, both user columns come from the object's fields, not from glb_User_no.
            With cmdSQL
                .CommandText = "UPDATE PROFORMA_SIPARISLER SET " _
                    & "pro_RECid_DBCno = " & pro_RECid_DBCno & "," _
                    & "pro_RECid_RECno = " & pro_RECid_RECno & "," _
                    & "pro_SpecRecNo = " & pro_SpecRecNo & "," _
                    & "pro_iptal = " & pro_iptal & "," _
                    & "pro_fileid = " & pro_fileid & "," _
                    & "pro_hidden = " & pro_hidden & "," _
                    & "pro_kilitli = " & pro_kilitli & "," _
                    & "pro_degisti = " & pro_degisti & "," _
                    & "pro_checksum = " & pro_checksum & "," _
                    & "pro_create_user = " & pro_create_user & "," _
                    & "pro_lastup_user = " & pro_lastup_user & "," _
                    & "pro_lastup_date = " & "GETDATE(),pro_special1 = '" _
                    & Replace(Trim(pro_special1), "'", " ") & "',pro_special2 = '" _
                    & Replace(Trim(pro_special2), "'", " ") & "',pro_special3 = '" _
                    & Replace(Trim(pro_special3), "'", " ") & "'," _
                    & "pro_firmano = " & pro_firmano & "," _
                    & "pro_subeno = " & pro_subeno & "," _
                    & "pro_tarihi = " & SQLDateTime(pro_tarihi) & "," _
                    & "pro_testarihi = " & SQLDateTime(pro_testarihi) & "," _
                    & "pro_tipi = " & pro_tipi & "," _
                    & "pro_cinsi = " & pro_cinsi & "," _
                    & "pro_evrakno_seri = '" & Replace(Trim(pro_evrakno_seri), "'", " ") & "'," _
                    & "pro_evrakno_sira = " & pro_evrakno_sira & "," _
                    & "pro_satirno = " & pro_satirno & "," _
                    & "pro_belge_no = '" & Replace(Trim(pro_belge_no), "'", " ") & "'," _
                    & "pro_belge_tarihi = " & SQLDateTime(pro_belge_tarihi) & "," _
                    & "pro_saticikodu = '" & Replace(Trim(pro_saticikodu), "'", " ") & "'," _
                    & "pro_mustkodu = '" & Replace(Trim(pro_mustkodu), "'", " ") & "'," _
                    & "pro_stokkodu = '" & Replace(Trim(pro_stokkodu), "'", " ") & "'," _
                    & "pro_bfiyati = " & CommaToPoint(pro_bfiyati) & "," _
                    & "pro_miktar = " & CommaToPoint(pro_miktar) & "," _
                    & "pro_birim_pntr = " & pro_birim_pntr & "," _
                    & "pro_tesmiktari = " & CommaToPoint(pro_tesmiktari) & "," _
                    & "pro_tutari = " & CommaToPoint(pro_tutari) & "," _
                    & "pro_iskonto1 = " & CommaToPoint(pro_iskonto1) & "," _
                    & "pro_iskonto2 = " & CommaToPoint(pro_iskonto2) & "," _
                    & "pro_iskonto3 = " & CommaToPoint(pro_iskonto3) & "," _
                    & "pro_iskonto4 = " & CommaToPoint(pro_iskonto4) & "," _
                    & "pro_iskonto5 = " & CommaToPoint(pro_iskonto5) & "," _
                    & "pro_iskonto6 = " & CommaToPoint(pro_iskonto6) & "," _
                    & "pro_masraf1 = " & CommaToPoint(pro_masraf1) & "," _
                    & "pro_masraf2 = " & CommaToPoint(pro_masraf2) & "," _
                    & "pro_masraf3 = " & CommaToPoint(pro_masraf3) & "," _
                    & "pro_masraf4 = " & CommaToPoint(pro_masraf4) & "," _
                    & "pro_vergipntr = " & pro_vergipntr & "," _
                    & "pro_vergi = " & CommaToPoint(pro_vergi) & "," _
                    & "pro_masrafvergipntr = " & pro_masrafvergipntr & "," _
                    & "pro_masrafvergi = " & CommaToPoint(pro_masrafvergi) & "," _
                    & "pro_opno = " & pro_opno & "," _
                    & "pro_aciklama = '" & Replace(Trim(pro_aciklama), "'", " ") & "'," _
                    & "pro_depono = " & pro_depono & "," _
                    & "pro_onaylayanKul_no = " & pro_onaylayanKul_no & "," _
                    & "pro_vergisiz = " & pro_vergisiz & "," _
                    & "pro_kapat = " & pro_kapat & "," _
                    & "pro_cari_sormerk = '" & Replace(Trim(pro_cari_sormerk), "'", " ") & "'," _
                    & "pro_stok_sormerk = '" & Replace(Trim(pro_stok_sormerk), "'", " ") & "'," _
                    & "pro_dovizcinsi = " & pro_dovizcinsi & "," _
                    & "pro_dovizkuru = " & CommaToPoint(pro_dovizkuru) & "," _
                    & "pro_altdovizkuru = " & CommaToPoint(pro_altdovizkuru) & "," _
                    & "pro_adresno = " & pro_adresno & "," _
                    & "pro_teslimturu = '" & Replace(Trim(pro_teslimturu), "'", " ") & "'," _
                    & "pro_cagrilabilir_fl = " & pro_cagrilabilir_fl & "," _
                    & "pro_sipDbID = " & pro_sipDbID & "," _
                    & "pro_sipRecID = " & pro_sipRecID & "," _
                    & "pro_isk_mas_1 = " & pro_isk_mas_1 & "," _
                    & "pro_isk_mas_2 = " & pro_isk_mas_2 & "," _
                    & "pro_isk_mas_3 = " & pro_isk_mas_3 & "," _
                    & "pro_isk_mas_4 = " & pro_isk_mas_4 & "," _
                    & "pro_isk_mas_5 = " & pro_isk_mas_5 & "," _
                    & "pro_isk_mas_6 = " & pro_isk_mas_6 & "," _
                    & "pro_isk_mas_7 = " & pro_isk_mas_7 & "," _
                    & "pro_isk_mas_8 = " & pro_isk_mas_8 & "," _
                    & "pro_isk_mas_9 = " & pro_isk_mas_9 & "," _
                    & "pro_isk_mas_10 = " & pro_isk_mas_10 & "," _
                    & "pro_sat_isk_mas1 = " & pro_sat_isk_mas1 & "," _
                    & "pro_sat_isk_mas2 = " & pro_sat_isk_mas2 & "," _
                    & "pro_sat_isk_mas3 = " & pro_sat_isk_mas3 & "," _
                    & "pro_sat_isk_mas4 = " & pro_sat_isk_mas4 & "," _
                    & "pro_sat_isk_mas5 = " & pro_sat_isk_mas5 & "," _
                    & "pro_sat_isk_mas6 = " & pro_sat_isk_mas6 & "," _
                    & "pro_sat_isk_mas7 = " & pro_sat_isk_mas7 & "," _
                    & "pro_sat_isk_mas8 = " & pro_sat_isk_mas8 & "," _
                    & "pro_sat_isk_mas9 = " & pro_sat_isk_mas9 & "," _
                    & "pro_sat_isk_mas10 = " & pro_sat_isk_mas10 & "," _
                    & "pro_aciklama2 = '" & Replace(Trim(pro_aciklama2), "'", " ") & "'," _
                    & "pro_Exp_Imp_Kodu = '" & Replace(Trim(pro_Exp_Imp_Kodu), "'", " ") & "'," _
                    & "pro_karoani = " & CommaToPoint(pro_karoani) & "," _
                    & "pro_durumu = " & pro_durumu & "," _
                    & "pro_stalRecId_DBCno = " & pro_stalRecId_DBCno & "," _
                    & "pro_stalRecId_RECno = " & pro_stalRecId_RECno & "," _
                    & "pro_planlananmiktar = " & CommaToPoint(pro_planlananmiktar) & "," _
                    & "pro_teklifRecId_DBCno = " & pro_teklifRecId_DBCno & "," _
                    & "pro_teklifRecId_RECno = " & pro_teklifRecId_RECno & "," _
                    & "pro_parti_kodu = '" & Replace(Trim(pro_parti_kodu), "'", " ") & "'," _
                    & "pro_lot_no = " & pro_lot_no & "," _
                    & "pro_projekodu = '" & Replace(Trim(pro_projekodu), "'", " ") & "'," _
                    & "pro_fiyat_liste_no = " & pro_fiyat_liste_no & "," _
                    & "pro_Otv_Pntr = " & pro_Otv_Pntr & "," _
                    & "pro_Otv_Vergi = " & CommaToPoint(pro_Otv_Vergi) & "," _
                    & "pro_otvtutari = " & CommaToPoint(pro_otvtutari) & "," _
                    & "pro_OtvVergisiz_Fl = " & pro_OtvVergisiz_Fl & "," _
                    & "pro_paket_kod = '" & Replace(Trim(pro_paket_kod), "'", " ") _
                    & "' WHERE pro_RECno = " & pro_RECno
                ' If no server row has this pro_RECno, nothing is changed, no error is raised, and
                ' the function still returns True.
                .ExecuteNonQuery()
            End With
        End If

        'Server tablosuna aktarim(upload) basarili
        If dbIsActive = False Then
            ' Reached only after every statement on the chosen path has run without error.
            StopDBConn()
        End If
        UploadToServer = True
        ' Without this exit, the success path would fall through into hatahandle, which would turn
        ' the result into False and show an error message.
        Exit Function
' Runs for an error in any statement after On Error. Err still holds the number and text of the
' failing call when the message is built.
hatahandle:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' Covers an error raised after ExecuteReader, so that the reader does not stay open on a
        ' connection that the caller may keep using.
        If Not readerSQL Is Nothing Then readerSQL.Close()
        ' As on the success path, only a connection opened by this call is stopped; the caller's
        ' transaction and open connection are left for the caller to handle.
        If dbIsActive = False Then
            StopDBConn()
        End If
    End Function


End Class
