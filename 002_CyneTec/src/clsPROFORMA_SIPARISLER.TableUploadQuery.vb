' Keeps the local SQL Server Compact copy of the PROFORMA_SIPARISLER table in step with this
' record class, and builds the SQL text that sends one record upward. DropTable and the
' constructor both check INFORMATION_SCHEMA.TABLES over the shared dbConnCE connection. DropTable
' uses the check to drop the table when it is present, and the constructor uses it to call
' CreateTable_Local when the table is absent. Both do nothing if that connection is not already
' open. The constructor also resets every pro_ field to a neutral default, and UploadToServerQuery
' turns those fields into an INSERT batch that it only returns and never runs.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Partial Public Class clsPROFORMA_SIPARISLER

    ''' <summary>
    ''' Drops the table only when the probe finds it, so calling this on a database without the
    ''' table does nothing instead of raising an error. A closed connection makes it return
    ''' silently.
    ''' </summary>
    Public Sub DropTable()
        Dim oRS As SqlCeCommand
        Dim bNOT_EXISTS As Boolean
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        oRS = New SqlCeCommand
        bNOT_EXISTS = False
        oRS.Connection = dbConnCE
        oRS.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PROFORMA_SIPARISLER'"
        Dim reader As SqlCeDataReader = oRS.ExecuteReader()
        ' bNOT_EXISTS becomes True when the probe returns a row, which happens when the table is
        ' present. The name is used here as it stands.
        If reader.Read = True Then bNOT_EXISTS = True
        ' The probe's reader and command are released before the DROP runs on the same connection,
        ' so no open reader remains over the table being dropped.
        reader.Close()
        reader.Dispose()
        oRS.Dispose()
        If bNOT_EXISTS = True Then
            oRS = New SqlCeCommand
            oRS.Connection = dbConnCE
            oRS.CommandText = "DROP TABLE PROFORMA_SIPARISLER"
            oRS.ExecuteNonQuery()
            oRS.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Passing bNoControl = True gives a plain in-memory record with defaults and skips any
    ''' database access. With the default False, the table is also created locally when it is
    ''' missing.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        MyBase.New()
        ' Numeric fields start at zero and text fields at empty strings. A fresh record therefore
        ' serializes to valid SQL literals instead of Nothing values.
        pro_RECno = 0
        pro_RECid_DBCno = 0
        pro_RECid_RECno = 0
        pro_SpecRecNo = 0
        pro_iptal = 0
        pro_fileid = 0
        pro_hidden = 0
        pro_kilitli = 0
        pro_degisti = 0
        pro_checksum = 0
        pro_create_user = 0
        ' 1900-01-01 serves as the "no date" default for every date field. UploadToServerQuery
        ' formats it through SQLDateTime like any other date, so it is written as a real date.
        pro_create_date = DateSerial(1900, 1, 1)
        pro_lastup_user = 0
        pro_lastup_date = DateSerial(1900, 1, 1)
        pro_special1 = ""
        pro_special2 = ""
        pro_special3 = ""
        pro_firmano = 0
        pro_subeno = 0
        pro_tarihi = DateSerial(1900, 1, 1)
        pro_testarihi = DateSerial(1900, 1, 1)
        pro_tipi = 0
        pro_cinsi = 0
        pro_evrakno_seri = ""
        pro_evrakno_sira = 0
        pro_satirno = 0
        pro_belge_no = ""
        pro_belge_tarihi = DateSerial(1900, 1, 1)
        pro_saticikodu = ""
        pro_mustkodu = ""
        pro_stokkodu = ""
        pro_bfiyati = 0.0#
        pro_miktar = 0.0#
        pro_birim_pntr = 0
        pro_tesmiktari = 0.0#
        pro_tutari = 0.0#
        pro_iskonto1 = 0.0#
        pro_iskonto2 = 0.0#
        pro_iskonto3 = 0.0#
        pro_iskonto4 = 0.0#
        pro_iskonto5 = 0.0#
        pro_iskonto6 = 0.0#
        pro_masraf1 = 0.0#
        pro_masraf2 = 0.0#
        pro_masraf3 = 0.0#
        pro_masraf4 = 0.0#
        pro_vergipntr = 0
        pro_vergi = 0.0#
        pro_masrafvergipntr = 0
        pro_masrafvergi = 0.0#
        pro_opno = 0
        pro_aciklama = ""
        pro_depono = 0
        pro_onaylayanKul_no = 0
        pro_vergisiz = 0
        pro_kapat = 0
        pro_cari_sormerk = ""
        pro_stok_sormerk = ""
        pro_dovizcinsi = 0
        pro_dovizkuru = 0.0#
        pro_altdovizkuru = 0.0#
        pro_adresno = 0
        pro_teslimturu = ""
        pro_cagrilabilir_fl = 0
        pro_sipDbID = 0
        pro_sipRecID = 0
        pro_isk_mas_1 = 0
        pro_isk_mas_2 = 0
        pro_isk_mas_3 = 0
        pro_isk_mas_4 = 0
        pro_isk_mas_5 = 0
        pro_isk_mas_6 = 0
        pro_isk_mas_7 = 0
        pro_isk_mas_8 = 0
        pro_isk_mas_9 = 0
        pro_isk_mas_10 = 0
        pro_sat_isk_mas1 = 0
        pro_sat_isk_mas2 = 0
        pro_sat_isk_mas3 = 0
        pro_sat_isk_mas4 = 0
        pro_sat_isk_mas5 = 0
        pro_sat_isk_mas6 = 0
        pro_sat_isk_mas7 = 0
        pro_sat_isk_mas8 = 0
        pro_sat_isk_mas9 = 0
        pro_sat_isk_mas10 = 0
        pro_aciklama2 = ""
        pro_Exp_Imp_Kodu = ""
        pro_karoani = 0.0#
        pro_durumu = 0
        pro_stalRecId_DBCno = 0
        pro_stalRecId_RECno = 0
        pro_planlananmiktar = 0.0#
        pro_teklifRecId_DBCno = 0
        pro_teklifRecId_RECno = 0
        pro_parti_kodu = ""
        pro_lot_no = 0
        pro_projekodu = ""
        pro_fiyat_liste_no = 0
        pro_Otv_Pntr = 0
        pro_Otv_Vergi = 0.0#
        pro_otvtutari = 0.0#
        pro_OtvVergisiz_Fl = 0
        pro_paket_kod = ""
        sFilter = ""

        ' Returning here leaves the fields initialized but never touches dbConnCE, even if it is
        ' open.
        If bNoControl = True Then
            Exit Sub
        End If
        ' A closed connection skips table creation without any error. The object stays usable, but
        ' the local table may still be missing.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim oRS As SqlCeCommand
        Dim bNOT_EXISTS As Boolean
        oRS = New SqlCeCommand
        bNOT_EXISTS = False
        oRS.Connection = dbConnCE
        oRS.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PROFORMA_SIPARISLER'"
        Dim reader As SqlCeDataReader = oRS.ExecuteReader()
        If reader.Read = True Then bNOT_EXISTS = True
        reader.Close()
        reader.Dispose()
        oRS.Dispose()
        ' CreateTable_Local runs only when the probe finds no row. An existing table and its data
        ' are left as they are, so building many records never recreates it.
        If bNOT_EXISTS = False Then
            CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo er_

        ' sSQL starts as Nothing. The & operator treats that as an empty string, so the first
        ' concatenation simply yields the INSERT text.
        Dim sSQL As String
        UploadToServerQuery = ""
        ' Each text field is trimmed and has its single quotes replaced by spaces before it is
        ' wrapped in quotes. For example, a stock code "  AB'12 " is sent as 'AB 12'. Double
        ' fields go through CommaToPoint and dates through SQLDateTime. Integer fields are
        ' concatenated as they are. The values must stay in the same order as the column list, so
        ' adding a column means adding it in both places at the same position.
        sSQL = sSQL & _
        "INSERT INTO PROFORMA_SIPARISLER " & _
        "(pro_RECid_DBCno,pro_RECid_RECno,pro_SpecRecNo,pro_iptal,pro_fileid,pro_hidden,pro_kilitli, " & _
        "pro_degisti,pro_checksum,pro_create_user,pro_create_date,pro_lastup_user,pro_lastup_date,pro_special1, " & _
        "pro_special2,pro_special3,pro_firmano,pro_subeno,pro_tarihi,pro_testarihi,pro_tipi, " & _
        "pro_cinsi,pro_evrakno_seri,pro_evrakno_sira,pro_satirno,pro_belge_no,pro_belge_tarihi,pro_saticikodu, " & _
        "pro_mustkodu,pro_stokkodu,pro_bfiyati,pro_miktar,pro_birim_pntr,pro_tesmiktari,pro_tutari, " & _
        "pro_iskonto1,pro_iskonto2,pro_iskonto3,pro_iskonto4,pro_iskonto5,pro_iskonto6,pro_masraf1, " & _
        "pro_masraf2,pro_masraf3,pro_masraf4,pro_vergipntr,pro_vergi,pro_masrafvergipntr,pro_masrafvergi, " & _
        "pro_opno,pro_aciklama,pro_depono,pro_onaylayanKul_no,pro_vergisiz,pro_kapat,pro_cari_sormerk, " & _
        "pro_stok_sormerk,pro_dovizcinsi,pro_dovizkuru,pro_altdovizkuru,pro_adresno,pro_teslimturu,pro_cagrilabilir_fl, " & _
        "pro_sipDbID,pro_sipRecID,pro_isk_mas_1,pro_isk_mas_2,pro_isk_mas_3,pro_isk_mas_4,pro_isk_mas_5, " & _
        "pro_isk_mas_6,pro_isk_mas_7,pro_isk_mas_8,pro_isk_mas_9,pro_isk_mas_10,pro_sat_isk_mas1,pro_sat_isk_mas2, " & _
        "pro_sat_isk_mas3,pro_sat_isk_mas4,pro_sat_isk_mas5,pro_sat_isk_mas6,pro_sat_isk_mas7,pro_sat_isk_mas8,pro_sat_isk_mas9, " & _
        "pro_sat_isk_mas10,pro_aciklama2,pro_Exp_Imp_Kodu,pro_karoani,pro_durumu,pro_stalRecId_DBCno,pro_stalRecId_RECno, " & _
        "pro_planlananmiktar,pro_teklifRecId_DBCno,pro_teklifRecId_RECno,pro_parti_kodu,pro_lot_no,pro_projekodu,pro_fiyat_liste_no, " & _
        "pro_Otv_Pntr,pro_Otv_Vergi,pro_otvtutari,pro_OtvVergisiz_Fl,pro_paket_kod) " & _
        "VALUES (" & _
        "" & Me.pro_RECid_DBCno & "," & _
        "" & Me.pro_RECid_RECno & "," & _
        "" & Me.pro_SpecRecNo & "," & _
        "" & Me.pro_iptal & "," & _
        "" & Me.pro_fileid & "," & _
        "" & Me.pro_hidden & "," & _
        "" & Me.pro_kilitli & "," & _
        "" & Me.pro_degisti & "," & _
        "" & Me.pro_checksum & "," & _
        "" & glb_User_no & ", GETDATE()," & _
        "" & glb_User_no & ",GETDATE(),'" & Replace(Trim(Me.pro_special1), "'", " ") & "','" & _
        "" & Replace(Trim(Me.pro_special2), "'", " ") & "','" & _
        "" & Replace(Trim(Me.pro_special3), "'", " ") & "'," & _
        "" & Me.pro_firmano & "," & _
        "" & Me.pro_subeno & "," & _
        "" & SQLDateTime(Me.pro_tarihi) & "," & _
        "" & SQLDateTime(Me.pro_testarihi) & ", " & _
        "" & Me.pro_tipi & "," & _
        "" & Me.pro_cinsi & ",'" & _
        "" & Replace(Trim(Me.pro_evrakno_seri), "'", " ") & "'," & _
        "" & Me.pro_evrakno_sira & "," & _
        "" & Me.pro_satirno & ",'" & _
        "" & Replace(Trim(Me.pro_belge_no), "'", " ") & "'," & _
        "" & SQLDateTime(Me.pro_belge_tarihi) & ",'" & _
        "" & Replace(Trim(Me.pro_saticikodu), "'", " ") & "','" & _
        "" & Replace(Trim(Me.pro_mustkodu), "'", " ") & "','" & _
        "" & Replace(Trim(Me.pro_stokkodu), "'", " ") & "', " & _
        "" & CommaToPoint(Me.pro_bfiyati) & "," & _
        "" & CommaToPoint(Me.pro_miktar) & "," & _
        "" & Me.pro_birim_pntr & "," & _
        "" & CommaToPoint(Me.pro_tesmiktari) & "," & _
        "" & CommaToPoint(Me.pro_tutari) & "," & _
        "" & CommaToPoint(Me.pro_iskonto1) & "," & _
        "" & CommaToPoint(Me.pro_iskonto2) & "," & _
        "" & CommaToPoint(Me.pro_iskonto3) & "," & _
        "" & CommaToPoint(Me.pro_iskonto4) & "," & _
        "" & CommaToPoint(Me.pro_iskonto5) & ", " & _
        "" & CommaToPoint(Me.pro_iskonto6) & "," & _
        "" & CommaToPoint(Me.pro_masraf1) & "," & _
        "" & CommaToPoint(Me.pro_masraf2) & "," & _
        "" & CommaToPoint(Me.pro_masraf3) & "," & _
        "" & CommaToPoint(Me.pro_masraf4) & "," & _
        "" & Me.pro_vergipntr & "," & _
        "" & CommaToPoint(Me.pro_vergi) & "," & _
        "" & Me.pro_masrafvergipntr & "," & _
        "" & CommaToPoint(Me.pro_masrafvergi) & "," & _
        "" & Me.pro_opno & ", '" & _
        "" & Replace(Trim(Me.pro_aciklama), "'", " ") & "'," & _
        "" & Me.pro_depono & "," & _
        "" & Me.pro_onaylayanKul_no & "," & _
        "" & Me.pro_vergisiz & "," & _
        "" & Me.pro_kapat & ",'" & _
        "" & Replace(Trim(Me.pro_cari_sormerk), "'", " ") & "','" & _
        "" & Replace(Trim(Me.pro_stok_sormerk), "'", " ") & "'," & _
        "" & Me.pro_dovizcinsi & "," & _
        "" & CommaToPoint(Me.pro_dovizkuru) & "," & _
        "" & CommaToPoint(Me.pro_altdovizkuru) & ", " & _
        "" & Me.pro_adresno & ",'" & _
        "" & Replace(Trim(Me.pro_teslimturu), "'", " ") & "'," & _
        "" & Me.pro_cagrilabilir_fl & "," & _
        "" & Me.pro_sipDbID & "," & _
        "" & Me.pro_sipRecID & "," & _
        "" & Me.pro_isk_mas_1 & "," & _
        "" & Me.pro_isk_mas_2 & "," & _
        "" & Me.pro_isk_mas_3 & "," & _
        "" & Me.pro_isk_mas_4 & "," & _
        "" & Me.pro_isk_mas_5 & ", " & _
        "" & Me.pro_isk_mas_6 & "," & _
        "" & Me.pro_isk_mas_7 & "," & _
        "" & Me.pro_isk_mas_8 & "," & _
        "" & Me.pro_isk_mas_9 & "," & _
        "" & Me.pro_isk_mas_10 & "," & _
        "" & Me.pro_sat_isk_mas1 & "," & _
        "" & Me.pro_sat_isk_mas2 & "," & _
        "" & Me.pro_sat_isk_mas3 & "," & _
        "" & Me.pro_sat_isk_mas4 & "," & _
        "" & Me.pro_sat_isk_mas5 & ", " & _
        "" & Me.pro_sat_isk_mas6 & "," & _
        "" & Me.pro_sat_isk_mas7 & "," & _
        "" & Me.pro_sat_isk_mas8 & "," & _
        "" & Me.pro_sat_isk_mas9 & "," & _
        "" & Me.pro_sat_isk_mas10 & ",'" & _
        "" & Replace(Trim(Me.pro_aciklama2), "'", " ") & "','" & _
        "" & Replace(Trim(Me.pro_Exp_Imp_Kodu), "'", " ") & "'," & _
        "" & CommaToPoint(Me.pro_karoani) & "," & _
        "" & Me.pro_durumu & "," & _
        "" & Me.pro_stalRecId_DBCno & ", " & _
        "" & Me.pro_stalRecId_RECno & "," & _
        "" & CommaToPoint(Me.pro_planlananmiktar) & "," & _
        "" & Me.pro_teklifRecId_DBCno & "," & _
        "" & Me.pro_teklifRecId_RECno & ",'" & _
        "" & Replace(Trim(Me.pro_parti_kodu), "'", " ") & "'," & _
        "" & Me.pro_lot_no & ",'" & _
        "" & Replace(Trim(Me.pro_projekodu), "'", " ") & "'," & _
        "" & Me.pro_fiyat_liste_no & "," & _
        "" & Me.pro_Otv_Pntr & "," & _
        "" & CommaToPoint(Me.pro_Otv_Vergi) & ", " & _
        "" & CommaToPoint(Me.pro_otvtutari) & "," & _
        "" & Me.pro_OtvVergisiz_Fl & ",'" & _
        "" & Replace(Trim(Me.pro_paket_kod), "'", " ") & "' )" & vbCrLf
        ' @@IDENTITY still holds the key the INSERT just generated. The value inserted for
        ' pro_RECid_RECno came from the object, which is 0 on a fresh record. This UPDATE
        ' overwrites it with the row's own key. For example, if the new row gets pro_RECno 1523,
        ' it ends with pro_RECid_RECno 1523.
        sSQL = sSQL & "UPDATE PROFORMA_SIPARISLER SET pro_RECid_RECno=pro_RECno WHERE pro_RECno=@@IDENTITY" & vbCrLf
        ' The UPDATE inserts no row, so @@IDENTITY here still refers to the INSERT. Whoever runs
        ' the batch must declare @pro_RECno or bind it as an output parameter, otherwise this
        ' assignment fails.
        sSQL = sSQL & "SELECT @pro_RECno=@@IDENTITY" & vbCrLf
        ' Exit Function follows Return so that control can never fall through into the error label
        ' on success.
        Return sSQL : Exit Function
er_:
        ' Any error while the string is built ends up here. The message box shows the error number
        ' and text, and the function returns the empty string set at its start. Callers should
        ' treat "" as failure and not execute it.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function


End Class
