' Builds the T-SQL text that saves one SIPARISLER row from this object's fields, choosing between
' an insert and an update by whether sip_RECno is still zero. The method only returns the text;
' the caller must run it as one batch and must supply a @sip_RECno variable or parameter, because
' both branches end by assigning the row key to it. Text fields are trimmed and have single quotes
' swapped for spaces before being quoted. Dates go through SQLDateTime and most decimal amounts
' through CommaToPoint. Any runtime error shows a message box and yields an empty string.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class clsSIPARISLER
    Implements IDisposable

#Region "Update to Server Query"
    ''' <summary>
    ''' Returns a multi-statement batch separated by CRLF. With sip_RECno = 0 it is INSERT, then
    ''' UPDATE, then SELECT. Otherwise it is a single UPDATE keyed on sip_RECno, followed by a
    ''' SELECT. It does not open a connection or execute anything, and it does not change any field
    ''' of the object.
    ''' </summary>
    Public Function UploadToServerQuery() As String
        ' Unstructured error handling covers the whole body. Any failure while building the string
        ' jumps to HataVar instead of propagating an exception to the caller.
        On Error GoTo HataVar
        ' Never assigned after this line, so it is only the empty value returned from the error
        ' handler. A caller can treat an empty result as a failed build.
        Dim SQLQuery As String = ""
        ' Zero is the marker for a row not yet on the server. A nonzero key means the row already
        ' exists and must be overwritten in place by the UPDATE branch.
        If Me.sip_RECno = 0 Then
            ' The INSERT omits sip_RECno, leaving it for the server to assign. Columns and VALUES
            ' are matched purely by position, so a new column must be added at the same place in
            ' both lists, and also to the UPDATE branch. Both sip_create_user and sip_lastup_user
            ' take glb_User_no rather than the object's own fields, and sip_lastup_date takes
            ' GETDATE(). SQLDateTime results are spliced without surrounding quotes, so each must
            ' already be a complete SQL expression. Text such as " A'B " becomes 'A B' after Trim
            ' and Replace.
            UploadToServerQuery &= "INSERT INTO SIPARISLER " & _
            "(sip_RECid_DBCno,sip_RECid_RECno,sip_SpecRECno,sip_iptal,sip_fileid,sip_hidden,sip_kilitli, " & _
            "sip_degisti,sip_checksum,sip_create_user,sip_create_date,sip_lastup_user,sip_lastup_date,sip_special1, " & _
            "sip_special2,sip_special3,sip_firmano,sip_subeno,sip_tarih,sip_teslim_tarih,sip_tip, " & _
            "sip_cins,sip_evrakno_seri,sip_evrakno_sira,sip_satirno,sip_belgeno,sip_belge_tarih,sip_satici_kod, " & _
            "sip_musteri_kod,sip_stok_kod,sip_b_fiyat,sip_miktar,sip_birim_pntr,sip_teslim_miktar,sip_tutar, " & _
            "sip_iskonto_1,sip_iskonto_2,sip_iskonto_3,sip_iskonto_4,sip_iskonto_5,sip_iskonto_6,sip_masraf_1, " & _
            "sip_masraf_2,sip_masraf_3,sip_masraf_4,sip_vergi_pntr,sip_vergi,sip_masvergi_pntr,sip_masvergi, " & _
            "sip_opno,sip_aciklama,sip_depono,sip_OnaylayanKulNo,sip_vergisiz_fl,sip_kapat_fl,sip_cari_sormerk, " & _
            "sip_stok_sormerk,sip_doviz_cinsi,sip_doviz_kuru,sip_alt_doviz_kuru,sip_adresno,sip_teslimturu,sip_cagrilabilir_fl, " & _
            "sip_prosiprecDbId,sip_prosiprecrecI,sip_iskonto1,sip_iskonto2,sip_iskonto3,sip_iskonto4,sip_iskonto5, " & _
            "sip_iskonto6,sip_masraf1,sip_masraf2,sip_masraf3,sip_masraf4,sip_isk1,sip_isk2, " & _
            "sip_isk3,sip_isk4,sip_isk5,sip_isk6,sip_mas1,sip_mas2,sip_mas3, " & _
            "sip_mas4,sip_aciklama2,sip_Exp_Imp_Kodu,sip_kar_orani,sip_durumu,sip_stalRecId_DBCno,sip_stalRecId_RECno, " & _
            "sip_planlananmiktar,sip_teklifRecId_DBCno,sip_teklifRecId_RECno,sip_parti_kodu,sip_lot_no,sip_projekodu,sip_fiyat_liste_no, " & _
            "sip_Otv_Pntr,sip_Otv_Vergi,sip_otvtutari,sip_OtvVergisiz_Fl) " & _
            "VALUES (" & _
            Me.sip_RECid_DBCno & "," & _
            Me.sip_RECid_RECno & "," & _
            Me.sip_SpecRECno & "," & _
            Me.sip_iptal & "," & _
            Me.sip_fileid & "," & _
            Me.sip_hidden & "," & _
            Me.sip_kilitli & "," & _
            Me.sip_degisti & "," & _
            Me.sip_checksum & "," & _
            glb_User_no & ", " & _
            SQLDateTime(Me.sip_create_date) & "," & _
            glb_User_no & ",GETDATE(),'" & _
            Replace(Trim(Me.sip_special1), "'", " ") & "','" & _
            Replace(Trim(Me.sip_special2), "'", " ") & "','" & _
            Replace(Trim(Me.sip_special3), "'", " ") & "'," & _
             Me.sip_firmano & "," & _
             Me.sip_subeno & "," & _
            SQLDateTime(Me.sip_tarih) & "," & _
            SQLDateTime(Me.sip_teslim_tarih) & ", " & _
             Me.sip_tip & "," & _
             Me.sip_cins & ",'" & _
            Replace(Trim(Me.sip_evrakno_seri), "'", " ") & "'," & _
             Me.sip_evrakno_sira & "," & _
             Me.sip_satirno & ",'" & _
            Replace(Trim(Me.sip_belgeno), "'", " ") & "'," & _
            SQLDateTime(Me.sip_belge_tarih) & ",'" & _
            Replace(Trim(Me.sip_satici_kod), "'", " ") & "','" & _
            Replace(Trim(Me.sip_musteri_kod), "'", " ") & "','" & _
            Replace(Trim(Me.sip_stok_kod), "'", " ") & "', " & _
            CommaToPoint(Me.sip_b_fiyat) & "," & _
            CommaToPoint(Me.sip_miktar) & "," & _
             Me.sip_birim_pntr & "," & _
            CommaToPoint(Me.sip_teslim_miktar) & "," & _
            CommaToPoint(Me.sip_tutar) & "," & _
            CommaToPoint(Me.sip_iskonto_1) & "," & _
            CommaToPoint(Me.sip_iskonto_2) & "," & _
            CommaToPoint(Me.sip_iskonto_3) & "," & _
            CommaToPoint(Me.sip_iskonto_4) & "," & _
            CommaToPoint(Me.sip_iskonto_5) & ", " & _
            CommaToPoint(Me.sip_iskonto_6) & "," & _
            CommaToPoint(Me.sip_masraf_1) & "," & _
            CommaToPoint(Me.sip_masraf_2) & "," & _
            CommaToPoint(Me.sip_masraf_3) & "," & _
            CommaToPoint(Me.sip_masraf_4) & "," & _
             Me.sip_vergi_pntr & "," & _
            CommaToPoint(Me.sip_vergi) & "," & _
             Me.sip_masvergi_pntr & "," & _
            CommaToPoint(Me.sip_masvergi) & "," & _
             Me.sip_opno & ", '" & _
            Replace(Trim(Me.sip_aciklama), "'", " ") & "'," & _
             Me.sip_depono & "," & _
             Me.sip_OnaylayanKulNo & "," & _
             Me.sip_vergisiz_fl & "," & _
             Me.sip_kapat_fl & ",'" & _
            Replace(Trim(Me.sip_cari_sormerk), "'", " ") & "','" & _
            Replace(Trim(Me.sip_stok_sormerk), "'", " ") & "'," & _
             Me.sip_doviz_cinsi & "," & _
            CommaToPoint(Me.sip_doviz_kuru) & "," & _
            CommaToPoint(Me.sip_alt_doviz_kuru) & ", " & _
             Me.sip_adresno & ",'" & _
            Replace(Trim(Me.sip_teslimturu), "'", " ") & "'," & _
             Me.sip_cagrilabilir_fl & "," & _
             Me.sip_prosiprecDbId & "," & _
             Me.sip_prosiprecrecI & "," & _
             Me.sip_iskonto1 & "," & _
             Me.sip_iskonto2 & "," & _
             Me.sip_iskonto3 & "," & _
             Me.sip_iskonto4 & "," & _
             Me.sip_iskonto5 & ", " & _
             Me.sip_iskonto6 & "," & _
             Me.sip_masraf1 & "," & _
             Me.sip_masraf2 & "," & _
             Me.sip_masraf3 & "," & _
             Me.sip_masraf4 & "," & _
             Me.sip_isk1 & "," & _
             Me.sip_isk2 & "," & _
             Me.sip_isk3 & "," & _
             Me.sip_isk4 & "," & _
             Me.sip_isk5 & ", " & _
             Me.sip_isk6 & "," & _
             Me.sip_mas1 & "," & _
             Me.sip_mas2 & "," & _
             Me.sip_mas3 & "," & _
             Me.sip_mas4 & ",'" & _
            Replace(Trim(Me.sip_aciklama2), "'", " ") & "','" & _
            Replace(Trim(Me.sip_Exp_Imp_Kodu), "'", " ") & "'," & _
             CommaToPoint(Me.sip_kar_orani) & "," & _
             Me.sip_durumu & "," & _
             Me.sip_stalRecId_DBCno & ", " & _
             Me.sip_stalRecId_RECno & "," & _
             CommaToPoint(Me.sip_planlananmiktar) & "," & _
             sip_teklifRecId_DBCno & "," & _
             sip_teklifRecId_RECno & ",'" & _
            Replace(Trim(Me.sip_parti_kodu), "'", " ") & "'," & _
            Me.sip_lot_no & ",'" & _
            Replace(Trim(Me.sip_projekodu), "'", " ") & "'," & _
             Me.sip_fiyat_liste_no & "," & _
             Me.sip_Otv_Pntr & "," & _
             CommaToPoint(Me.sip_Otv_Vergi) & ", " & _
             CommaToPoint(Me.sip_otvtutari) & "," & _
             Me.sip_OtvVergisiz_Fl & " )" & vbCrLf
            ' Copies the server-assigned key into sip_RECid_RECno for the row just inserted. For
            ' example, if the insert produced key 812, that row's sip_RECid_RECno becomes 812,
            ' replacing whatever value was inserted from the object. This UPDATE inserts nothing
            ' itself, so @@IDENTITY still refers to the INSERT above.
            UploadToServerQuery &= "UPDATE SIPARISLER SET sip_RECid_RECno=sip_RECno WHERE sip_RECno=@@IDENTITY" & vbCrLf
            ' Hands the new key back through @sip_RECno. This works only when this line runs in
            ' the same batch and session as the INSERT; run separately, @@IDENTITY may not refer
            ' to this insert.
            UploadToServerQuery &= "SELECT @sip_RECno=@@IDENTITY" & vbCrLf
        Else
            ' Plain assignment starts the result fresh, whereas the insert branch appends. Unlike
            ' the insert, this takes sip_create_user and sip_lastup_user from the object and does
            ' not touch sip_create_date, so the original creation date is kept. sip_lastup_date is
            ' again stamped with GETDATE(). Every other column listed is overwritten from the
            ' current field values, including amounts and text. The WHERE clause limits the change
            ' to the row whose key is this object's sip_RECno.
            UploadToServerQuery = "UPDATE SIPARISLER SET " & _
            "sip_RECid_DBCno = " & Me.sip_RECid_DBCno & "," & _
            "sip_RECid_RECno = " & Me.sip_RECid_RECno & "," & _
            "sip_SpecRECno = " & Me.sip_SpecRECno & "," & _
            "sip_iptal = " & Me.sip_iptal & "," & _
            "sip_fileid = " & Me.sip_fileid & "," & _
            "sip_hidden = " & Me.sip_hidden & "," & _
            "sip_kilitli = " & Me.sip_kilitli & "," & _
            "sip_degisti = " & Me.sip_degisti & "," & _
            "sip_checksum = " & Me.sip_checksum & "," & _
            "sip_create_user = " & Me.sip_create_user & "," & _
            "sip_lastup_user = " & Me.sip_lastup_user & "," & _
            "sip_lastup_date = GETDATE(),sip_special1 = '" & _
            Replace(Trim(Me.sip_special1), "'", " ") & "',sip_special2 = '" & _
            Replace(Trim(Me.sip_special2), "'", " ") & "',sip_special3 = '" & _
            Replace(Trim(Me.sip_special3), "'", " ") & "',sip_firmano = " & _
             Me.sip_firmano & ",sip_subeno = " & _
             Me.sip_subeno & ",sip_tarih = " & _
            SQLDateTime(Me.sip_tarih) & ",sip_teslim_tarih = " & _
            SQLDateTime(Me.sip_teslim_tarih) & ",sip_tip = " & _
             Me.sip_tip & ",sip_cins = " & _
             Me.sip_cins & ",sip_evrakno_seri = '" & _
            Replace(Trim(Me.sip_evrakno_seri), "'", " ") & "',sip_evrakno_sira = " & _
             Me.sip_evrakno_sira & ",sip_satirno = " & _
             Me.sip_satirno & ",sip_belgeno = '" & _
            Replace(Trim(Me.sip_belgeno), "'", " ") & "',sip_belge_tarih = " & _
            SQLDateTime(Me.sip_belge_tarih) & ",sip_satici_kod = '" & _
            Replace(Trim(Me.sip_satici_kod), "'", " ") & "',sip_musteri_kod = '" & _
            Replace(Trim(Me.sip_musteri_kod), "'", " ") & "',sip_stok_kod = '" & _
            Replace(Trim(Me.sip_stok_kod), "'", " ") & "',sip_b_fiyat = " & _
            CommaToPoint(Me.sip_b_fiyat) & ",sip_miktar = " & _
            CommaToPoint(Me.sip_miktar) & ",sip_birim_pntr = " & _
             Me.sip_birim_pntr & ",sip_teslim_miktar = " & _
            CommaToPoint(Me.sip_teslim_miktar) & ",sip_tutar = " & _
            CommaToPoint(Me.sip_tutar) & ",sip_iskonto_1 = " & _
            CommaToPoint(Me.sip_iskonto_1) & ",sip_iskonto_2 = " & _
            CommaToPoint(Me.sip_iskonto_2) & ",sip_iskonto_3 = " & _
            CommaToPoint(Me.sip_iskonto_3) & ",sip_iskonto_4 = " & _
            CommaToPoint(Me.sip_iskonto_4) & ",sip_iskonto_5 = " & _
            CommaToPoint(Me.sip_iskonto_5) & ",sip_iskonto_6 = " & _
            CommaToPoint(Me.sip_iskonto_6) & ",sip_masraf_1 = " & _
            CommaToPoint(Me.sip_masraf_1) & ",sip_masraf_2 = " & _
            CommaToPoint(Me.sip_masraf_2) & ",sip_masraf_3 = " & _
            CommaToPoint(Me.sip_masraf_3) & ",sip_masraf_4 = " & _
            CommaToPoint(Me.sip_masraf_4) & ",sip_vergi_pntr = " & _
             Me.sip_vergi_pntr & ",sip_vergi = " & _
            CommaToPoint(Me.sip_vergi) & ",sip_masvergi_pntr = " & _
             Me.sip_masvergi_pntr & ",sip_masvergi = " & _
            CommaToPoint(Me.sip_masvergi) & ",sip_opno = " & _
             Me.sip_opno & ",sip_aciklama = '" & _
            Replace(Trim(Me.sip_aciklama), "'", " ") & "',sip_depono = " & _
             Me.sip_depono & ",sip_OnaylayanKulNo = " & _
             Me.sip_OnaylayanKulNo & ",sip_vergisiz_fl = " & _
             Me.sip_vergisiz_fl & ",sip_kapat_fl = " & _
             Me.sip_kapat_fl & ",sip_cari_sormerk = '" & _
            Replace(Trim(Me.sip_cari_sormerk), "'", " ") & "',sip_stok_sormerk = '" & _
            Replace(Trim(Me.sip_stok_sormerk), "'", " ") & "',sip_doviz_cinsi = " & _
             Me.sip_doviz_cinsi & ",sip_doviz_kuru = " & _
            CommaToPoint(Me.sip_doviz_kuru) & ",sip_alt_doviz_kuru = " & _
            CommaToPoint(Me.sip_alt_doviz_kuru) & ",sip_adresno = " & _
             Me.sip_adresno & ",sip_teslimturu = '" & _
            Replace(Trim(Me.sip_teslimturu), "'", " ") & "',sip_cagrilabilir_fl = " & _
             Me.sip_cagrilabilir_fl & ",sip_prosiprecDbId = " & _
             Me.sip_prosiprecDbId & ",sip_prosiprecrecI = " & _
             Me.sip_prosiprecrecI & ",sip_iskonto1 = " & _
             Me.sip_iskonto1 & ",sip_iskonto2 = " & _
             Me.sip_iskonto2 & ",sip_iskonto3 = " & _
             Me.sip_iskonto3 & ",sip_iskonto4 = " & _
             Me.sip_iskonto4 & ",sip_iskonto5 = " & _
             Me.sip_iskonto5 & ",sip_iskonto6 = " & _
             Me.sip_iskonto6 & ",sip_masraf1 = " & _
             Me.sip_masraf1 & ",sip_masraf2 = " & _
             Me.sip_masraf2 & ",sip_masraf3 = " & _
             Me.sip_masraf3 & ",sip_masraf4 = " & _
             Me.sip_masraf4 & ",sip_isk1 = " & _
             Me.sip_isk1 & ",sip_isk2 = " & _
             Me.sip_isk2 & ",sip_isk3 = " & _
             Me.sip_isk3 & ",sip_isk4 = " & _
             Me.sip_isk4 & ",sip_isk5 = " & _
             Me.sip_isk5 & ",sip_isk6 = " & _
             Me.sip_isk6 & ",sip_mas1 = " & _
             Me.sip_mas1 & ",sip_mas2 = " & _
             Me.sip_mas2 & ",sip_mas3 = " & _
             Me.sip_mas3 & ",sip_mas4 = " & _
             Me.sip_mas4 & ",sip_aciklama2 = '" & _
            Replace(Trim(Me.sip_aciklama2), "'", " ") & "',sip_Exp_Imp_Kodu = '" & _
            Replace(Trim(Me.sip_Exp_Imp_Kodu), "'", " ") & "',sip_kar_orani = " & _
            CommaToPoint(Me.sip_kar_orani) & ",sip_durumu = " & _
             Me.sip_durumu & ",sip_stalRecId_DBCno = " & _
             Me.sip_stalRecId_DBCno & ",sip_stalRecId_RECno = " & _
             Me.sip_stalRecId_RECno & ",sip_planlananmiktar = " & _
            CommaToPoint(Me.sip_planlananmiktar) & ",sip_teklifRecId_DBCno = " & _
             Me.sip_teklifRecId_DBCno & ",sip_teklifRecId_RECno = " & _
             Me.sip_teklifRecId_RECno & ",sip_parti_kodu = '" & _
            Replace(Trim(Me.sip_parti_kodu), "'", " ") & "',sip_lot_no = " & _
             Me.sip_lot_no & ",sip_projekodu = '" & _
            Replace(Trim(Me.sip_projekodu), "'", " ") & "',sip_fiyat_liste_no = " & _
             Me.sip_fiyat_liste_no & ",sip_Otv_Pntr = " & _
             Me.sip_Otv_Pntr & ",sip_Otv_Vergi = " & _
            CommaToPoint(Me.sip_Otv_Vergi) & ",sip_otvtutari = " & _
            CommaToPoint(Me.sip_otvtutari) & ",sip_OtvVergisiz_Fl = " & _
             Me.sip_OtvVergisiz_Fl & _
            " WHERE sip_RECno = " & Me.sip_RECno
            ' Ends the update batch the same way the insert batch ends, so the caller can read
            ' @sip_RECno in both cases. Here it is the existing key: with sip_RECno = 57 the batch
            ' ends with "WHERE sip_RECno = 57" followed by "SELECT @sip_RECno=57".
            UploadToServerQuery &= vbCrLf & "SELECT @sip_RECno=" & sip_RECno & vbCrLf
        End If
        ' Leaves before the handler so a successful build returns the accumulated
        ' UploadToServerQuery text. Without this line, execution would fall into HataVar, show a
        ' spurious message and return an empty string.
        Exit Function
' Reached from any error raised in the body, for example a failure inside SQLDateTime or
' CommaToPoint while a field is being formatted.
HataVar:
        ' Shows the error number and description in a modal box. This blocks the calling thread
        ' until the user closes it, so the method should not be used where no user interface is
        ' available.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' Returns the empty SQLQuery instead of the partly built text, so a batch cut off
        ' mid-statement is never handed to the caller.
        Return SQLQuery
    End Function
#End Region

End Class
