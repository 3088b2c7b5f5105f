''' <summary>
''' Keeps one ODEME_EMIRLERI record in public fields and moves it between a local SQL Server Compact
''' table, reached through dbConnCE, and a server table, reached through dbConn. The constructor
''' resets every field and, unless told not to, creates the local table when it is missing. The
''' *_Local methods insert, update, delete or load one local row keyed by sck_RECno. Select_Online
''' loads a server row into the fields. Download_All_FromServer copies server rows into the local
''' table by calling Insert_Local or Update_Local for each row it reads. UploadToServer and
''' UploadToServerQuery send the field values to the server and write back the key the server
''' assigns.
''' </summary>
Public Class clsODEME_EMIRLERI

    ''' <summary>
    ''' Key that every local and server statement in this class filters on; 0 means the record is
    ''' not stored yet. Insert_Local then assigns the local maximum plus one, while UploadToServer
    ''' and UploadToServerQuery insert without it and take the server identity instead. Note that
    ''' the local table's own primary key is the separate MID identity column, not this field.
    ''' </summary>
    Public sck_RECno As Int64
    Public sck_RECid_DBCno As Int32
    Public sck_RECid_RECno As Int64
    Public sck_SpecRECno As Int64
    Public sck_iptal As Int64
    Public sck_fileid As Int32
    Public sck_hidden As Int64
    Public sck_kilitli As Int64
    Public sck_degisti As Int64
    Public sck_checksum As Int64
    Public sck_create_user As Int32
    ''' <summary>
    ''' sck_create_date and sck_lastup_date hold whatever was last read or assigned, but a server
    ''' insert ignores both and writes GETDATE() together with glb_User_no. A server update leaves
    ''' the create date alone and stamps the last-update date with GETDATE().
    ''' </summary>
    Public sck_create_date As Date
    Public sck_lastup_user As Int32
    Public sck_lastup_date As Date
    ''' <summary>
    ''' Every text field is passed through Trim and has each apostrophe replaced by a space before
    ''' it is placed between quotes in SQL text, so a value such as O'NEIL is stored as O NEIL. The
    ''' local column widths come from CreateTable_Local, for example 4 characters for the three
    ''' special fields.
    ''' </summary>
    Public sck_special1 As String
    Public sck_special2 As String
    Public sck_special3 As String
    Public sck_firmano As Int64
    Public sck_subeno As Int64
    ''' <summary>
    ''' Byte fields such as this one are stored in INT columns locally, and values read back are
    ''' assigned into the Byte field again, so they must stay within 0 to 255.
    ''' </summary>
    Public sck_tip As Byte
    Public sck_refno As String
    Public sck_bankano As String
    Public sck_borclu As String
    Public sck_vdaire_no As String
    Public sck_vade As Date
    ''' <summary>
    ''' Double fields are formatted through CommaToPoint before they are concatenated into SQL text,
    ''' in every insert, update and query builder in this class.
    ''' </summary>
    Public sck_tutar As Double
    Public sck_doviz As Byte
    Public sck_odenen As Double
    Public sck_degerleme_islendi As Byte
    Public sck_banka_adres1 As String
    Public sck_sube_adres2 As String
    Public sck_borclu_tel As String
    Public sck_hesapno_sehir As String
    Public sck_no As String
    Public sck_duzen_tarih As Date
    Public sck_sahip_cari_cins As Byte
    Public sck_sahip_cari_kodu As String
    Public sck_sahip_cari_grupno As Byte
    Public sck_nerede_cari_cins As Byte
    Public sck_nerede_cari_kodu As String
    Public sck_nerede_cari_grupno As Byte
    Public sck_ilk_hareket_tarihi As Date
    Public sck_ilk_evrak_seri As String
    Public sck_ilk_evrak_sira_no As Int64
    Public sck_ilk_evrak_satir_no As Int64
    Public sck_son_hareket_tarihi As Date
    Public sck_doviz_kur As Double
    Public sck_sonpoz As Byte
    Public sck_imza As Byte
    Public sck_srmmrk As String
    Public sck_kesideyeri As String
    Public Sck_TCMB_Banka_kodu As String
    Public Sck_TCMB_Sube_kodu As String
    Public Sck_TCMB_il_kodu As String
    Public SckTasra_fl As Int64
    Public sck_projekodu As String
    Public sck_masraf1 As Double
    Public sck_masraf1_isleme As Byte
    Public sck_masraf2 As Double
    Public sck_masraf2_isleme As Byte
    Public sck_odul_katkisi_tutari As Double
    Public sck_servis_komisyon_tutari As Double
    Public sck_erken_odeme_faiz_tutari As Double
    Public sck_odul_katkisi_tutari_islendi_fl As Int64
    Public sck_servis_komisyon_tutari_islendi_fl As Int64
    Public sck_erken_odeme_faiz_tutari_islendi_fl As Int64
    Public sck_kredi_karti_tipi As Byte
    Public sck_taksit_sayisi As Int32
    Public sck_kacinci_taksit As Int32
    Public sck_uye_isyeri_no As String
    Public sck_kredi_karti_no As String
    ''' <summary>
    ''' Exists only in the local table: Select_Online, Download_All_FromServer and both upload
    ''' builders never read or send it, so rows downloaded in one run all receive whatever value the
    ''' object already holds.
    ''' </summary>
    Public bTransfer As Int64

    ''' <summary>
    ''' Appended verbatim after "WHERE 1=1 " in Download_All_FromServer, in both the local MAX query
    ''' and the server queries, so it must be empty or begin with AND and use only columns that
    ''' exist in both tables.
    ''' </summary>
    Public sFilter As String 'Bu sart sorgu sırasında filtre oluşturdugu için kullanıldı.

    ''' <summary>
    ''' Builds the local table with one column per public field plus bTransfer and the MID identity
    ''' key. It runs an unconditional CREATE TABLE, so callers check INFORMATION_SCHEMA first, as
    ''' the constructor does; the function returns no value.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbComm As New SqlServerCe.SqlCeCommand

        With dbComm
            .Connection = dbConnCE
            ' Numeric columns default to 0, text columns to an empty string, and DATETIME columns
            ' to 0. The text lengths here are the limits every later local insert or update must
            ' respect once values are trimmed.
            .CommandText = "CREATE TABLE ODEME_EMIRLERI(" & _
                "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",sck_RECno INT DEFAULT 0 " & _
                " ,sck_RECid_DBCno INT DEFAULT 0" & _
                ",sck_RECid_RECno INT DEFAULT 0" & _
                ",sck_SpecRECno INT DEFAULT 0" & _
                ",sck_iptal INT DEFAULT 0" & _
                ",sck_fileid INT DEFAULT 0" & _
                ",sck_hidden INT DEFAULT 0" & _
                ",sck_kilitli INT DEFAULT 0 " & _
                " ,sck_degisti INT DEFAULT 0" & _
                ",sck_checksum INT DEFAULT 0" & _
                ",sck_create_user INT DEFAULT 0" & _
                ",sck_create_date DATETIME DEFAULT 0" & _
                ",sck_lastup_user INT DEFAULT 0" & _
                ",sck_lastup_date DATETIME DEFAULT 0" & _
                ",sck_special1 nVARCHAR(4)  DEFAULT ''" & _
                ",sck_special2 nVARCHAR(4)  DEFAULT ''" & _
                ",sck_special3 nVARCHAR(4)  DEFAULT ''" & _
                ",sck_firmano INT DEFAULT 0" & _
                ",sck_subeno INT DEFAULT 0" & _
                ",sck_tip INT DEFAULT 0" & _
                ",sck_refno nVARCHAR(25)  DEFAULT ''" & _
                ",sck_bankano nVARCHAR(25)  DEFAULT ''" & _
                ",sck_borclu nVARCHAR(30)  DEFAULT ''" & _
                ",sck_vdaire_no nVARCHAR(40)  DEFAULT ''" & _
                ",sck_vade DATETIME DEFAULT 0" & _
                ",sck_tutar FLOAT DEFAULT 0" & _
                ",sck_doviz INT DEFAULT 0" & _
                ",sck_odenen FLOAT DEFAULT 0" & _
                ",sck_degerleme_islendi INT DEFAULT 0 " & _
                ",sck_banka_adres1 nVARCHAR(50)  DEFAULT ''" & _
                ",sck_sube_adres2 nVARCHAR(50)  DEFAULT ''" & _
                ",sck_borclu_tel nVARCHAR(15)  DEFAULT ''" & _
                ",sck_hesapno_sehir nVARCHAR(20)  DEFAULT ''" & _
                ",sck_no nVARCHAR(25)  DEFAULT ''" & _
                ",sck_duzen_tarih DATETIME DEFAULT 0" & _
                ",sck_sahip_cari_cins INT DEFAULT 0 " & _
                " ,sck_sahip_cari_kodu nVARCHAR(25)  DEFAULT ''" & _
                ",sck_sahip_cari_grupno INT DEFAULT 0" & _
                ",sck_nerede_cari_cins INT DEFAULT 0" & _
                ",sck_nerede_cari_kodu nVARCHAR(25)  DEFAULT ''" & _
                ",sck_nerede_cari_grupno INT DEFAULT 0" & _
                ",sck_ilk_hareket_tarihi DATETIME DEFAULT 0" & _
                ",sck_ilk_evrak_seri nVARCHAR(4)  DEFAULT ''" & _
                ",sck_ilk_evrak_sira_no INT DEFAULT 0" & _
                ",sck_ilk_evrak_satir_no INT DEFAULT 0" & _
                ",sck_son_hareket_tarihi DATETIME DEFAULT 0" & _
                ",sck_doviz_kur FLOAT DEFAULT 0" & _
                ",sck_sonpoz INT DEFAULT 0" & _
                ",sck_imza INT DEFAULT 0" & _
                ",sck_srmmrk nVARCHAR(25)  DEFAULT ''" & _
                ",sck_kesideyeri nVARCHAR(14)  DEFAULT ''" & _
                ",Sck_TCMB_Banka_kodu nVARCHAR(4)  DEFAULT ''" & _
                ",Sck_TCMB_Sube_kodu nVARCHAR(8)  DEFAULT ''" & _
                ",Sck_TCMB_il_kodu nVARCHAR(3)  DEFAULT ''" & _
                ",SckTasra_fl INT DEFAULT 0" & _
                ",sck_projekodu nVARCHAR(25)  DEFAULT ''" & _
                ",sck_masraf1 FLOAT DEFAULT 0 " & _
                " ,sck_masraf1_isleme INT DEFAULT 0" & _
                ",sck_masraf2 FLOAT DEFAULT 0" & _
                ",sck_masraf2_isleme INT DEFAULT 0" & _
                ",sck_odul_katkisi_tutari FLOAT DEFAULT 0" & _
                ",sck_servis_komisyon_tutari FLOAT DEFAULT 0" & _
                ",sck_erken_odeme_faiz_tutari FLOAT DEFAULT 0" & _
                ",sck_odul_katkisi_tutari_islendi_fl INT DEFAULT 0 " & _
                " ,sck_servis_komisyon_tutari_islendi_fl INT DEFAULT 0" & _
                ",sck_erken_odeme_faiz_tutari_islendi_fl INT DEFAULT 0" & _
                ",sck_kredi_karti_tipi INT DEFAULT 0" & _
                ",sck_taksit_sayisi INT DEFAULT 0" & _
                ",sck_kacinci_taksit INT DEFAULT 0" & _
                ",sck_uye_isyeri_no nVARCHAR(25)  DEFAULT ''" & _
                ",sck_kredi_karti_no nVARCHAR(16)  DEFAULT ''" & _
                " ,bTransfer INT DEFAULT 0)"
            ' Runs on dbConnCE as it is; this method neither opens nor checks the connection, so a
            ' closed connection or an existing table makes this call throw back to the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. When sck_RECno is 0 it first assigns a
    ''' key, and it leaves that key in the field so the caller can read it afterwards.
    ''' Download_All_FromServer calls this with the server key already filled in, so in that case
    ''' the MAX lookup is skipped.
    ''' </summary>
    Public Function Insert_Local()
        Dim dbComm As New SqlServerCe.SqlCeCommand
        Dim dbCommTemp As New SqlServerCe.SqlCeCommand
        Dim dbReaderTemp As SqlServerCe.SqlCeDataReader

        ' Key assignment works like this: if the local table's largest sck_RECno is 41, the field
        ' becomes 42; on an empty table MAX returns NULL, the field stays 0, and the increment
        ' gives 1. Two objects that both take this branch before either inserts would compute the
        ' same number.
        If sck_RECno = 0 Then
            With dbCommTemp
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(sck_RECno) as MAXID FROM ODEME_EMIRLERI WHERE 1=1 "
                dbReaderTemp = .ExecuteReader
                If dbReaderTemp.Read Then
                    ' A NULL MAXID is skipped so the assignment never receives DBNull; the field
                    ' keeps the 0 that brought execution into this branch.
                    If IsDBNull(dbReaderTemp("MAXID")) = False Then sck_RECno = dbReaderTemp("MAXID")
                End If
                dbReaderTemp.Close()
                dbReaderTemp.Dispose()
                .Dispose()
                ' The increment runs whether or not MAXID was NULL, which is what makes the first
                ' row in an empty table get key 1.
                sck_RECno = sck_RECno + 1
            End With
        End If

        With dbComm
            .Connection = dbConnCE
            ' The value list must follow the column list position by position; adding a column
            ' means adding it to both lists and to the table definition. Dates go through
            ' SQLDateTime, doubles through CommaToPoint, and quoted text is trimmed with
            ' apostrophes turned into spaces.
            .CommandText = "INSERT INTO ODEME_EMIRLERI " & _
                             "(sck_RECno" & _
                             ", sck_RECid_DBCno," & _
                             "sck_RECid_RECno," & _
                             "sck_SpecRECno," & _
                             "sck_iptal," & _
                             "sck_fileid," & _
                             "sck_hidden," & _
                             "sck_kilitli, " & _
                             "sck_degisti," & _
                             "sck_checksum," & _
                             "sck_create_user," & _
                             "sck_create_date," & _
                             "sck_lastup_user," & _
                             "sck_lastup_date," & _
                             "sck_special1," & _
                             " sck_special2," & _
                             "sck_special3," & _
                             "sck_firmano," & _
                             "sck_subeno," & _
                             "sck_tip," & _
                             "sck_refno," & _
                             "sck_bankano," & _
                             " sck_borclu," & _
                             "sck_vdaire_no," & _
                             "sck_vade," & _
                             "sck_tutar," & _
                             "sck_doviz," & _
                             "sck_odenen," & _
                             "sck_degerleme_islendi," & _
                             " sck_banka_adres1," & _
                             "sck_sube_adres2," & _
                             "sck_borclu_tel," & _
                             "sck_hesapno_sehir," & _
                             "sck_no," & _
                             "sck_duzen_tarih," & _
                             "sck_sahip_cari_cins," & _
                             " sck_sahip_cari_kodu," & _
                             "sck_sahip_cari_grupno," & _
                             "sck_nerede_cari_cins," & _
                             "sck_nerede_cari_kodu," & _
                             "sck_nerede_cari_grupno," & _
                             "sck_ilk_hareket_tarihi," & _
                             "sck_ilk_evrak_seri," & _
                             " sck_ilk_evrak_sira_no," & _
                             "sck_ilk_evrak_satir_no," & _
                             "sck_son_hareket_tarihi," & _
                             "sck_doviz_kur," & _
                             "sck_sonpoz," & _
                             "sck_imza," & _
                             "sck_srmmrk," & _
                             " sck_kesideyeri," & _
                             "Sck_TCMB_Banka_kodu," & _
                             "Sck_TCMB_Sube_kodu," & _
                             "Sck_TCMB_il_kodu," & _
                             "SckTasra_fl," & _
                             "sck_projekodu," & _
                             "sck_masraf1," & _
                             " sck_masraf1_isleme," & _
                             "sck_masraf2," & _
                             "sck_masraf2_isleme," & _
                             "sck_odul_katkisi_tutari," & _
                             "sck_servis_komisyon_tutari," & _
                             "sck_erken_odeme_faiz_tutari," & _
                             "sck_odul_katkisi_tutari_islendi_fl, " & _
                             "sck_servis_komisyon_tutari_islendi_fl," & _
                             "sck_erken_odeme_faiz_tutari_islendi_fl," & _
                             "sck_kredi_karti_tipi," & _
                             "sck_taksit_sayisi," & _
                             "sck_kacinci_taksit," & _
                             "sck_uye_isyeri_no," & _
                             "sck_kredi_karti_no" & _
                             " ,bTransfer" & _
                             ") VALUES (" & _
                             sck_RECno & ", " & _
                             sck_RECid_DBCno & "," & _
                             sck_RECid_RECno & "," & _
                             sck_SpecRECno & "," & _
                             sck_iptal & "," & _
                             sck_fileid & "," & _
                             sck_hidden & "," & _
                             sck_kilitli & ", " & _
                             sck_degisti & "," & _
                             sck_checksum & "," & _
                             sck_create_user & "," & _
                             SQLDateTime(sck_create_date) & "," & _
                             sck_lastup_user & "," & _
                             SQLDateTime(sck_lastup_date) & ",'" & _
                             Replace(Trim(sck_special1), "'", " ") & "', '" & _
                             Replace(Trim(sck_special2), "'", " ") & "','" & _
                             Replace(Trim(sck_special3), "'", " ") & "'," & _
                             sck_firmano & "," & _
                             sck_subeno & "," & _
                             sck_tip & ",'" & _
                             Replace(Trim(sck_refno), "'", " ") & "','" & _
                             Replace(Trim(sck_bankano), "'", " ") & "', '" & _
                             Replace(Trim(sck_borclu), "'", " ") & "','" & _
                             Replace(Trim(sck_vdaire_no), "'", " ") & "'," & _
                             SQLDateTime(sck_vade) & "," & _
                             CommaToPoint(sck_tutar) & "," & _
                             sck_doviz & "," & _
                             CommaToPoint(sck_odenen) & "," & _
                             sck_degerleme_islendi & ", '" & _
                             Replace(Trim(sck_banka_adres1), "'", " ") & "','" & _
                             Replace(Trim(sck_sube_adres2), "'", " ") & "','" & _
                             Replace(Trim(sck_borclu_tel), "'", " ") & "','" & _
                             Replace(Trim(sck_hesapno_sehir), "'", " ") & "','" & _
                             Replace(Trim(sck_no), "'", " ") & "'," & _
                             SQLDateTime(sck_duzen_tarih) & "," & _
                             sck_sahip_cari_cins & ", '" & _
                             Replace(Trim(sck_sahip_cari_kodu), "'", " ") & "'," & _
                             sck_sahip_cari_grupno & "," & _
                             sck_nerede_cari_cins & ",'" & _
                             Replace(Trim(sck_nerede_cari_kodu), "'", " ") & "'," & _
                             sck_nerede_cari_grupno & "," & _
                             SQLDateTime(sck_ilk_hareket_tarihi) & ",'" & _
                             Replace(Trim(sck_ilk_evrak_seri), "'", " ") & "', " & _
                             sck_ilk_evrak_sira_no & "," & _
                             sck_ilk_evrak_satir_no & "," & _
                             SQLDateTime(sck_son_hareket_tarihi) & "," & _
                             CommaToPoint(sck_doviz_kur) & "," & _
                             sck_sonpoz & "," & _
                             sck_imza & ",'" & _
                             Replace(Trim(sck_srmmrk), "'", " ") & "', '" & _
                             Replace(Trim(sck_kesideyeri), "'", " ") & "','" & _
                             Replace(Trim(Sck_TCMB_Banka_kodu), "'", " ") & "','" & _
                             Replace(Trim(Sck_TCMB_Sube_kodu), "'", " ") & "','" & _
                             Replace(Trim(Sck_TCMB_il_kodu), "'", " ") & "'," & _
                             SckTasra_fl & ",'" & _
                             Replace(Trim(sck_projekodu), "'", " ") & "'," & _
                             CommaToPoint(sck_masraf1) & ", " & _
                             sck_masraf1_isleme & "," & _
                             CommaToPoint(sck_masraf2) & "," & _
                             sck_masraf2_isleme & "," & _
                             CommaToPoint(sck_odul_katkisi_tutari) & "," & _
                             CommaToPoint(sck_servis_komisyon_tutari) & "," & _
                             CommaToPoint(sck_erken_odeme_faiz_tutari) & "," & _
                             sck_odul_katkisi_tutari_islendi_fl & ", " & _
                             sck_servis_komisyon_tutari_islendi_fl & "," & _
                             sck_erken_odeme_faiz_tutari_islendi_fl & "," & _
                             sck_kredi_karti_tipi & "," & _
                             sck_taksit_sayisi & "," & _
                             sck_kacinci_taksit & ",'" & _
                             Replace(Trim(sck_uye_isyeri_no), "'", " ") & "','" & _
                             Replace(Trim(sck_kredi_karti_no), "'", " ") & "' ," & _
                             bTransfer & ")"
            ' The statement runs outside any transaction, so each call commits on its own; a
            ' failure here, for example text longer than its column, is thrown to the caller.
            .ExecuteNonQuery()
            .Dispose()

        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the local row whose sck_RECno matches the field, using the
    ''' current values of all fields. Any field the caller has not loaded, for instance by calling
    ''' Select_Local first, writes its constructor default. When no row matches, nothing changes and
    ''' no error is raised.
    ''' </summary>
    Public Function Update_Local()
        Dim dbComm As New SqlServerCe.SqlCeCommand

        With dbComm
            .Connection = dbConnCE
            ' sck_RECno is written back with its own value, and the WHERE clause uses that same
            ' field, so this method cannot move a row to a new key. If several local rows share
            ' the key, all of them are overwritten.
            .CommandText = "UPDATE ODEME_EMIRLERI SET " & _
                             "sck_RECno = " & sck_RECno & ",sck_RECid_DBCno = " & sck_RECid_DBCno & ",sck_RECid_RECno = " & sck_RECid_RECno & ",sck_SpecRECno = " & sck_SpecRECno & ",sck_iptal = " & sck_iptal & ",sck_fileid = " & sck_fileid & ",sck_hidden = " & sck_hidden & ",sck_kilitli = " & sck_kilitli & ",sck_degisti = " & sck_degisti & ",sck_checksum = " & sck_checksum & ",sck_create_user = " & sck_create_user & ",sck_create_date = " & SQLDateTime(sck_create_date) & ",sck_lastup_user = " & sck_lastup_user & ",sck_lastup_date = " & SQLDateTime(sck_lastup_date) & ",sck_special1 = '" & Replace(Trim(sck_special1), "'", " ") & "',sck_special2 = '" & Replace(Trim(sck_special2), "'", " ") & "',sck_special3 = '" & Replace(Trim(sck_special3), "'", " ") & "',sck_firmano = " & sck_firmano & ",sck_subeno = " & sck_subeno & ",sck_tip = " & sck_tip & ",sck_refno = '" & Replace(Trim(sck_refno), "'", " ") & "',sck_bankano = '" & Replace(Trim(sck_bankano), "'", " ") & "',sck_borclu = '" & Replace(Trim(sck_borclu), "'", " ") & "',sck_vdaire_no = '" & Replace(Trim(sck_vdaire_no), "'", " ") & "',sck_vade = " & SQLDateTime(sck_vade) & ",sck_tutar = " & CommaToPoint(sck_tutar) & ",sck_doviz = " & sck_doviz & ",sck_odenen = " & CommaToPoint(sck_odenen) & ",sck_degerleme_islendi = " & sck_degerleme_islendi & ",sck_banka_adres1 = '" & Replace(Trim(sck_banka_adres1), "'", " ") & "',sck_sube_adres2 = '" & Replace(Trim(sck_sube_adres2), "'", " ") & "',sck_borclu_tel = '" & Replace(Trim(sck_borclu_tel), "'", " ") & "',sck_hesapno_sehir = '" & Replace(Trim(sck_hesapno_sehir), "'", " ") & "',sck_no = '" & Replace(Trim(sck_no), "'", " ") & "',sck_duzen_tarih = " & SQLDateTime(sck_duzen_tarih) & ",sck_sahip_cari_cins = " & sck_sahip_cari_cins & ",sck_sahip_cari_kodu = '" & Replace(Trim(sck_sahip_cari_kodu), "'", " ") & "',sck_sahip_cari_grupno = " & sck_sahip_cari_grupno & ",sck_nerede_cari_cins = " & sck_nerede_cari_cins & ",sck_nerede_cari_kodu = '" & Replace(Trim(sck_nerede_cari_kodu), "'", " ") & "',sck_nerede_cari_grupno = " & sck_nerede_cari_grupno & ",sck_ilk_hareket_tarihi = " & SQLDateTime(sck_ilk_hareket_tarihi) & ",sck_ilk_evrak_seri = '" & Replace(Trim(sck_ilk_evrak_seri), "'", " ") & "',sck_ilk_evrak_sira_no = " & sck_ilk_evrak_sira_no & ",sck_ilk_evrak_satir_no = " & sck_ilk_evrak_satir_no & ",sck_son_hareket_tarihi = " & SQLDateTime(sck_son_hareket_tarihi) & ",sck_doviz_kur = " & CommaToPoint(sck_doviz_kur) & ",sck_sonpoz = " & sck_sonpoz & ",sck_imza = " & sck_imza & ",sck_srmmrk = '" & Replace(Trim(sck_srmmrk), "'", " ") & "',sck_kesideyeri = '" & Replace(Trim(sck_kesideyeri), "'", " ") & "',Sck_TCMB_Banka_kodu = '" & Replace(Trim(Sck_TCMB_Banka_kodu), "'", " ") & "',Sck_TCMB_Sube_kodu = '" & Replace(Trim(Sck_TCMB_Sube_kodu), "'", " ") & "',Sck_TCMB_il_kodu = '" & Replace(Trim(Sck_TCMB_il_kodu), "'", " ") & "',SckTasra_fl = " & SckTasra_fl & ",sck_projekodu = '" & Replace(Trim(sck_projekodu), "'", " ") & "',sck_masraf1 = " & CommaToPoint(sck_masraf1) & ",sck_masraf1_isleme = " & sck_masraf1_isleme & ",sck_masraf2 = " & CommaToPoint(sck_masraf2) & ",sck_masraf2_isleme = " & sck_masraf2_isleme & ",sck_odul_katkisi_tutari = " & CommaToPoint(sck_odul_katkisi_tutari) & ",sck_servis_komisyon_tutari = " & CommaToPoint(sck_servis_komisyon_tutari) & ",sck_erken_odeme_faiz_tutari = " & CommaToPoint(sck_erken_odeme_faiz_tutari) & ",sck_odul_katkisi_tutari_islendi_fl = " & sck_odul_katkisi_tutari_islendi_fl & ",sck_servis_komisyon_tutari_islendi_fl = " & sck_servis_komisyon_tutari_islendi_fl & ",sck_erken_odeme_faiz_tutari_islendi_fl = " & sck_erken_odeme_faiz_tutari_islendi_fl & ",sck_kredi_karti_tipi = " & sck_kredi_karti_tipi & ",sck_taksit_sayisi = " & sck_taksit_sayisi & ",sck_kacinci_taksit = " & sck_kacinci_taksit & ",sck_uye_isyeri_no = '" & Replace(Trim(sck_uye_isyeri_no), "'", " ") & "',sck_kredi_karti_no = '" & Replace(Trim(sck_kredi_karti_no), "'", " ") & "' ,bTransfer = " & bTransfer & " WHERE sck_RECno = " & sck_RECno & ""
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row whose sck_RECno equals the field. With the field still at 0 it
    ''' removes the rows stored with key 0, if any exist.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbComm As New SqlServerCe.SqlCeCommand

        With dbComm
            .Connection = dbConnCE
            ' The key is concatenated as a number, so no quoting is needed; the statement runs
            ' immediately without a transaction.
            .CommandText = "DELETE FROM ODEME_EMIRLERI WHERE sck_RECno = " & sck_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row with key sck_RECno into the fields. It returns False only when dbConnCE
    ''' is not open; otherwise it returns True whether or not a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbComm As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader

        Select_Local = False
        ' The connection is only checked here, never opened, so the caller owns opening and
        ' closing dbConnCE.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With dbComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM ODEME_EMIRLERI WHERE sck_RECno = " & sck_RECno

            dbReader = .ExecuteReader()
            ' When no row matches, for example a key of 42 that is not stored locally, the fields
            ' keep their previous values and the function still returns True. Callers who need to
            ' tell the cases apart must compare the fields themselves.
            If dbReader.Read Then

                ' Each read passes a fallback that matches the field's type: 0 for numbers, an
                ' empty string for text, and DateSerial(1900, 1, 1) for dates. These are the same
                ' values the constructor assigns.
                sck_RECno = IfDBNull(dbReader("sck_RECno"), 0)
                sck_RECid_DBCno = IfDBNull(dbReader("sck_RECid_DBCno"), 0)
                sck_RECid_RECno = IfDBNull(dbReader("sck_RECid_RECno"), 0)
                sck_SpecRECno = IfDBNull(dbReader("sck_SpecRECno"), 0)
                sck_iptal = IfDBNull(dbReader("sck_iptal"), 0)
                sck_fileid = IfDBNull(dbReader("sck_fileid"), 0)
                sck_hidden = IfDBNull(dbReader("sck_hidden"), 0)
                sck_kilitli = IfDBNull(dbReader("sck_kilitli"), 0)
                sck_degisti = IfDBNull(dbReader("sck_degisti"), 0)
                sck_checksum = IfDBNull(dbReader("sck_checksum"), 0)
                sck_create_user = IfDBNull(dbReader("sck_create_user"), 0)
                sck_create_date = IfDBNull(dbReader("sck_create_date"), DateSerial(1900, 1, 1))
                sck_lastup_user = IfDBNull(dbReader("sck_lastup_user"), 0)
                sck_lastup_date = IfDBNull(dbReader("sck_lastup_date"), DateSerial(1900, 1, 1))
                sck_special1 = IfDBNull(dbReader("sck_special1"), "")
                sck_special2 = IfDBNull(dbReader("sck_special2"), "")
                sck_special3 = IfDBNull(dbReader("sck_special3"), "")
                sck_firmano = IfDBNull(dbReader("sck_firmano"), 0)
                sck_subeno = IfDBNull(dbReader("sck_subeno"), 0)
                sck_tip = IfDBNull(dbReader("sck_tip"), 0)
                sck_refno = IfDBNull(dbReader("sck_refno"), "")
                sck_bankano = IfDBNull(dbReader("sck_bankano"), "")
                sck_borclu = IfDBNull(dbReader("sck_borclu"), "")
                sck_vdaire_no = IfDBNull(dbReader("sck_vdaire_no"), "")
                sck_vade = IfDBNull(dbReader("sck_vade"), DateSerial(1900, 1, 1))
                sck_tutar = IfDBNull(dbReader("sck_tutar"), 0)
                sck_doviz = IfDBNull(dbReader("sck_doviz"), 0)
                sck_odenen = IfDBNull(dbReader("sck_odenen"), 0)
                sck_degerleme_islendi = IfDBNull(dbReader("sck_degerleme_islendi"), 0)
                sck_banka_adres1 = IfDBNull(dbReader("sck_banka_adres1"), "")
                sck_sube_adres2 = IfDBNull(dbReader("sck_sube_adres2"), "")
                sck_borclu_tel = IfDBNull(dbReader("sck_borclu_tel"), "")
                sck_hesapno_sehir = IfDBNull(dbReader("sck_hesapno_sehir"), "")
                sck_no = IfDBNull(dbReader("sck_no"), "")
                sck_duzen_tarih = IfDBNull(dbReader("sck_duzen_tarih"), DateSerial(1900, 1, 1))
                sck_sahip_cari_cins = IfDBNull(dbReader("sck_sahip_cari_cins"), 0)
                sck_sahip_cari_kodu = IfDBNull(dbReader("sck_sahip_cari_kodu"), "")
                sck_sahip_cari_grupno = IfDBNull(dbReader("sck_sahip_cari_grupno"), 0)
                sck_nerede_cari_cins = IfDBNull(dbReader("sck_nerede_cari_cins"), 0)
                sck_nerede_cari_kodu = IfDBNull(dbReader("sck_nerede_cari_kodu"), "")
                sck_nerede_cari_grupno = IfDBNull(dbReader("sck_nerede_cari_grupno"), 0)
                sck_ilk_hareket_tarihi = IfDBNull(dbReader("sck_ilk_hareket_tarihi"), DateSerial(1900, 1, 1))
                sck_ilk_evrak_seri = IfDBNull(dbReader("sck_ilk_evrak_seri"), "")
                sck_ilk_evrak_sira_no = IfDBNull(dbReader("sck_ilk_evrak_sira_no"), 0)
                sck_ilk_evrak_satir_no = IfDBNull(dbReader("sck_ilk_evrak_satir_no"), 0)
                sck_son_hareket_tarihi = IfDBNull(dbReader("sck_son_hareket_tarihi"), DateSerial(1900, 1, 1))
                sck_doviz_kur = IfDBNull(dbReader("sck_doviz_kur"), 0)
                sck_sonpoz = IfDBNull(dbReader("sck_sonpoz"), 0)
                sck_imza = IfDBNull(dbReader("sck_imza"), 0)
                sck_srmmrk = IfDBNull(dbReader("sck_srmmrk"), "")
                sck_kesideyeri = IfDBNull(dbReader("sck_kesideyeri"), "")
                Sck_TCMB_Banka_kodu = IfDBNull(dbReader("Sck_TCMB_Banka_kodu"), "")
                Sck_TCMB_Sube_kodu = IfDBNull(dbReader("Sck_TCMB_Sube_kodu"), "")
                Sck_TCMB_il_kodu = IfDBNull(dbReader("Sck_TCMB_il_kodu"), "")
                SckTasra_fl = IfDBNull(dbReader("SckTasra_fl"), 0)
                sck_projekodu = IfDBNull(dbReader("sck_projekodu"), "")
                sck_masraf1 = IfDBNull(dbReader("sck_masraf1"), 0)
                sck_masraf1_isleme = IfDBNull(dbReader("sck_masraf1_isleme"), 0)
                sck_masraf2 = IfDBNull(dbReader("sck_masraf2"), 0)
                sck_masraf2_isleme = IfDBNull(dbReader("sck_masraf2_isleme"), 0)
                sck_odul_katkisi_tutari = IfDBNull(dbReader("sck_odul_katkisi_tutari"), 0)
                sck_servis_komisyon_tutari = IfDBNull(dbReader("sck_servis_komisyon_tutari"), 0)
                sck_erken_odeme_faiz_tutari = IfDBNull(dbReader("sck_erken_odeme_faiz_tutari"), 0)
                sck_odul_katkisi_tutari_islendi_fl = IfDBNull(dbReader("sck_odul_katkisi_tutari_islendi_fl"), 0)
                sck_servis_komisyon_tutari_islendi_fl = IfDBNull(dbReader("sck_servis_komisyon_tutari_islendi_fl"), 0)
                sck_erken_odeme_faiz_tutari_islendi_fl = IfDBNull(dbReader("sck_erken_odeme_faiz_tutari_islendi_fl"), 0)
                sck_kredi_karti_tipi = IfDBNull(dbReader("sck_kredi_karti_tipi"), 0)
                sck_taksit_sayisi = IfDBNull(dbReader("sck_taksit_sayisi"), 0)
                sck_kacinci_taksit = IfDBNull(dbReader("sck_kacinci_taksit"), 0)
                sck_uye_isyeri_no = IfDBNull(dbReader("sck_uye_isyeri_no"), "")
                sck_kredi_karti_no = IfDBNull(dbReader("sck_kredi_karti_no"), "")
                bTransfer = dbReader("bTransfer")
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
            ' Success is set after the reader is closed, regardless of whether Read found a row.
            Select_Local = True
        End With

    End Function

    ''' <summary>
    ''' Loads the server row with key sck_RECno into the fields. Like Select_Local, it returns True
    ''' even when no row matches, in which case the fields keep their values. It returns False only
    ''' when the server connection cannot be started.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bConnStatus As Boolean
        Dim dbComm As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader

        Select_Online = False

        ' bConnStatus records whether dbConn was already open. Only when this method opened it
        ' with StartDBConn does it call StopDBConn at the end, so a caller's open connection is
        ' left open.
        If dbConn.State <> ConnectionState.Open Then
            bConnStatus = False
            If StartDBConn() = False Then
                ' When StartDBConn fails, the user gets a message box and the function returns the
                ' False set above, without touching any field.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnStatus = True
        End If

        With dbComm
            .Connection = dbConn
            ' The column list matches the server read in Download_All_FromServer and leaves out
            ' bTransfer, so that field keeps its current value after this call.
            .CommandText = "SELECT sck_RECno, sck_RECid_DBCno,sck_RECid_RECno,sck_SpecRECno,sck_iptal,sck_fileid,sck_hidden,sck_kilitli, sck_degisti,sck_checksum,sck_create_user,sck_create_date,sck_lastup_user,sck_lastup_date,sck_special1, sck_special2,sck_special3,sck_firmano,sck_subeno,sck_tip,sck_refno,sck_bankano, sck_borclu,sck_vdaire_no,sck_vade,sck_tutar,sck_doviz,sck_odenen,sck_degerleme_islendi, sck_banka_adres1,sck_sube_adres2,sck_borclu_tel,sck_hesapno_sehir,sck_no,sck_duzen_tarih,sck_sahip_cari_cins, sck_sahip_cari_kodu,sck_sahip_cari_grupno,sck_nerede_cari_cins,sck_nerede_cari_kodu,sck_nerede_cari_grupno,sck_ilk_hareket_tarihi,sck_ilk_evrak_seri, sck_ilk_evrak_sira_no,sck_ilk_evrak_satir_no,sck_son_hareket_tarihi,sck_doviz_kur,sck_sonpoz,sck_imza,sck_srmmrk, sck_kesideyeri,Sck_TCMB_Banka_kodu,Sck_TCMB_Sube_kodu,Sck_TCMB_il_kodu,SckTasra_fl,sck_projekodu,sck_masraf1, sck_masraf1_isleme,sck_masraf2,sck_masraf2_isleme,sck_odul_katkisi_tutari,sck_servis_komisyon_tutari,sck_erken_odeme_faiz_tutari,sck_odul_katkisi_tutari_islendi_fl, sck_servis_komisyon_tutari_islendi_fl,sck_erken_odeme_faiz_tutari_islendi_fl,sck_kredi_karti_tipi,sck_taksit_sayisi,sck_kacinci_taksit,sck_uye_isyeri_no,sck_kredi_karti_no " & _
                    " FROM ODEME_EMIRLERI WHERE sck_RECno = " & sck_RECno
            dbReader = .ExecuteReader()
            If dbReader.Read Then

                ' The fallbacks here are the same as in Select_Local, so a NULL server column and
                ' a missing local value produce identical field contents.
                sck_RECno = IfDBNull(dbReader("sck_RECno"), 0)
                sck_RECid_DBCno = IfDBNull(dbReader("sck_RECid_DBCno"), 0)
                sck_RECid_RECno = IfDBNull(dbReader("sck_RECid_RECno"), 0)
                sck_SpecRECno = IfDBNull(dbReader("sck_SpecRECno"), 0)
                sck_iptal = IfDBNull(dbReader("sck_iptal"), 0)
                sck_fileid = IfDBNull(dbReader("sck_fileid"), 0)
                sck_hidden = IfDBNull(dbReader("sck_hidden"), 0)
                sck_kilitli = IfDBNull(dbReader("sck_kilitli"), 0)
                sck_degisti = IfDBNull(dbReader("sck_degisti"), 0)
                sck_checksum = IfDBNull(dbReader("sck_checksum"), 0)
                sck_create_user = IfDBNull(dbReader("sck_create_user"), 0)
                sck_create_date = IfDBNull(dbReader("sck_create_date"), DateSerial(1900, 1, 1))
                sck_lastup_user = IfDBNull(dbReader("sck_lastup_user"), 0)
                sck_lastup_date = IfDBNull(dbReader("sck_lastup_date"), DateSerial(1900, 1, 1))
                sck_special1 = IfDBNull(dbReader("sck_special1"), "")
                sck_special2 = IfDBNull(dbReader("sck_special2"), "")
                sck_special3 = IfDBNull(dbReader("sck_special3"), "")
                sck_firmano = IfDBNull(dbReader("sck_firmano"), 0)
                sck_subeno = IfDBNull(dbReader("sck_subeno"), 0)
                sck_tip = IfDBNull(dbReader("sck_tip"), 0)
                sck_refno = IfDBNull(dbReader("sck_refno"), "")
                sck_bankano = IfDBNull(dbReader("sck_bankano"), "")
                sck_borclu = IfDBNull(dbReader("sck_borclu"), "")
                sck_vdaire_no = IfDBNull(dbReader("sck_vdaire_no"), "")
                sck_vade = IfDBNull(dbReader("sck_vade"), DateSerial(1900, 1, 1))
                sck_tutar = IfDBNull(dbReader("sck_tutar"), 0)
                sck_doviz = IfDBNull(dbReader("sck_doviz"), 0)
                sck_odenen = IfDBNull(dbReader("sck_odenen"), 0)
                sck_degerleme_islendi = IfDBNull(dbReader("sck_degerleme_islendi"), 0)
                sck_banka_adres1 = IfDBNull(dbReader("sck_banka_adres1"), "")
                sck_sube_adres2 = IfDBNull(dbReader("sck_sube_adres2"), "")
                sck_borclu_tel = IfDBNull(dbReader("sck_borclu_tel"), "")
                sck_hesapno_sehir = IfDBNull(dbReader("sck_hesapno_sehir"), "")
                sck_no = IfDBNull(dbReader("sck_no"), "")
                sck_duzen_tarih = IfDBNull(dbReader("sck_duzen_tarih"), DateSerial(1900, 1, 1))
                sck_sahip_cari_cins = IfDBNull(dbReader("sck_sahip_cari_cins"), 0)
                sck_sahip_cari_kodu = IfDBNull(dbReader("sck_sahip_cari_kodu"), "")
                sck_sahip_cari_grupno = IfDBNull(dbReader("sck_sahip_cari_grupno"), 0)
                sck_nerede_cari_cins = IfDBNull(dbReader("sck_nerede_cari_cins"), 0)
                sck_nerede_cari_kodu = IfDBNull(dbReader("sck_nerede_cari_kodu"), "")
                sck_nerede_cari_grupno = IfDBNull(dbReader("sck_nerede_cari_grupno"), 0)
                sck_ilk_hareket_tarihi = IfDBNull(dbReader("sck_ilk_hareket_tarihi"), DateSerial(1900, 1, 1))
                sck_ilk_evrak_seri = IfDBNull(dbReader("sck_ilk_evrak_seri"), "")
                sck_ilk_evrak_sira_no = IfDBNull(dbReader("sck_ilk_evrak_sira_no"), 0)
                sck_ilk_evrak_satir_no = IfDBNull(dbReader("sck_ilk_evrak_satir_no"), 0)
                sck_son_hareket_tarihi = IfDBNull(dbReader("sck_son_hareket_tarihi"), DateSerial(1900, 1, 1))
                sck_doviz_kur = IfDBNull(dbReader("sck_doviz_kur"), 0)
                sck_sonpoz = IfDBNull(dbReader("sck_sonpoz"), 0)
                sck_imza = IfDBNull(dbReader("sck_imza"), 0)
                sck_srmmrk = IfDBNull(dbReader("sck_srmmrk"), "")
                sck_kesideyeri = IfDBNull(dbReader("sck_kesideyeri"), "")
                Sck_TCMB_Banka_kodu = IfDBNull(dbReader("Sck_TCMB_Banka_kodu"), "")
                Sck_TCMB_Sube_kodu = IfDBNull(dbReader("Sck_TCMB_Sube_kodu"), "")
                Sck_TCMB_il_kodu = IfDBNull(dbReader("Sck_TCMB_il_kodu"), "")
                SckTasra_fl = IfDBNull(dbReader("SckTasra_fl"), 0)
                sck_projekodu = IfDBNull(dbReader("sck_projekodu"), "")
                sck_masraf1 = IfDBNull(dbReader("sck_masraf1"), 0)
                sck_masraf1_isleme = IfDBNull(dbReader("sck_masraf1_isleme"), 0)
                sck_masraf2 = IfDBNull(dbReader("sck_masraf2"), 0)
                sck_masraf2_isleme = IfDBNull(dbReader("sck_masraf2_isleme"), 0)
                sck_odul_katkisi_tutari = IfDBNull(dbReader("sck_odul_katkisi_tutari"), 0)
                sck_servis_komisyon_tutari = IfDBNull(dbReader("sck_servis_komisyon_tutari"), 0)
                sck_erken_odeme_faiz_tutari = IfDBNull(dbReader("sck_erken_odeme_faiz_tutari"), 0)
                sck_odul_katkisi_tutari_islendi_fl = IfDBNull(dbReader("sck_odul_katkisi_tutari_islendi_fl"), 0)
                sck_servis_komisyon_tutari_islendi_fl = IfDBNull(dbReader("sck_servis_komisyon_tutari_islendi_fl"), 0)
                sck_erken_odeme_faiz_tutari_islendi_fl = IfDBNull(dbReader("sck_erken_odeme_faiz_tutari_islendi_fl"), 0)
                sck_kredi_karti_tipi = IfDBNull(dbReader("sck_kredi_karti_tipi"), 0)
                sck_taksit_sayisi = IfDBNull(dbReader("sck_taksit_sayisi"), 0)
                sck_kacinci_taksit = IfDBNull(dbReader("sck_kacinci_taksit"), 0)
                sck_uye_isyeri_no = IfDBNull(dbReader("sck_uye_isyeri_no"), "")
                sck_kredi_karti_no = IfDBNull(dbReader("sck_kredi_karti_no"), "")
            End If
            dbReader.Close()
            ' True is set once the reader has closed, whether or not a row was read.
            Select_Online = True

            ' Closing happens only on the path that opened the connection; an exception thrown by
            ' the query above skips this step.
            If bConnStatus = False Then
                StopDBConn()
            End If
        End With

    End Function

    ''' <summary>
    ''' Writes the fields to the server through the caller's transaction: it inserts when sck_RECno
    ''' is 0 and updates the row with that key otherwise. After an insert, sck_RECno holds the new
    ''' server identity. The method never commits or rolls back trans; that stays with the caller.
    ''' It returns True on success and False after a message box on any failure.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        ' Any runtime error jumps to EXIT_FUNCTION, which reports it, cleans up the reader and the
        ' connection, and returns False instead of throwing.
        On Error GoTo EXIT_FUNCTION
        Dim bConnStatus As Boolean
        Dim dbComm As SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader

        UploadToServer = False
        dbComm = New SqlClient.SqlCommand

        ' No local command is issued below, yet the upload is refused unless dbConnCE is open.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Same pattern as Select_Online: the connection is opened only when it is closed, and
        ' bConnStatus later decides whether StopDBConn is called.
        If dbConn.State <> ConnectionState.Open Then
            bConnStatus = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnStatus = True
        End If

        dbComm.Connection = dbConn
        ' Every statement below runs on this command, so the insert, the follow-up update and the
        ' identity read all belong to the caller's transaction.
        dbComm.Transaction = trans

        Dim newRec As Boolean
        newRec = True
        ' The record counts as new only when sck_RECno is 0. A key carried over from Insert_Local,
        ' which is never 0, therefore always takes the update branch.
        If sck_RECno = 0 Then
            newRec = True
        Else
            newRec = False
        End If

        If newRec Then
            With dbComm
                ' sck_RECno is left out because the statements that follow treat it as the value
                ' the server assigns. Create and last-update user are both glb_User_no and both
                ' dates are GETDATE(), whatever the fields contain, and bTransfer is not sent.
                .CommandText = "INSERT INTO ODEME_EMIRLERI (" & _
                                 "sck_RECid_DBCno," & _
                                 "sck_RECid_RECno," & _
                                 "sck_SpecRECno," & _
                                 "sck_iptal," & _
                                 "sck_fileid," & _
                                 "sck_hidden," & _
                                 "sck_kilitli, " & _
                                 "sck_degisti," & _
                                 "sck_checksum," & _
                                 "sck_create_user," & _
                                 "sck_create_date," & _
                                 "sck_lastup_user," & _
                                 "sck_lastup_date," & _
                                 "sck_special1," & _
                                 " sck_special2," & _
                                 "sck_special3," & _
                                 "sck_firmano," & _
                                 "sck_subeno," & _
                                 "sck_tip," & _
                                 "sck_refno," & _
                                 "sck_bankano," & _
                                 " sck_borclu," & _
                                 "sck_vdaire_no," & _
                                 "sck_vade," & _
                                 "sck_tutar," & _
                                 "sck_doviz," & _
                                 "sck_odenen," & _
                                 "sck_degerleme_islendi," & _
                                 " sck_banka_adres1," & _
                                 "sck_sube_adres2," & _
                                 "sck_borclu_tel," & _
                                 "sck_hesapno_sehir," & _
                                 "sck_no," & _
                                 "sck_duzen_tarih," & _
                                 "sck_sahip_cari_cins," & _
                                 " sck_sahip_cari_kodu," & _
                                 "sck_sahip_cari_grupno," & _
                                 "sck_nerede_cari_cins," & _
                                 "sck_nerede_cari_kodu," & _
                                 "sck_nerede_cari_grupno," & _
                                 "sck_ilk_hareket_tarihi," & _
                                 "sck_ilk_evrak_seri," & _
                                 " sck_ilk_evrak_sira_no," & _
                                 "sck_ilk_evrak_satir_no," & _
                                 "sck_son_hareket_tarihi," & _
                                 "sck_doviz_kur," & _
                                 "sck_sonpoz," & _
                                 "sck_imza," & _
                                 "sck_srmmrk," & _
                                 " sck_kesideyeri," & _
                                 "Sck_TCMB_Banka_kodu," & _
                                 "Sck_TCMB_Sube_kodu," & _
                                 "Sck_TCMB_il_kodu," & _
                                 "SckTasra_fl," & _
                                 "sck_projekodu," & _
                                 "sck_masraf1," & _
                                 " sck_masraf1_isleme," & _
                                 "sck_masraf2," & _
                                 "sck_masraf2_isleme," & _
                                 "sck_odul_katkisi_tutari," & _
                                 "sck_servis_komisyon_tutari," & _
                                 "sck_erken_odeme_faiz_tutari," & _
                                 "sck_odul_katkisi_tutari_islendi_fl, " & _
                                 "sck_servis_komisyon_tutari_islendi_fl," & _
                                 "sck_erken_odeme_faiz_tutari_islendi_fl," & _
                                 "sck_kredi_karti_tipi," & _
                                 "sck_taksit_sayisi," & _
                                 "sck_kacinci_taksit," & _
                                 "sck_uye_isyeri_no," & _
                                 "sck_kredi_karti_no" & _
                                 " ) VALUES (" & sck_RECid_DBCno & "," & sck_RECid_RECno & "," & sck_SpecRECno & "," & sck_iptal & "," & sck_fileid & "," & sck_hidden & "," & sck_kilitli & "," & sck_degisti & "," & sck_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(sck_special1), "'", " ") & "','" & Replace(Trim(sck_special2), "'", " ") & "','" & Replace(Trim(sck_special3), "'", " ") & "'," & sck_firmano & "," & sck_subeno & "," & sck_tip & ",'" & Replace(Trim(sck_refno), "'", " ") & "', '" & Replace(Trim(sck_bankano), "'", " ") & "','" & Replace(Trim(sck_borclu), "'", " ") & "','" & Replace(Trim(sck_vdaire_no), "'", " ") & "'," & SQLDateTime(sck_vade) & "," & CommaToPoint(sck_tutar) & "," & sck_doviz & "," & CommaToPoint(sck_odenen) & "," & sck_degerleme_islendi & ",'" & Replace(Trim(sck_banka_adres1), "'", " ") & "','" & Replace(Trim(sck_sube_adres2), "'", " ") & "', '" & Replace(Trim(sck_borclu_tel), "'", " ") & "','" & Replace(Trim(sck_hesapno_sehir), "'", " ") & "','" & Replace(Trim(sck_no), "'", " ") & "'," & SQLDateTime(sck_duzen_tarih) & "," & sck_sahip_cari_cins & ",'" & Replace(Trim(sck_sahip_cari_kodu), "'", " ") & "'," & sck_sahip_cari_grupno & "," & sck_nerede_cari_cins & ",'" & Replace(Trim(sck_nerede_cari_kodu), "'", " ") & "'," & sck_nerede_cari_grupno & ", " & SQLDateTime(sck_ilk_hareket_tarihi) & ",'" & Replace(Trim(sck_ilk_evrak_seri), "'", " ") & "'," & sck_ilk_evrak_sira_no & "," & sck_ilk_evrak_satir_no & "," & SQLDateTime(sck_son_hareket_tarihi) & "," & CommaToPoint(sck_doviz_kur) & "," & sck_sonpoz & "," & sck_imza & ",'" & Replace(Trim(sck_srmmrk), "'", " ") & "','" & Replace(Trim(sck_kesideyeri), "'", " ") & "', '" & Replace(Trim(Sck_TCMB_Banka_kodu), "'", " ") & "','" & Replace(Trim(Sck_TCMB_Sube_kodu), "'", " ") & "','" & Replace(Trim(Sck_TCMB_il_kodu), "'", " ") & "'," & SckTasra_fl & ",'" & Replace(Trim(sck_projekodu), "'", " ") & "'," & CommaToPoint(sck_masraf1) & "," & sck_masraf1_isleme & "," & CommaToPoint(sck_masraf2) & "," & sck_masraf2_isleme & "," & CommaToPoint(sck_odul_katkisi_tutari) & ", " & CommaToPoint(sck_servis_komisyon_tutari) & "," & CommaToPoint(sck_erken_odeme_faiz_tutari) & "," & sck_odul_katkisi_tutari_islendi_fl & "," & sck_servis_komisyon_tutari_islendi_fl & "," & sck_erken_odeme_faiz_tutari_islendi_fl & "," & sck_kredi_karti_tipi & "," & sck_taksit_sayisi & "," & sck_kacinci_taksit & ",'" & Replace(Trim(sck_uye_isyeri_no), "'", " ") & "','" & Replace(Trim(sck_kredi_karti_no), "'", " ") & "'  )"
                .ExecuteNonQuery()
                ' @@IDENTITY still holds the identity produced by the insert just above, because
                ' an UPDATE creates none. This copies the new key into sck_RECid_RECno on that
                ' same row.
                .CommandText = "UPDATE ODEME_EMIRLERI SET sck_RECid_RECno=sck_RECno WHERE sck_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' Reads the new key back within the same session, for example 1057, so the field
                ' and the server row agree for any later update call.
                .CommandText = "select @@IDENTITY as RECid"
                dbReader = .ExecuteReader()
                If dbReader.Read Then
                    ' After this assignment a second call to this method on the same object takes
                    ' the update branch instead of inserting a duplicate.
                    sck_RECno = dbReader("RECid")
                End If
                dbReader.Close()
            End With
        Else
            With dbComm
                ' The update keeps the server's sck_create_date, stamps sck_lastup_date with
                ' GETDATE(), and takes sck_lastup_user and sck_create_user from the fields. A row
                ' with this key that does not exist on the server is not reported; nothing
                ' changes.
                .CommandText = "UPDATE ODEME_EMIRLERI SET " & _
                                 "sck_RECid_DBCno = " & sck_RECid_DBCno & ",sck_RECid_RECno = " & sck_RECid_RECno & ",sck_SpecRECno = " & sck_SpecRECno & ",sck_iptal = " & sck_iptal & ",sck_fileid = " & sck_fileid & ",sck_hidden = " & sck_hidden & ",sck_kilitli = " & sck_kilitli & ",sck_degisti = " & sck_degisti & ",sck_checksum = " & sck_checksum & ",sck_create_user = " & sck_create_user & ",sck_lastup_user = " & sck_lastup_user & ",sck_lastup_date = GETDATE(),sck_special1 = '" & Replace(Trim(sck_special1), "'", " ") & "',sck_special2 = '" & Replace(Trim(sck_special2), "'", " ") & "',sck_special3 = '" & Replace(Trim(sck_special3), "'", " ") & "',sck_firmano = " & sck_firmano & ",sck_subeno = " & sck_subeno & ",sck_tip = " & sck_tip & ",sck_refno = '" & Replace(Trim(sck_refno), "'", " ") & "',sck_bankano = '" & Replace(Trim(sck_bankano), "'", " ") & "',sck_borclu = '" & Replace(Trim(sck_borclu), "'", " ") & "',sck_vdaire_no = '" & Replace(Trim(sck_vdaire_no), "'", " ") & "',sck_vade = " & SQLDateTime(sck_vade) & ",sck_tutar = " & CommaToPoint(sck_tutar) & ",sck_doviz = " & sck_doviz & ",sck_odenen = " & CommaToPoint(sck_odenen) & ",sck_degerleme_islendi = " & sck_degerleme_islendi & ",sck_banka_adres1 = '" & Replace(Trim(sck_banka_adres1), "'", " ") & "',sck_sube_adres2 = '" & Replace(Trim(sck_sube_adres2), "'", " ") & "',sck_borclu_tel = '" & Replace(Trim(sck_borclu_tel), "'", " ") & "',sck_hesapno_sehir = '" & Replace(Trim(sck_hesapno_sehir), "'", " ") & "',sck_no = '" & Replace(Trim(sck_no), "'", " ") & "',sck_duzen_tarih = " & SQLDateTime(sck_duzen_tarih) & ",sck_sahip_cari_cins = " & sck_sahip_cari_cins & ",sck_sahip_cari_kodu = '" & Replace(Trim(sck_sahip_cari_kodu), "'", " ") & "',sck_sahip_cari_grupno = " & sck_sahip_cari_grupno & ",sck_nerede_cari_cins = " & sck_nerede_cari_cins & ",sck_nerede_cari_kodu = '" & Replace(Trim(sck_nerede_cari_kodu), "'", " ") & "',sck_nerede_cari_grupno = " & sck_nerede_cari_grupno & ",sck_ilk_hareket_tarihi = " & SQLDateTime(sck_ilk_hareket_tarihi) & ",sck_ilk_evrak_seri = '" & Replace(Trim(sck_ilk_evrak_seri), "'", " ") & "',sck_ilk_evrak_sira_no = " & sck_ilk_evrak_sira_no & ",sck_ilk_evrak_satir_no = " & sck_ilk_evrak_satir_no & ",sck_son_hareket_tarihi = " & SQLDateTime(sck_son_hareket_tarihi) & ",sck_doviz_kur = " & CommaToPoint(sck_doviz_kur) & ",sck_sonpoz = " & sck_sonpoz & ",sck_imza = " & sck_imza & ",sck_srmmrk = '" & Replace(Trim(sck_srmmrk), "'", " ") & "',sck_kesideyeri = '" & Replace(Trim(sck_kesideyeri), "'", " ") & "',Sck_TCMB_Banka_kodu = '" & Replace(Trim(Sck_TCMB_Banka_kodu), "'", " ") & "',Sck_TCMB_Sube_kodu = '" & Replace(Trim(Sck_TCMB_Sube_kodu), "'", " ") & "',Sck_TCMB_il_kodu = '" & Replace(Trim(Sck_TCMB_il_kodu), "'", " ") & "',SckTasra_fl = " & SckTasra_fl & ",sck_projekodu = '" & Replace(Trim(sck_projekodu), "'", " ") & "',sck_masraf1 = " & CommaToPoint(sck_masraf1) & ",sck_masraf1_isleme = " & sck_masraf1_isleme & ",sck_masraf2 = " & CommaToPoint(sck_masraf2) & ",sck_masraf2_isleme = " & sck_masraf2_isleme & ",sck_odul_katkisi_tutari = " & CommaToPoint(sck_odul_katkisi_tutari) & ",sck_servis_komisyon_tutari = " & CommaToPoint(sck_servis_komisyon_tutari) & ",sck_erken_odeme_faiz_tutari = " & CommaToPoint(sck_erken_odeme_faiz_tutari) & ",sck_odul_katkisi_tutari_islendi_fl = " & sck_odul_katkisi_tutari_islendi_fl & ",sck_servis_komisyon_tutari_islendi_fl = " & sck_servis_komisyon_tutari_islendi_fl & ",sck_erken_odeme_faiz_tutari_islendi_fl = " & sck_erken_odeme_faiz_tutari_islendi_fl & ",sck_kredi_karti_tipi = " & sck_kredi_karti_tipi & ",sck_taksit_sayisi = " & sck_taksit_sayisi & ",sck_kacinci_taksit = " & sck_kacinci_taksit & ",sck_uye_isyeri_no = '" & Replace(Trim(sck_uye_isyeri_no), "'", " ") & "',sck_kredi_karti_no = '" & Replace(Trim(sck_kredi_karti_no), "'", " ") & "' WHERE sck_RECno = " & sck_RECno & ""
                .ExecuteNonQuery()
            End With
        End If

        ' The connection is closed here only when this method opened it; a connection the caller
        ' supplied with its transaction stays open.
        If bConnStatus = False Then
            StopDBConn()
        End If

        UploadToServer = True

        Exit Function
