' Handles the save button of frmYerelAyarlar. It first checks that a set of sequence text boxes
' hold numbers, then reads the rows matching the stored codes (sSrmMrkKod, three depot codes,
' three KASALAR codes, the bank code and nUserNO) from the SQL Server CE tables into glb_ globals.
' It then copies the form's text boxes and check boxes into further glb_ globals and writes each
' one through SaveSetting under its own key. All of the first lookups finish before the first
' SaveSetting, so an error there leaves nothing written. The personnel lookup runs after many
' settings are already written. On success Result becomes Ok and the form closes; any runtime
' error jumps to Err_Renderer and the form stays open.
#Region " Imports "
Imports System.Data.SqlServerCe
#End Region

Partial Public Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form

#Region " Form Events "

    ''' <summary>
    ''' Validates, looks up, assigns and saves strictly in that order. Each later step reads globals
    ''' filled by an earlier one, so moving a block changes what gets written.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click

        ' Any runtime error from here on, such as CLng on a non-numeric depot code, jumps to
        ' Err_Renderer. There is no Resume, so the remaining lookups and saves are skipped.
        On Error GoTo Err_Renderer

        ' Only the first invalid box is reported before the method exits, with no database access
        ' and no SaveSetting. For example, "12a" stops here. IsNumeric also rejects an empty box,
        ' so a cleared field blocks the save.
        If Not IsNumeric(txtFatGuncelSira.Text) Then
            MsgBox("Fatura Güncel seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Not IsNumeric(txtIrsGuncelSeriSira.Text) Then
            MsgBox("İrsaliye Güncel seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Not IsNumeric(txtSipGuncelSeriSira.Text) Then
            MsgBox("Sipariş Güncel seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Not IsNumeric(txtTahsilatMakbuzuSira.Text) Then
            MsgBox("Tahsilat Makbuzu seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'giriş
        If Not IsNumeric(txtFatGuncelSiraGiris.Text) Then
            ' Same early-exit check for the Giris fields. Each message names the field, so the
            ' user can tell which box failed.
            MsgBox("Fatura Giriş Güncel seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Not IsNumeric(txtIrsGuncelSeriSiraGiris.Text) Then
            MsgBox("İrsaliye Giriş Güncel seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Not IsNumeric(txtSipGuncelSeriSiraGiris.Text) Then
            MsgBox("Sipariş Giriş Güncel seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The checks continue in a fixed order. Boxes not checked here (for example
        ' txtMasrafGuncelSira) are filtered later by IsNumeric guards instead of blocking the
        ' save.
        If Not IsNumeric(txtSipIhracatGuncelSeriSira.Text) Then
            MsgBox("Sipariş ihracat güncel seri sırası numerik değil !", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Not IsNumeric(txtAmbarFisiGuncelSira.Text) Then
            MsgBox("Ambar Fişi seri sırası numerik değil", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Not IsNumeric(txtProformaGuncelSira.Text) Then
            MsgBox("ProformaSipariş Fişi seri sırası numerik değil", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Not IsNumeric(txtDepolarArasiSiparisGuncelSira.Text) Then
            MsgBox("Depolar Arası Sipariş Fişi seri sırası numerik değil", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Not IsNumeric(txtDepolarArasiSatisGuncelSira.Text) Then
            MsgBox("Depolar Arası Satış Fişi seri sırası numerik değil", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' This is the last validation; everything below assumes the checked boxes hold numbers.
        If Not IsNumeric(txtUrunGirisGuncelSira.Text) Then
            MsgBox("Ürün giriş fişi sırası numerik değil", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Despite its name, sqlConn is a command object reused for every lookup on
        ' modMain.dbConnCE. It opens no connection itself, and ExecuteReader needs an open one, so
        ' dbConnCE must already be open.
        Dim sqlConn As New System.Data.SqlServerCe.SqlCeCommand
        sqlConn.Connection = modMain.dbConnCE
        sqlConn.CommandText = "SELECT * FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @som_kod"
        ' Concatenating with "" makes the parameter a String, so a Nothing code becomes an
        ' empty-string match instead of a null parameter.
        sqlConn.Parameters.AddWithValue("@som_kod", "" & sSrmMrkKod)

        Dim dbReader As SqlServerCe.SqlCeDataReader = sqlConn.ExecuteReader
        ' If no row matches, the glb_som_ globals keep their previous values and those are saved
        ' below. If several rows match, the last one read wins.
        While dbReader.Read
            glb_som_RECno = dbReader("som_RECno")
            glb_som_kod = dbReader("som_kod")
            glb_som_isim = dbReader("som_isim")
        End While
        ' The reader is closed and disposed before the same command is executed again.
        dbReader.Close()
        dbReader.Dispose()

        ' Clearing removes the previous parameter; otherwise @som_kod would still be attached when
        ' the depot query runs.
        sqlConn.Parameters.Clear()
        sqlConn.CommandText = "SELECT * FROM DEPOLAR WHERE dep_no = @dep_no"
        ' CLng turns the stored depot code into a Long for dep_no. For example, "3" becomes 3,
        ' while a non-numeric code raises an error and skips every save.
        sqlConn.Parameters.AddWithValue("@dep_no", CLng(sUrunDepoKod))
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_dep_RECno = dbReader("dep_RECno")
            glb_dep_no = dbReader("dep_no")
            glb_dep_adi = dbReader("dep_adi")
        End While
        dbReader.Close()
        dbReader.Dispose()

        sqlConn.Parameters.Clear()
        sqlConn.CommandText = "SELECT * FROM DEPOLAR WHERE dep_no = @dep_no"
        ' Same DEPOLAR query, using the Hurda code. Its result goes into the glb_Hurda_ globals,
        ' so the three depot lookups stay independent.
        sqlConn.Parameters.AddWithValue("@dep_no", CLng(sHurdaDepoKod))
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_Hurda_dep_RECno = dbReader("dep_RECno")
            glb_Hurda_dep_no = dbReader("dep_no")
            glb_Hurda_dep_adi = dbReader("dep_adi")
        End While
        dbReader.Close()
        dbReader.Dispose()

        sqlConn.Parameters.Clear()
        sqlConn.CommandText = "SELECT * FROM DEPOLAR WHERE dep_no = @dep_no"
        ' Same query again for the Tamir depot code, filling the glb_Tamir_ globals.
        sqlConn.Parameters.AddWithValue("@dep_no", CLng(sTamirDepoKod))
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_Tamir_dep_RECno = dbReader("dep_RECno")
            glb_Tamir_dep_no = dbReader("dep_no")
            glb_Tamir_dep_adi = dbReader("dep_adi")
        End While
        dbReader.Close()
        dbReader.Dispose()

        sqlConn.Parameters.Clear()
        sqlConn.CommandText = "SELECT * FROM KASALAR WHERE kas_kod = @kas_kod"
        ' The three KASALAR lookups differ only in the code passed and the globals filled: Nakit,
        ' Cek, then Senet.
        sqlConn.Parameters.AddWithValue("@kas_kod", "" & sNakitKasaKod)
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_Nakit_kas_RECno = dbReader("kas_RECno")
            glb_Nakit_kas_kod = dbReader("kas_kod")
            glb_Nakit_kas_isim = dbReader("kas_isim")
        End While
        dbReader.Close()
        dbReader.Dispose()

        sqlConn.Parameters.Clear()
        sqlConn.CommandText = "SELECT * FROM KASALAR WHERE kas_kod = @kas_kod"
        sqlConn.Parameters.AddWithValue("@kas_kod", "" & sCekKasaKod)
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_Cek_kas_RECno = dbReader("kas_RECno")
            glb_Cek_kas_kod = dbReader("kas_kod")
            glb_Cek_kas_isim = dbReader("kas_isim")
        End While
        dbReader.Close()
        dbReader.Dispose()

        sqlConn.Parameters.Clear()
        sqlConn.CommandText = "SELECT * FROM KASALAR WHERE kas_kod = @kas_kod"
        sqlConn.Parameters.AddWithValue("@kas_kod", "" & sSenetKasaKod)
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_Senet_kas_RECno = dbReader("kas_RECno")
            glb_Senet_kas_kod = dbReader("kas_kod")
            glb_Senet_kas_isim = dbReader("kas_isim")
        End While
        dbReader.Close()
        dbReader.Dispose()

        sqlConn.Parameters.Clear()
        ' The credit card code is looked up in BANKALAR, not KASALAR. Its ban_RECno, ban_kod and
        ' ban_ismi fill the glb_KrediKarti_kas_ globals.
        sqlConn.CommandText = "SELECT * FROM BANKALAR WHERE ban_kod = @ban_kod"
        sqlConn.Parameters.AddWithValue("@ban_kod", "" & sKrediKartiKod)
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_KrediKarti_kas_RECno = dbReader("ban_RECno")
            glb_KrediKarti_kas_kod = dbReader("ban_kod")
            glb_KrediKarti_kas_isim = dbReader("ban_ismi")
        End While
        dbReader.Close()
        dbReader.Dispose()

        sqlConn.Parameters.Clear()
        sqlConn.CommandText = "SELECT * FROM tbKULLANICILAR WHERE User_no = @User_no"
        ' nUserNO is passed as it stands, without string conversion. A missing user leaves
        ' glb_User_no and glb_User_name unchanged.
        sqlConn.Parameters.AddWithValue("@User_no", nUserNO)
        dbReader = sqlConn.ExecuteReader
        While dbReader.Read
            glb_User_no = dbReader("User_no")
            glb_User_name = dbReader("User_name")
        End While
        dbReader.Close()
        dbReader.Dispose()

        ' The command is disposed here, so the personnel lookup further down must build a new one.
        sqlConn.Dispose()

        'sürüm 5
        SaveSetting("glb_som_RECno", glb_som_RECno)
        ' From here on, each lookup result is written under a key equal to its global's name.
        ' These are the first writes in the method.
        SaveSetting("glb_som_kod", glb_som_kod)
        SaveSetting("glb_som_isim", glb_som_isim)
        SaveSetting("glb_dep_RECno", glb_dep_RECno)
        SaveSetting("glb_dep_no", glb_dep_no)
        SaveSetting("glb_dep_adi", glb_dep_adi)
        SaveSetting("glb_Hurda_dep_RECno", glb_Hurda_dep_RECno)
        SaveSetting("glb_Hurda_dep_no", glb_Hurda_dep_no)
        SaveSetting("glb_Hurda_dep_adi", glb_Hurda_dep_adi)
        SaveSetting("glb_Tamir_dep_RECno", glb_Tamir_dep_RECno)
        SaveSetting("glb_Tamir_dep_no", glb_Tamir_dep_no)
        SaveSetting("glb_Tamir_dep_adi", glb_Tamir_dep_adi)
        SaveSetting("glb_Nakit_kas_RECno", glb_Nakit_kas_RECno)
        SaveSetting("glb_Nakit_kas_kod", glb_Nakit_kas_kod)
        SaveSetting("glb_Nakit_kas_isim", glb_Nakit_kas_isim)
        SaveSetting("glb_Cek_kas_RECno", glb_Cek_kas_RECno)
        SaveSetting("glb_Cek_kas_kod", glb_Cek_kas_kod)
        SaveSetting("glb_Cek_kas_isim", glb_Cek_kas_isim)
        SaveSetting("glb_Senet_kas_RECno", glb_Senet_kas_RECno)
        SaveSetting("glb_Senet_kas_kod", glb_Senet_kas_kod)
        SaveSetting("glb_Senet_kas_isim", glb_Senet_kas_isim)
        SaveSetting("glb_KrediKarti_kas_RECno", glb_KrediKarti_kas_RECno)
        SaveSetting("glb_KrediKarti_kas_kod", glb_KrediKarti_kas_kod)
        SaveSetting("glb_KrediKarti_kas_isim", glb_KrediKarti_kas_isim)
        SaveSetting("glb_User_no", glb_User_no)
        SaveSetting("glb_User_name", glb_User_name)

        ' The SeriNo text is copied without any check. Each Sira value is copied only when
        ' numeric, then saved either way.
        glb_FatGuncelSeriNo = txtFatGuncelSeriNo.Text
        SaveSetting("glb_FatGuncelSeriNo", glb_FatGuncelSeriNo)
        ' The guard leaves the global unchanged for non-numeric text, and SaveSetting then
        ' rewrites the old value. For validated boxes like this one it always passes; for
        ' numFatKalemSayisi it is the only protection.
        If IsNumeric(txtFatGuncelSira.Text) Then glb_FatGuncelSira = txtFatGuncelSira.Text
        SaveSetting("glb_FatGuncelSira", glb_FatGuncelSira)
        If IsNumeric(numFatKalemSayisi.Text) Then glb_FatKalemSayisi = numFatKalemSayisi.Text
        SaveSetting("glb_FatKalemSayisi", glb_FatKalemSayisi)

        glb_FatGuncelSeriNoGiris = txtFatGuncelSeriNoGiris.Text
        SaveSetting("glb_FatGuncelSeriNoGiris", glb_FatGuncelSeriNoGiris)
        If IsNumeric(txtFatGuncelSiraGiris.Text) Then glb_FatGuncelSiraGiris = txtFatGuncelSiraGiris.Text
        SaveSetting("glb_FatGuncelSiraGiris", glb_FatGuncelSiraGiris)

        ' The Alis pair was not among the validated boxes. Text such as "x" in
        ' txtFatAlisGuncelSira keeps the old sequence instead of failing the save.
        glb_FatAlisGuncelSeriNo = txtFatAlisGuncelSeriNo.Text
        SaveSetting("glb_FatAlisGuncelSeriNo", glb_FatAlisGuncelSeriNo)
        If IsNumeric(txtFatAlisGuncelSira.Text) Then glb_FatAlisGuncelSira = txtFatAlisGuncelSira.Text
        SaveSetting("glb_FatAlisGuncelSira", glb_FatAlisGuncelSira)

        glb_IrsaliyeGuncelSeriNo = txtIrsGuncelSeriNo.Text
        SaveSetting("glb_IrsaliyeGuncelSeriNo", glb_IrsaliyeGuncelSeriNo)
        If IsNumeric(txtIrsGuncelSeriSira.Text) Then glb_IrsaliyeGuncelSira = txtIrsGuncelSeriSira.Text
        SaveSetting("glb_IrsaliyeGuncelSira", glb_IrsaliyeGuncelSira)
        If IsNumeric(numIrsKalemSayisi.Text) Then glb_IrsKalemSayisi = numIrsKalemSayisi.Text
        SaveSetting("glb_IrsKalemSayisi", glb_IrsKalemSayisi)

        glb_IrsaliyeGuncelSeriNoGiris = txtIrsGuncelSeriNoGiris.Text
        SaveSetting("glb_IrsaliyeGuncelSeriNoGiris", glb_IrsaliyeGuncelSeriNoGiris)
        If IsNumeric(txtIrsGuncelSeriSiraGiris.Text) Then glb_IrsaliyeGuncelSiraGiris = txtIrsGuncelSeriSiraGiris.Text
        SaveSetting("glb_IrsaliyeGuncelSiraGiris", glb_IrsaliyeGuncelSiraGiris)

        glb_ProformaGuncelSeriNo = txtProformaGuncelSeriNo.Text
        SaveSetting("glb_ProformaGuncelSeriNo", glb_ProformaGuncelSeriNo)
        If IsNumeric(txtProformaGuncelSira.Text) Then glb_ProformaGuncelSira = txtProformaGuncelSira.Text
        SaveSetting("glb_ProformaGuncelSira", glb_ProformaGuncelSira)

        glb_SiparisGuncelSeriNo = txtSipGuncelSeriNo.Text
        SaveSetting("glb_SiparisGuncelSeriNo", glb_SiparisGuncelSeriNo)
        If IsNumeric(txtSipGuncelSeriSira.Text) Then glb_SiparisGuncelSira = txtSipGuncelSeriSira.Text
        SaveSetting("glb_SiparisGuncelSira", glb_SiparisGuncelSira)

        glb_SiparisIhracatGuncelSeriNo = txtSipIhracatGuncelSeriNo.Text
        SaveSetting("glb_SiparisIhracatGuncelSeriNo", glb_SiparisIhracatGuncelSeriNo)
        If IsNumeric(txtSipIhracatGuncelSeriSira.Text) Then glb_SiparisIhracatGuncelSira = txtSipIhracatGuncelSeriSira.Text
        SaveSetting("glb_SiparisIhracatGuncelSira", glb_SiparisIhracatGuncelSira)

        glb_SiparisGuncelSeriNoGiris = txtSipGuncelSeriNoGiris.Text
        SaveSetting("glb_SiparisGuncelSeriNoGiris", glb_SiparisGuncelSeriNoGiris)
        If IsNumeric(txtSipGuncelSeriSiraGiris.Text) Then glb_SiparisGuncelSiraGiris = txtSipGuncelSeriSiraGiris.Text
        SaveSetting("glb_SiparisGuncelSiraGiris", glb_SiparisGuncelSiraGiris)

        glb_MasrafGuncelSeriNo = txtMasrafGuncelSeriNo.Text
        SaveSetting("glb_MasrafGuncelSeriNo", glb_MasrafGuncelSeriNo)
        ' Masraf and Hizmet sequences were not validated above, so only these guards keep
        ' non-numeric text out of the globals.
        If IsNumeric(txtMasrafGuncelSira.Text) Then glb_MasrafGuncelSira = txtMasrafGuncelSira.Text
        SaveSetting("glb_MasrafGuncelSira", glb_MasrafGuncelSira)

        glb_HizmetGuncelSeriNo = txtHizmetGuncelSeriNo.Text
        SaveSetting("glb_HizmetGuncelSeriNo", glb_HizmetGuncelSeriNo)
        If IsNumeric(txtHizmetGuncelSiraNo.Text) Then glb_HizmetGuncelSiraNo = txtHizmetGuncelSiraNo.Text
        SaveSetting("glb_HizmetGuncelSiraNo", glb_HizmetGuncelSiraNo)

        ' The three portfolio numbers are stored as text with no numeric check.
        glb_SenetPortfoyNo = txtSenetReferansNo.Text
        SaveSetting("glb_SenetPortfoyNo", glb_SenetPortfoyNo)

        glb_CekPortfoyNo = txtCekReferansNo.Text
        SaveSetting("glb_CekPortfoyNo", glb_CekPortfoyNo)

        glb_KrediKartiPortfoyNo = txtKrediKartiReferansNo.Text
        SaveSetting("glb_KrediKartiPortfoyNo", glb_KrediKartiPortfoyNo)

        glb_TahsilatMakbuzuSeri = txtTahsilatMakbuzuSeri.Text
        SaveSetting("glb_TahsilatMakbuzuSeri", glb_TahsilatMakbuzuSeri)
        ' After the validation above this branch cannot fire. The fallback of "1" is also written
        ' back into the text box, so the form shows what gets saved.
        If Not IsNumeric(txtTahsilatMakbuzuSira.Text) Then txtTahsilatMakbuzuSira.Text = "1"
        glb_TahsilatMakbuzuSira = txtTahsilatMakbuzuSira.Text
        SaveSetting("glb_TahsilatMakbuzuSira", glb_TahsilatMakbuzuSira)

        If IsNumeric(txtAmbarFisiGuncelSira.Text) Then glb_AmbarFisiGuncelSira = txtAmbarFisiGuncelSira.Text
        SaveSetting("glb_AmbarFisiGuncelSira", glb_AmbarFisiGuncelSira)
        glb_AmbarFisiGuncelSeriNo = txtAmbarFisiGuncelSeriNo.Text
        SaveSetting("glb_AmbarFisiGuncelSeriNo", glb_AmbarFisiGuncelSeriNo)

        If IsNumeric(txtSarfCikisFisiGuncelSira.Text) Then glb_SarfCikisFisiGuncelSira = txtSarfCikisFisiGuncelSira.Text
        SaveSetting("glb_SarfCikisFisiGuncelSira", glb_SarfCikisFisiGuncelSira)
        glb_SarfCikisFisiGuncelSeriNo = txtSarfCikisFisiGuncelSeriNo.Text
        SaveSetting("glb_SarfCikisFisiGuncelSeriNo", glb_SarfCikisFisiGuncelSeriNo)

        ' The DepolarArasi text boxes feed globals named AmbarFisiSip and AmbarFisiSat, and are
        ' saved under those global names.
        If IsNumeric(txtDepolarArasiSiparisGuncelSira.Text) Then glb_AmbarFisiSipGuncelSira = txtDepolarArasiSiparisGuncelSira.Text
        SaveSetting("glb_AmbarFisiSipGuncelSira", glb_AmbarFisiSipGuncelSira)
        glb_AmbarFisiSipGuncelSeriNo = txtDepolarArasiSiparisGuncelSeriNo.Text
        SaveSetting("glb_AmbarFisiSipGuncelSeriNo", glb_AmbarFisiSipGuncelSeriNo)

        If IsNumeric(txtDepolarArasiSatisGuncelSira.Text) Then glb_AmbarFisiSatGuncelSira = txtDepolarArasiSatisGuncelSira.Text
        SaveSetting("glb_AmbarFisiSatGuncelSira", glb_AmbarFisiSatGuncelSira)
        glb_AmbarFisiSatGuncelSeriNo = txtDepolarArasiSatisGuncelSeriNo.Text
        SaveSetting("glb_AmbarFisiSatGuncelSeriNo", glb_AmbarFisiSatGuncelSeriNo)

        ' Check boxes are stored as 1 or 0 rather than Boolean, so readers of these settings
        ' compare against 1.
        If chkKapaliFaturaKasaSecilsin.Checked Then glb_KapaliFaturaKasaSecimi = 1 Else glb_KapaliFaturaKasaSecimi = 0
        ' The keys for the two Kasa choices drop the glb_ prefix, unlike most other keys.
        SaveSetting("KapaliFaturaKasaSecimi", glb_KapaliFaturaKasaSecimi)

        If chkTahsilatMakbuzundaKasaSecilsin.Checked Then glb_TahsilatMakbuzuKasaSecimi = 1 Else glb_TahsilatMakbuzuKasaSecimi = 0
        SaveSetting("TahsilatMakbuzuKasaSecimi", glb_TahsilatMakbuzuKasaSecimi)

        If chkUseDefaultCari.Checked Then glb_UseDefaultCari = 1 Else glb_UseDefaultCari = 0
        SaveSetting("glb_UseDefaultCari", glb_UseDefaultCari)

        ' The default cari fields are copied and saved even when chkUseDefaultCari is off.
        ' glb_UseDefaultCari alone records whether they apply.
        glb_DefaultCariRECno = cDefaultCari.cari_RECno
        glb_DefaultCariKod = cDefaultCari.cari_kod
        glb_DefaultCariUnvan = cDefaultCari.cari_unvan1
        SaveSetting("glb_DefaultCariRECno", glb_DefaultCariRECno)
        SaveSetting("glb_DefaultCariKod", glb_DefaultCariKod)
        SaveSetting("glb_DefaultCariUnvan", glb_DefaultCariUnvan)

        ' These nine values are saved as they currently stand; this method does not change them.
        SaveSetting("EvrakTuruShotrcut1", EvrakTuruShotrcut1)
        SaveSetting("EvrakTuruShotrcut2", EvrakTuruShotrcut2)
        SaveSetting("EvrakTuruShotrcut3", EvrakTuruShotrcut3)
        SaveSetting("EvrakTuruShotrcut4", EvrakTuruShotrcut4)
        SaveSetting("EvrakTuruShotrcut5", EvrakTuruShotrcut5)
        SaveSetting("EvrakTuruShotrcut6", EvrakTuruShotrcut6)
        SaveSetting("EvrakTuruShotrcut7", EvrakTuruShotrcut7)
        SaveSetting("EvrakTuruShotrcut8", EvrakTuruShotrcut8)
        SaveSetting("EvrakTuruShotrcut9", EvrakTuruShotrcut9)

        ' Only the in-memory global changes; no SaveSetting follows for it here.
        If chkTimerZamanlariniGoster.Checked Then glb_TimerZamanlariniGoster = 1 Else glb_TimerZamanlariniGoster = 0

        glb_UrunGirisGuncelSeriNo = txtUrunGirisGuncelSeriNo.Text
        SaveSetting("glb_UrunGirisGuncelSeriNo", glb_UrunGirisGuncelSeriNo)
        If IsNumeric(txtUrunGirisGuncelSira.Text) Then glb_UrunGirisGuncelSira = txtUrunGirisGuncelSira.Text
        SaveSetting("glb_UrunGirisGuncelSira", glb_UrunGirisGuncelSira)

        glb_UretimeCikisGuncelSeriNo = txtUretimeCikisGuncelSeriNo.Text
        SaveSetting("glb_UretimeCikisGuncelSeriNo", glb_UretimeCikisGuncelSeriNo)
        If IsNumeric(txtUretimeCikisGuncelSira.Text) Then glb_UretimeCikisGuncelSira = txtUretimeCikisGuncelSira.Text
        SaveSetting("glb_UretimeCikisGuncelSira", glb_UretimeCikisGuncelSira)

        glb_YanEvrakSeri = txtYanEvrakSeri.Text
        SaveSetting("glb_YanEvrakSeri", glb_YanEvrakSeri)
        ' Unlike the guards above, a non-numeric box resets the value to 1. For example, "" saves
        ' 1.
        If Not IsNumeric(txtYanEvrakSira.Text) Then glb_YanEvrakSira = 1 Else glb_YanEvrakSira = txtYanEvrakSira.Text
        SaveSetting("glb_YanEvrakSira", glb_YanEvrakSira)

        If chkYanHesapKullanilsin.Checked Then glb_YanHesapKullanilsin = 1 Else glb_YanHesapKullanilsin = 0
        SaveSetting("glb_YanHesapKullanilsin", glb_YanHesapKullanilsin)

        ' The max stock count is copied without an IsNumeric guard. The max cari card count just
        ' below keeps its old value on non-numeric text.
        glb_nMaxStokSayi = txtMaxStokSayisi.Text
        SaveSetting("glb_nMaxStokSayi", glb_nMaxStokSayi)
        If IsNumeric(txtMaxCariKartSayisi.Text) Then glb_nMaxCariKartSayi = txtMaxCariKartSayisi.Text
        SaveSetting("glb_nMaxCariKartSayi", glb_nMaxCariKartSayi)

        glb_EtiketGuncelSeriNo = txtEtiketGuncelSeriNo.Text
        SaveSetting("glb_EtiketGuncelSeriNo", glb_EtiketGuncelSeriNo)
        If IsNumeric(txtEtiketGuncelSiraNo.Text) Then glb_EtiketGuncelSiraNo = txtEtiketGuncelSiraNo.Text
        SaveSetting("glb_EtiketGuncelSiraNo", glb_EtiketGuncelSiraNo)
        ' When this box is checked, the tahsilat series and sequence saved earlier are replaced by
        ' the YanEvrak values.
        If chkTahsilatEvrakSeriSiraGuncelle.Checked Then glb_bTahsilatEvrakSeriSiraGuncelle = 1 Else glb_bTahsilatEvrakSeriSiraGuncelle = 0
        SaveSetting("glb_bTahsilatEvrakSeriSiraGuncelle", glb_bTahsilatEvrakSeriSiraGuncelle)

        ' This block must stay after the YanEvrak assignment so it copies the values just entered.
        ' For example, YanEvrak seri "A" and sira "7" overwrite the earlier tahsilat keys with "A"
        ' and 7.
        If glb_bTahsilatEvrakSeriSiraGuncelle = 1 Then
            glb_TahsilatMakbuzuSeri = glb_YanEvrakSeri
            SaveSetting("glb_TahsilatMakbuzuSeri", glb_TahsilatMakbuzuSeri)
            glb_TahsilatMakbuzuSira = glb_YanEvrakSira
            SaveSetting("glb_TahsilatMakbuzuSira", glb_TahsilatMakbuzuSira)
        End If

        glb_AmbarFisiStokVirmanGuncelSeriNo = txtAmbarFisiStokVirmanGuncelSeriNo.Text
        SaveSetting("glb_AmbarFisiStokVirmanGuncelSeriNo", glb_AmbarFisiStokVirmanGuncelSeriNo)
        If IsNumeric(txtAmbarFisiStokVirmanGuncelSira.Text) Then glb_AmbarFisiStokVirmanGuncelSira = txtAmbarFisiStokVirmanGuncelSira.Text
        SaveSetting("glb_AmbarFisiStokVirmanGuncelSira", glb_AmbarFisiStokVirmanGuncelSira)

        glb_KonsinyeGuncelSeriNo = txtKonsinyeGuncelSeriNo.Text
        SaveSetting("glb_KonsinyeGuncelSeriNo", glb_KonsinyeGuncelSeriNo)
        If IsNumeric(txtKonsinyeGuncelSira.Text) Then glb_KonsinyeGuncelSira = txtKonsinyeGuncelSira.Text
        SaveSetting("glb_KonsinyeGuncelSira", glb_KonsinyeGuncelSira)

        'v329
        If chkPersonelSecimiZorunlu.Checked Then glb_PersonelSecimiZorunlu = 1 Else glb_PersonelSecimiZorunlu = 0
        ' The personnel defaults are looked up only when choosing a person is not mandatory;
        ' otherwise they are cleared. Many settings are already written at this point, so an error
        ' in this lookup leaves a partial save.
        SaveSetting("glb_PersonelSecimiZorunlu", glb_PersonelSecimiZorunlu)
        If glb_PersonelSecimiZorunlu = 0 Then
            ' A fresh command is needed because the first one was disposed after the user lookup.
            sqlConn = New System.Data.SqlServerCe.SqlCeCommand
            sqlConn.Connection = modMain.dbConnCE
            sqlConn.CommandText = "SELECT * FROM CARI_PERSONEL_TANIMLARI WHERE cari_per_kod = @cari_per_kod"
            sqlConn.Parameters.AddWithValue("@cari_per_kod", "" & sPersonelKod)
            dbReader = sqlConn.ExecuteReader
            While dbReader.Read
                glb_per_RECno = dbReader("cari_per_RECno")
                glb_per_kod = modUtility.IfDBNull(dbReader("cari_per_kod"), "")
                ' Null name parts become empty strings before joining. For example, adi "X" with a
                ' null soyadi gives "X " with a trailing space.
                glb_per_adi = modUtility.IfDBNull(dbReader("cari_per_adi"), "") & " " & modUtility.IfDBNull(dbReader("cari_per_soyadi"), "")
            End While
            dbReader.Close()
            dbReader.Dispose()
            sqlConn.Dispose()
        Else
            ' Clearing to 0 and empty strings means the saved keys never carry a personnel default
            ' while the choice is mandatory.
            glb_per_RECno = 0
            glb_per_kod = ""
            glb_per_adi = ""
        End If

        SaveSetting("glb_per_RECno", glb_per_RECno)
        SaveSetting("glb_per_kod", glb_per_kod)
        SaveSetting("glb_per_adi", glb_per_adi)


        ' Result lets the caller tell a completed save from a closed or cancelled form.
        Me.Result = MsgBoxResult.Ok
        Me.Close()

        ' Exit Sub keeps the success path from falling into the error handler.
        Exit Sub

Err_Renderer:

        ' The handler closes the reader if one was created, then shows Err.Number and
        ' Err.Description. The form stays open, and settings written before the error remain
        ' written.
        If Not IsNothing(dbReader) Then dbReader.Close()
        MsgBox("cmdKaydet_Click: Form Kaydedilemedi!" & vbNewLine & _
                "Hata:" & Err.Number & "-" & Err.Description)

    End Sub

#End Region

End Class