' Error path: the result is False, a reader still open from the identity read is closed, a
' connection this method opened is stopped, and the error number and description are shown in a
' message box.
EXIT_FUNCTION:
        UploadToServer = False
        ' The check on Nothing covers errors raised before the identity read, when no reader has
        ' been assigned yet.
        If dbReader IsNot Nothing AndAlso Not dbReader.IsClosed Then dbReader.Close()
        If bConnStatus = False AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table, one row at a time through the fields of this
    ''' object, so the fields end up holding the last row copied. With bOnlyModified False it first
    ''' empties the local table. With True it fetches only rows changed at or after the newest local
    ''' sck_lastup_date. Progress is reported through glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord, and glb_ProsesCanceled can stop the loop.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bConnStatus As Boolean

        Dim dbComm As New SqlClient.SqlCommand
        Dim dbCommTemp As New SqlServerCe.SqlCeCommand
        Dim dbCommCE As New SqlServerCe.SqlCeCommand
        Dim dbReaderTemp As SqlServerCe.SqlCeDataReader
        Dim dbReader As SqlClient.SqlDataReader
        ' The working filter starts as a copy of sFilter, so the date condition added below never
        ' changes the public field between calls.
        Dim sQueryFilter As String = sFilter

        Download_All_FromServer = False
        ' Same open-only-if-closed pattern as the other server methods; on failure the function
        ' returns False before touching the local table.
        If dbConn.State <> ConnectionState.Open Then
            bConnStatus = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnStatus = True
        End If

        ' The full-copy mode deletes every local row without applying sFilter, so after a filtered
        ' full download the local table holds only the rows that matched the filter.
        If bOnlyModified = False Then
            With dbCommTemp
                .Connection = dbConnCE
                .CommandText = "DELETE FROM ODEME_EMIRLERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Son guncelleme tarihi bulunuyor.
            With dbCommCE
                .Connection = dbConnCE
                ' Finds the newest local change date among rows matching sFilter. When no rows
                ' match, MAX is NULL, no date condition is added, and every server row matching
                ' sFilter is fetched.
                .CommandText = "SELECT MAX(sck_lastup_date) as MAX_EditDate FROM ODEME_EMIRLERI WHERE 1=1 " & sFilter
                dbReaderTemp = .ExecuteReader()
                If dbReaderTemp.Read Then
                    If IsDBNull(dbReaderTemp("MAX_EditDate")) = False Then

                        ' The comparison uses >= so rows sharing the newest timestamp are fetched
                        ' again. For example, a local maximum of 10:00 fetches rows stamped 10:00
                        ' and later, and the existence check below turns the repeats into updates
                        ' instead of duplicates.
                        sQueryFilter = sQueryFilter & " AND sck_lastup_date>=" & SQLDateTime(CType(dbReaderTemp("MAX_EditDate"), Date)) & " "
                    End If
                End If
                dbReaderTemp.Close()
                dbReaderTemp.Dispose()
                .Dispose()
            End With
        End If

        With dbComm
            .Connection = dbConn
            ' The count uses the same filter as the data query, so glb_ProsesMaxRecord matches the
            ' number of rows the loop will read unless the server data changes in between.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM ODEME_EMIRLERI WHERE 1=1 " & sQueryFilter
            dbReader = .ExecuteReader
            ' Both progress counters are reset before the count, so a failed count read leaves the
            ' maximum at 0.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dbReader.Read Then
                glb_ProsesMaxRecord = IfDBNull(dbReader("ToplamKayit"), 0)
            End If
            dbReader.Close()
            ' bTransfer is not selected, so every row inserted or updated below carries the value
            ' the object held before the download started.
            .CommandText = "SELECT sck_RECno, sck_RECid_DBCno,sck_RECid_RECno,sck_SpecRECno,sck_iptal,sck_fileid,sck_hidden,sck_kilitli, sck_degisti,sck_checksum,sck_create_user,sck_create_date,sck_lastup_user,sck_lastup_date,sck_special1, sck_special2,sck_special3,sck_firmano,sck_subeno,sck_tip,sck_refno,sck_bankano, sck_borclu,sck_vdaire_no,sck_vade,sck_tutar,sck_doviz,sck_odenen,sck_degerleme_islendi, sck_banka_adres1,sck_sube_adres2,sck_borclu_tel,sck_hesapno_sehir,sck_no,sck_duzen_tarih,sck_sahip_cari_cins, sck_sahip_cari_kodu,sck_sahip_cari_grupno,sck_nerede_cari_cins,sck_nerede_cari_kodu,sck_nerede_cari_grupno,sck_ilk_hareket_tarihi,sck_ilk_evrak_seri, sck_ilk_evrak_sira_no,sck_ilk_evrak_satir_no,sck_son_hareket_tarihi,sck_doviz_kur,sck_sonpoz,sck_imza,sck_srmmrk, sck_kesideyeri,Sck_TCMB_Banka_kodu,Sck_TCMB_Sube_kodu,Sck_TCMB_il_kodu,SckTasra_fl,sck_projekodu,sck_masraf1, sck_masraf1_isleme,sck_masraf2,sck_masraf2_isleme,sck_odul_katkisi_tutari,sck_servis_komisyon_tutari,sck_erken_odeme_faiz_tutari,sck_odul_katkisi_tutari_islendi_fl, sck_servis_komisyon_tutari_islendi_fl,sck_erken_odeme_faiz_tutari_islendi_fl,sck_kredi_karti_tipi,sck_taksit_sayisi,sck_kacinci_taksit,sck_uye_isyeri_no,sck_kredi_karti_no  FROM ODEME_EMIRLERI " & _
                    " WHERE 1=1 " & sQueryFilter
            ' Ordering by change date, then key, makes an interrupted incremental download resume
            ' correctly: the next run's MAX date is the newest row actually written.
            .CommandText &= "  ORDER BY sck_lastup_date,sck_RECno "
            dbReader = .ExecuteReader()
            ' Each iteration overwrites all selected fields from the current server row and then
            ' writes them locally, so the object acts as a single-row buffer.
            While dbReader.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' sck_RECno arrives already filled from the server, which makes Insert_Local keep
                ' the server key instead of computing its own.
                sck_RECno = IfDBNull(dbReader("sck_RECno"), 0)
                sck_RECid_DBCno = IfDBNull(dbReader("sck_RECid_DBCno"), 0)
                sck_RECid_RECno = IfDBNull(dbReader("sck_RECid_RECno"), 0)
                sck_SpecRECno = IfDBNull(dbReader("sck_SpecRECno"), 0)
                sck_iptal = IfDBNull(dbReader("sck_iptal"), 0)
                sck_fileid = IfDBNull(dbReader("sck_fileid"), 0)
                sck_hidden = IfDBNull(dbReader("sck_hidden"), 0)
                sck_kilitli = IfDBNull(dbReader("sck_kilitli"), 0)
                sck_degisti = IfDBNull(dbReader("sck_degisti"), 0)
                sck_checksum = IfDBNull(dbReader("sck_checksum"), 0)
                sck_create_user = IfDBNull(dbReader("sck_create_user"), 0)
                sck_create_date = IfDBNull(dbReader("sck_create_date"), DateSerial(1900, 1, 1))
                sck_lastup_user = IfDBNull(dbReader("sck_lastup_user"), 0)
                sck_lastup_date = IfDBNull(dbReader("sck_lastup_date"), DateSerial(1900, 1, 1))
                ' Apostrophes in server text become spaces as they are read. The local insert or
                ' update would make the same replacement anyway, and the fields now match what
                ' ends up being stored.
                sck_special1 = Replace(IfDBNull(dbReader("sck_special1"), ""), "'", " ")
                sck_special2 = Replace(IfDBNull(dbReader("sck_special2"), ""), "'", " ")
                sck_special3 = Replace(IfDBNull(dbReader("sck_special3"), ""), "'", " ")
                sck_firmano = IfDBNull(dbReader("sck_firmano"), 0)
                sck_subeno = IfDBNull(dbReader("sck_subeno"), 0)
                sck_tip = IfDBNull(dbReader("sck_tip"), 0)
                sck_refno = Replace(IfDBNull(dbReader("sck_refno"), ""), "'", " ")
                sck_bankano = Replace(IfDBNull(dbReader("sck_bankano"), ""), "'", " ")
                sck_borclu = Replace(IfDBNull(dbReader("sck_borclu"), ""), "'", " ")
                sck_vdaire_no = Replace(IfDBNull(dbReader("sck_vdaire_no"), ""), "'", " ")
                sck_vade = IfDBNull(dbReader("sck_vade"), DateSerial(1900, 1, 1))
                sck_tutar = IfDBNull(dbReader("sck_tutar"), 0)
                sck_doviz = IfDBNull(dbReader("sck_doviz"), 0)
                sck_odenen = IfDBNull(dbReader("sck_odenen"), 0)
                sck_degerleme_islendi = IfDBNull(dbReader("sck_degerleme_islendi"), 0)
                sck_banka_adres1 = Replace(IfDBNull(dbReader("sck_banka_adres1"), ""), "'", " ")
                sck_sube_adres2 = Replace(IfDBNull(dbReader("sck_sube_adres2"), ""), "'", " ")
                sck_borclu_tel = Replace(IfDBNull(dbReader("sck_borclu_tel"), ""), "'", " ")
                sck_hesapno_sehir = Replace(IfDBNull(dbReader("sck_hesapno_sehir"), ""), "'", " ")
                sck_no = Replace(IfDBNull(dbReader("sck_no"), ""), "'", " ")
                sck_duzen_tarih = IfDBNull(dbReader("sck_duzen_tarih"), DateSerial(1900, 1, 1))
                sck_sahip_cari_cins = IfDBNull(dbReader("sck_sahip_cari_cins"), 0)
                sck_sahip_cari_kodu = Replace(IfDBNull(dbReader("sck_sahip_cari_kodu"), ""), "'", " ")
                sck_sahip_cari_grupno = IfDBNull(dbReader("sck_sahip_cari_grupno"), 0)
                sck_nerede_cari_cins = IfDBNull(dbReader("sck_nerede_cari_cins"), 0)
                sck_nerede_cari_kodu = Replace(IfDBNull(dbReader("sck_nerede_cari_kodu"), ""), "'", " ")
                sck_nerede_cari_grupno = IfDBNull(dbReader("sck_nerede_cari_grupno"), 0)
                sck_ilk_hareket_tarihi = IfDBNull(dbReader("sck_ilk_hareket_tarihi"), DateSerial(1900, 1, 1))
                sck_ilk_evrak_seri = Replace(IfDBNull(dbReader("sck_ilk_evrak_seri"), ""), "'", " ")
                sck_ilk_evrak_sira_no = IfDBNull(dbReader("sck_ilk_evrak_sira_no"), 0)
                sck_ilk_evrak_satir_no = IfDBNull(dbReader("sck_ilk_evrak_satir_no"), 0)
                sck_son_hareket_tarihi = IfDBNull(dbReader("sck_son_hareket_tarihi"), DateSerial(1900, 1, 1))
                sck_doviz_kur = IfDBNull(dbReader("sck_doviz_kur"), 0)
                sck_sonpoz = IfDBNull(dbReader("sck_sonpoz"), 0)
                sck_imza = IfDBNull(dbReader("sck_imza"), 0)
                sck_srmmrk = Replace(IfDBNull(dbReader("sck_srmmrk"), ""), "'", " ")
                sck_kesideyeri = Replace(IfDBNull(dbReader("sck_kesideyeri"), ""), "'", " ")
                Sck_TCMB_Banka_kodu = Replace(IfDBNull(dbReader("Sck_TCMB_Banka_kodu"), ""), "'", " ")
                Sck_TCMB_Sube_kodu = Replace(IfDBNull(dbReader("Sck_TCMB_Sube_kodu"), ""), "'", " ")
                Sck_TCMB_il_kodu = Replace(IfDBNull(dbReader("Sck_TCMB_il_kodu"), ""), "'", " ")
                SckTasra_fl = IfDBNull(dbReader("SckTasra_fl"), 0)
                sck_projekodu = Replace(IfDBNull(dbReader("sck_projekodu"), ""), "'", " ")
                sck_masraf1 = IfDBNull(dbReader("sck_masraf1"), 0)
                sck_masraf1_isleme = IfDBNull(dbReader("sck_masraf1_isleme"), 0)
                sck_masraf2 = IfDBNull(dbReader("sck_masraf2"), 0)
                sck_masraf2_isleme = IfDBNull(dbReader("sck_masraf2_isleme"), 0)
                sck_odul_katkisi_tutari = IfDBNull(dbReader("sck_odul_katkisi_tutari"), 0)
                sck_servis_komisyon_tutari = IfDBNull(dbReader("sck_servis_komisyon_tutari"), 0)
                sck_erken_odeme_faiz_tutari = IfDBNull(dbReader("sck_erken_odeme_faiz_tutari"), 0)
                sck_odul_katkisi_tutari_islendi_fl = IfDBNull(dbReader("sck_odul_katkisi_tutari_islendi_fl"), 0)
                sck_servis_komisyon_tutari_islendi_fl = IfDBNull(dbReader("sck_servis_komisyon_tutari_islendi_fl"), 0)
                sck_erken_odeme_faiz_tutari_islendi_fl = IfDBNull(dbReader("sck_erken_odeme_faiz_tutari_islendi_fl"), 0)
                sck_kredi_karti_tipi = IfDBNull(dbReader("sck_kredi_karti_tipi"), 0)
                sck_taksit_sayisi = IfDBNull(dbReader("sck_taksit_sayisi"), 0)
                sck_kacinci_taksit = IfDBNull(dbReader("sck_kacinci_taksit"), 0)
                sck_uye_isyeri_no = Replace(IfDBNull(dbReader("sck_uye_isyeri_no"), ""), "'", " ")
                sck_kredi_karti_no = Replace(IfDBNull(dbReader("sck_kredi_karti_no"), ""), "'", " ")
                ' An empty working filter only occurs in full mode with no sFilter, after the
                ' local table was emptied, so every row goes straight to Insert_Local without an
                ' existence check.
                If sQueryFilter = "" Then
                    Insert_Local()
                Else
                    Dim bInsertCase As Boolean
                    bInsertCase = True
                    dbCommTemp = New SqlServerCe.SqlCeCommand
                    With dbCommTemp
                        .Connection = dbConnCE
                        ' With any filter in place, whether from sFilter or the added date
                        ' condition, the local table may already hold the key, so its presence
                        ' decides between inserting and updating.
                        .CommandText = "SELECT sck_RECno FROM ODEME_EMIRLERI WHERE sck_RECno=" & sck_RECno
                        dbReaderTemp = .ExecuteReader
                        If dbReaderTemp.Read Then
                            bInsertCase = False
                        End If
                        dbReaderTemp.Close()
                        dbReaderTemp.Dispose()
                        .Dispose()
                    End With

                    ' A new key is inserted; a key found locally has all its columns overwritten
                    ' through Update_Local with the values just read.
                    If bInsertCase Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If

                End If

                ' DoEvents lets the window process input during a long copy, which is how a cancel
                ' button can set glb_ProsesCanceled while this loop runs.
                System.Windows.Forms.Application.DoEvents()
                ' Cancelling leaves every row already written in place; in full mode the local
                ' table then holds only the rows read so far.
                If glb_ProsesCanceled = True Then
                    Exit While
                End If
            End While
            dbReader.Close()
        End With


        ' True is returned even after a cancel, so callers must check glb_ProsesCanceled to tell a
        ' complete copy from an interrupted one.
        Download_All_FromServer = True
        If bConnStatus = False Then
            StopDBConn()
        End If

    End Function

    ''' <summary>
    ''' Drops the local table if it exists. It does nothing when dbConnCE is not open, so a missing
    ''' connection goes unreported.
    ''' </summary>
    Public Sub DropTable()
        Dim dbComm As New SqlServerCe.SqlCeCommand
        Dim bTableExists As Boolean
        Dim dbReader As SqlServerCe.SqlCeDataReader

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        bTableExists = False
        With dbComm
            .Connection = dbConnCE
            ' The existence check queries INFORMATION_SCHEMA.TABLES by name, the same query the
            ' constructor uses, so DROP TABLE never runs against a missing table.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ODEME_EMIRLERI'"
            dbReader = .ExecuteReader()
            If dbReader.Read Then
                bTableExists = True
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
        End With

        ' A fresh command is created because the one above was disposed. Once dropped, the table
        ' is recreated by the next instance built without bNoControl.
        If bTableExists Then
            dbComm = New SqlServerCe.SqlCeCommand
            With dbComm
                .Connection = dbConnCE
                .CommandText = "DROP TABLE ODEME_EMIRLERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Resets every field to 0, an empty string or DateSerial(1900, 1, 1), and sFilter to an empty
    ''' string. Unless bNoControl is True, it then creates the local table when dbConnCE is open and
    ''' the table is missing. Building an instance can therefore change the local schema.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        ' A key of 0 marks a new record, so a freshly built object makes Insert_Local compute a
        ' local key and UploadToServer perform an insert.
        sck_RECno = 0
        sck_RECid_DBCno = 0
        sck_RECid_RECno = 0
        sck_SpecRECno = 0
        sck_iptal = 0
        sck_fileid = 0
        sck_hidden = 0
        sck_kilitli = 0
        sck_degisti = 0
        sck_checksum = 0
        sck_create_user = 0
        sck_create_date = DateSerial(1900, 1, 1)
        sck_lastup_user = 0
        sck_lastup_date = DateSerial(1900, 1, 1)
        sck_special1 = ""
        sck_special2 = ""
        sck_special3 = ""
        sck_firmano = 0
        sck_subeno = 0
        sck_tip = 0
        sck_refno = ""
        sck_bankano = ""
        sck_borclu = ""
        sck_vdaire_no = ""
        sck_vade = DateSerial(1900, 1, 1)
        sck_tutar = 0
        sck_doviz = 0
        sck_odenen = 0
        sck_degerleme_islendi = 0
        sck_banka_adres1 = ""
        sck_sube_adres2 = ""
        sck_borclu_tel = ""
        sck_hesapno_sehir = ""
        sck_no = ""
        sck_duzen_tarih = DateSerial(1900, 1, 1)
        sck_sahip_cari_cins = 0
        sck_sahip_cari_kodu = ""
        sck_sahip_cari_grupno = 0
        sck_nerede_cari_cins = 0
        sck_nerede_cari_kodu = ""
        sck_nerede_cari_grupno = 0
        sck_ilk_hareket_tarihi = DateSerial(1900, 1, 1)
        sck_ilk_evrak_seri = ""
        sck_ilk_evrak_sira_no = 0
        sck_ilk_evrak_satir_no = 0
        sck_son_hareket_tarihi = DateSerial(1900, 1, 1)
        sck_doviz_kur = 0
        sck_sonpoz = 0
        sck_imza = 0
        sck_srmmrk = ""
        sck_kesideyeri = ""
        Sck_TCMB_Banka_kodu = ""
        Sck_TCMB_Sube_kodu = ""
        Sck_TCMB_il_kodu = ""
        SckTasra_fl = 0
        sck_projekodu = ""
        sck_masraf1 = 0
        sck_masraf1_isleme = 0
        sck_masraf2 = 0
        sck_masraf2_isleme = 0
        sck_odul_katkisi_tutari = 0
        sck_servis_komisyon_tutari = 0
        sck_erken_odeme_faiz_tutari = 0
        sck_odul_katkisi_tutari_islendi_fl = 0
        sck_servis_komisyon_tutari_islendi_fl = 0
        sck_erken_odeme_faiz_tutari_islendi_fl = 0
        sck_kredi_karti_tipi = 0
        sck_taksit_sayisi = 0
        sck_kacinci_taksit = 0
        sck_uye_isyeri_no = ""
        sck_kredi_karti_no = ""

        ' An empty filter makes Download_All_FromServer in full mode insert every row without
        ' existence checks.
        sFilter = ""

        'TABLO KONTROLÜ YAPILIYOR.
        If bNoControl Then Exit Sub

        ' With the local connection closed, the table check is skipped silently and the fields
        ' keep the defaults set above.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As New SqlServerCe.SqlCeCommand
        Dim bTableExists As Boolean
        Dim dbReader As SqlServerCe.SqlCeDataReader

        '---------------------ODEME_EMIRLERI
        bTableExists = False
        With dbComm
            .Connection = dbConnCE
            ' Looks the table up by name; any returned row means it exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ODEME_EMIRLERI'"
            dbReader = .ExecuteReader()
            If dbReader.Read Then
                bTableExists = True
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
        End With
        ' Creating only when missing avoids the error CREATE TABLE raises for an existing table.
        If bTableExists = False Then
            CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        ' Any error while building the text jumps to EXIT_FUNCTION, which reports it and returns
        ' sQuery, still empty.
        On Error GoTo EXIT_FUNCTION
        Dim sQuery As String

        sQuery = ""


        ' The same rule as UploadToServer applies: a key of 0 produces an insert batch, and any
        ' other key produces an update of that row.
        If sck_RECno = 0 Then
            ' The return value starts as Nothing, and concatenation treats it as empty, so the
            ' text begins with this INSERT. Like UploadToServer, it writes glb_User_no and
            ' GETDATE() for both the create and the last-update pair.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO ODEME_EMIRLERI (" & _
                             "sck_RECid_DBCno," & _
                             "sck_RECid_RECno," & _
                             "sck_SpecRECno," & _
                             "sck_iptal," & _
                             "sck_fileid," & _
                             "sck_hidden," & _
                             "sck_kilitli, " & _
                             "sck_degisti," & _
                             "sck_checksum," & _
                             "sck_create_user," & _
                             "sck_create_date," & _
                             "sck_lastup_user," & _
                             "sck_lastup_date," & _
                             "sck_special1," & _
                             " sck_special2," & _
                             "sck_special3," & _
                             "sck_firmano," & _
                             "sck_subeno," & _
                             "sck_tip," & _
                             "sck_refno," & _
                             "sck_bankano," & _
                             " sck_borclu," & _
                             "sck_vdaire_no," & _
                             "sck_vade," & _
                             "sck_tutar," & _
                             "sck_doviz," & _
                             "sck_odenen," & _
                             "sck_degerleme_islendi," & _
                             " sck_banka_adres1," & _
                             "sck_sube_adres2," & _
                             "sck_borclu_tel," & _
                             "sck_hesapno_sehir," & _
                             "sck_no," & _
                             "sck_duzen_tarih," & _
                             "sck_sahip_cari_cins," & _
                             " sck_sahip_cari_kodu," & _
                             "sck_sahip_cari_grupno," & _
                             "sck_nerede_cari_cins," & _
                             "sck_nerede_cari_kodu," & _
                             "sck_nerede_cari_grupno," & _
                             "sck_ilk_hareket_tarihi," & _
                             "sck_ilk_evrak_seri," & _
                             " sck_ilk_evrak_sira_no," & _
                             "sck_ilk_evrak_satir_no," & _
                             "sck_son_hareket_tarihi," & _
                             "sck_doviz_kur," & _
                             "sck_sonpoz," & _
                             "sck_imza," & _
                             "sck_srmmrk," & _
                             " sck_kesideyeri," & _
                             "Sck_TCMB_Banka_kodu," & _
                             "Sck_TCMB_Sube_kodu," & _
                             "Sck_TCMB_il_kodu," & _
                             "SckTasra_fl," & _
                             "sck_projekodu," & _
                             "sck_masraf1," & _
                             " sck_masraf1_isleme," & _
                             "sck_masraf2," & _
                             "sck_masraf2_isleme," & _
                             "sck_odul_katkisi_tutari," & _
                             "sck_servis_komisyon_tutari," & _
                             "sck_erken_odeme_faiz_tutari," & _
                             "sck_odul_katkisi_tutari_islendi_fl, " & _
                             "sck_servis_komisyon_tutari_islendi_fl," & _
                             "sck_erken_odeme_faiz_tutari_islendi_fl," & _
                             "sck_kredi_karti_tipi," & _
                             "sck_taksit_sayisi," & _
                             "sck_kacinci_taksit," & _
                             "sck_uye_isyeri_no," & _
                             "sck_kredi_karti_no" & _
                             " ) VALUES (" & sck_RECid_DBCno & "," & sck_RECid_RECno & "," & sck_SpecRECno & "," & sck_iptal & "," & sck_fileid & "," & sck_hidden & "," & sck_kilitli & "," & sck_degisti & "," & sck_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(sck_special1), "'", " ") & "','" & Replace(Trim(sck_special2), "'", " ") & "','" & Replace(Trim(sck_special3), "'", " ") & "'," & sck_firmano & "," & sck_subeno & "," & sck_tip & ",'" & Replace(Trim(sck_refno), "'", " ") & "', '" & Replace(Trim(sck_bankano), "'", " ") & "','" & Replace(Trim(sck_borclu), "'", " ") & "','" & Replace(Trim(sck_vdaire_no), "'", " ") & "'," & SQLDateTime(sck_vade) & "," & CommaToPoint(sck_tutar) & "," & sck_doviz & "," & CommaToPoint(sck_odenen) & "," & sck_degerleme_islendi & ",'" & Replace(Trim(sck_banka_adres1), "'", " ") & "','" & Replace(Trim(sck_sube_adres2), "'", " ") & "', '" & Replace(Trim(sck_borclu_tel), "'", " ") & "','" & Replace(Trim(sck_hesapno_sehir), "'", " ") & "','" & Replace(Trim(sck_no), "'", " ") & "'," & SQLDateTime(sck_duzen_tarih) & "," & sck_sahip_cari_cins & ",'" & Replace(Trim(sck_sahip_cari_kodu), "'", " ") & "'," & sck_sahip_cari_grupno & "," & sck_nerede_cari_cins & ",'" & Replace(Trim(sck_nerede_cari_kodu), "'", " ") & "'," & sck_nerede_cari_grupno & ", " & SQLDateTime(sck_ilk_hareket_tarihi) & ",'" & Replace(Trim(sck_ilk_evrak_seri), "'", " ") & "'," & sck_ilk_evrak_sira_no & "," & sck_ilk_evrak_satir_no & "," & SQLDateTime(sck_son_hareket_tarihi) & "," & CommaToPoint(sck_doviz_kur) & "," & sck_sonpoz & "," & sck_imza & ",'" & Replace(Trim(sck_srmmrk), "'", " ") & "','" & Replace(Trim(sck_kesideyeri), "'", " ") & "', '" & Replace(Trim(Sck_TCMB_Banka_kodu), "'", " ") & "','" & Replace(Trim(Sck_TCMB_Sube_kodu), "'", " ") & "','" & Replace(Trim(Sck_TCMB_il_kodu), "'", " ") & "'," & SckTasra_fl & ",'" & Replace(Trim(sck_projekodu), "'", " ") & "'," & CommaToPoint(sck_masraf1) & "," & sck_masraf1_isleme & "," & CommaToPoint(sck_masraf2) & "," & sck_masraf2_isleme & "," & CommaToPoint(sck_odul_katkisi_tutari) & ", " & CommaToPoint(sck_servis_komisyon_tutari) & "," & CommaToPoint(sck_erken_odeme_faiz_tutari) & "," & sck_odul_katkisi_tutari_islendi_fl & "," & sck_servis_komisyon_tutari_islendi_fl & "," & sck_erken_odeme_faiz_tutari_islendi_fl & "," & sck_kredi_karti_tipi & "," & sck_taksit_sayisi & "," & sck_kacinci_taksit & ",'" & Replace(Trim(sck_uye_isyeri_no), "'", " ") & "','" & Replace(Trim(sck_kredi_karti_no), "'", " ") & "'  )" & vbCrLf
            ' When the batch runs, @@IDENTITY refers to the insert just above, so the new row gets
            ' its own key copied into sck_RECid_RECno.
            UploadToServerQuery = UploadToServerQuery & "UPDATE ODEME_EMIRLERI SET sck_RECid_RECno=sck_RECno WHERE sck_RECno=@@IDENTITY" & vbCrLf
            ' Puts the new identity into @sck_RECno so the caller's batch can read the server key;
            ' this object's sck_RECno stays 0 because nothing is executed here.
            UploadToServerQuery = UploadToServerQuery & "SELECT @sck_RECno=@@IDENTITY" & vbCrLf
        Else
            ' Plain assignment, not concatenation, because the update branch starts the text
            ' fresh. The SET list matches the update in UploadToServer, including GETDATE() for
            ' sck_lastup_date.
            UploadToServerQuery = "UPDATE ODEME_EMIRLERI SET " & _
                             "sck_RECid_DBCno = " & sck_RECid_DBCno & ",sck_RECid_RECno = " & sck_RECid_RECno & ",sck_SpecRECno = " & sck_SpecRECno & ",sck_iptal = " & sck_iptal & ",sck_fileid = " & sck_fileid & ",sck_hidden = " & sck_hidden & ",sck_kilitli = " & sck_kilitli & ",sck_degisti = " & sck_degisti & ",sck_checksum = " & sck_checksum & ",sck_create_user = " & sck_create_user & ",sck_lastup_user = " & sck_lastup_user & ",sck_lastup_date = GETDATE(),sck_special1 = '" & Replace(Trim(sck_special1), "'", " ") & "',sck_special2 = '" & Replace(Trim(sck_special2), "'", " ") & "',sck_special3 = '" & Replace(Trim(sck_special3), "'", " ") & "',sck_firmano = " & sck_firmano & ",sck_subeno = " & sck_subeno & ",sck_tip = " & sck_tip & ",sck_refno = '" & Replace(Trim(sck_refno), "'", " ") & "',sck_bankano = '" & Replace(Trim(sck_bankano), "'", " ") & "',sck_borclu = '" & Replace(Trim(sck_borclu), "'", " ") & "',sck_vdaire_no = '" & Replace(Trim(sck_vdaire_no), "'", " ") & "',sck_vade = " & SQLDateTime(sck_vade) & ",sck_tutar = " & CommaToPoint(sck_tutar) & ",sck_doviz = " & sck_doviz & ",sck_odenen = " & CommaToPoint(sck_odenen) & ",sck_degerleme_islendi = " & sck_degerleme_islendi & ",sck_banka_adres1 = '" & Replace(Trim(sck_banka_adres1), "'", " ") & "',sck_sube_adres2 = '" & Replace(Trim(sck_sube_adres2), "'", " ") & "',sck_borclu_tel = '" & Replace(Trim(sck_borclu_tel), "'", " ") & "',sck_hesapno_sehir = '" & Replace(Trim(sck_hesapno_sehir), "'", " ") & "',sck_no = '" & Replace(Trim(sck_no), "'", " ") & "',sck_duzen_tarih = " & SQLDateTime(sck_duzen_tarih) & ",sck_sahip_cari_cins = " & sck_sahip_cari_cins & ",sck_sahip_cari_kodu = '" & Replace(Trim(sck_sahip_cari_kodu), "'", " ") & "',sck_sahip_cari_grupno = " & sck_sahip_cari_grupno & ",sck_nerede_cari_cins = " & sck_nerede_cari_cins & ",sck_nerede_cari_kodu = '" & Replace(Trim(sck_nerede_cari_kodu), "'", " ") & "',sck_nerede_cari_grupno = " & sck_nerede_cari_grupno & ",sck_ilk_hareket_tarihi = " & SQLDateTime(sck_ilk_hareket_tarihi) & ",sck_ilk_evrak_seri = '" & Replace(Trim(sck_ilk_evrak_seri), "'", " ") & "',sck_ilk_evrak_sira_no = " & sck_ilk_evrak_sira_no & ",sck_ilk_evrak_satir_no = " & sck_ilk_evrak_satir_no & ",sck_son_hareket_tarihi = " & SQLDateTime(sck_son_hareket_tarihi) & ",sck_doviz_kur = " & CommaToPoint(sck_doviz_kur) & ",sck_sonpoz = " & sck_sonpoz & ",sck_imza = " & sck_imza & ",sck_srmmrk = '" & Replace(Trim(sck_srmmrk), "'", " ") & "',sck_kesideyeri = '" & Replace(Trim(sck_kesideyeri), "'", " ") & "',Sck_TCMB_Banka_kodu = '" & Replace(Trim(Sck_TCMB_Banka_kodu), "'", " ") & "',Sck_TCMB_Sube_kodu = '" & Replace(Trim(Sck_TCMB_Sube_kodu), "'", " ") & "',Sck_TCMB_il_kodu = '" & Replace(Trim(Sck_TCMB_il_kodu), "'", " ") & "',SckTasra_fl = " & SckTasra_fl & ",sck_projekodu = '" & Replace(Trim(sck_projekodu), "'", " ") & "',sck_masraf1 = " & CommaToPoint(sck_masraf1) & ",sck_masraf1_isleme = " & sck_masraf1_isleme & ",sck_masraf2 = " & CommaToPoint(sck_masraf2) & ",sck_masraf2_isleme = " & sck_masraf2_isleme & ",sck_odul_katkisi_tutari = " & CommaToPoint(sck_odul_katkisi_tutari) & ",sck_servis_komisyon_tutari = " & CommaToPoint(sck_servis_komisyon_tutari) & ",sck_erken_odeme_faiz_tutari = " & CommaToPoint(sck_erken_odeme_faiz_tutari) & ",sck_odul_katkisi_tutari_islendi_fl = " & sck_odul_katkisi_tutari_islendi_fl & ",sck_servis_komisyon_tutari_islendi_fl = " & sck_servis_komisyon_tutari_islendi_fl & ",sck_erken_odeme_faiz_tutari_islendi_fl = " & sck_erken_odeme_faiz_tutari_islendi_fl & ",sck_kredi_karti_tipi = " & sck_kredi_karti_tipi & ",sck_taksit_sayisi = " & sck_taksit_sayisi & ",sck_kacinci_taksit = " & sck_kacinci_taksit & ",sck_uye_isyeri_no = '" & Replace(Trim(sck_uye_isyeri_no), "'", " ") & "',sck_kredi_karti_no = '" & Replace(Trim(sck_kredi_karti_no), "'", " ") & "' WHERE sck_RECno = " & sck_RECno
            ' The known key is assigned to @sck_RECno so both branches leave the same variable
            ' set. For example, key 1057 produces "SELECT @sck_RECno=1057".
            UploadToServerQuery = UploadToServerQuery & vbCrLf & "SELECT @sck_RECno=" & sck_RECno & vbCrLf
        End If

        Exit Function

EXIT_FUNCTION:
        ' The error is shown in a message box here rather than thrown, so a caller assembling a
        ' batch receives an empty string for this record.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        UploadToServerQuery = sQuery
    End Function

End Class
