' Writes one SIPARISLER row built from this object's fields into the local SQL Server Compact
' database over the shared dbConnCE connection. Insert_Local first gives the row a record number
' if it has none, by reading the largest stored sip_RECno and adding one. It then describes every
' column in a clsFieldList, passes that list with pTABLENAME to GenerateInsertQuery, and runs the
' resulting statement on the same connection. Any runtime error goes to a single handler that
' releases the reader and command and reports failure, so dbConnCE must be open for the insert to
' succeed.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlServerCe

Partial Public Class clsSIPARISLER
    Implements IDisposable

#Region "Değişken deflerimiz"

#End Region

    ''' <summary>
    ''' Returns True only after ExecuteNonQuery finishes without raising an error. Returns False
    ''' when the generated query is empty or any step fails. When a record number is assigned,
    ''' sip_RECno stays changed on the object, so the caller can read the number that was used.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        ' Any error below jumps to err_, for example a closed connection, a failed read or a
        ' rejected INSERT. The return value is still the False set below, because nothing after
        ' that assignment changes it before the final success line.
        On Error GoTo err_
        Dim fList As New clsFieldList
        Dim INSERTSQL As String

        ' DR is only assigned in the record-number branch, so the error handler must check it for
        ' Nothing before closing it.
        Dim DR As SqlCeDataReader
        Dim CMD As SqlCeCommand

        ' Set before any work, so every early exit and every jump to err_ reports failure.
        Insert_Local = False
        CMD = New SqlCeCommand()

        ' A zero record number means none has been assigned yet. Any nonzero value is inserted
        ' exactly as it is.
        If sip_RECno = 0 Then
            CMD.Connection = dbConnCE
            CMD.CommandText = "SELECT MAX(sip_RECno) as MAXID FROM SIPARISLER WHERE 1=1 "
            DR = CMD.ExecuteReader
            If DR.Read Then
                ' MAX over an empty table returns NULL, so the first line gets 1. Otherwise, for
                ' example, a stored maximum of 41 gives 42.
                If IsDBNull(DR("MAXID")) = False Then sip_RECno = DR("MAXID")
                sip_RECno = sip_RECno + 1
            End If
            ' The reader has to be closed before the same command object is reused for the INSERT.
            ' Clearing DR afterwards keeps the error handler from closing it a second time.
            DR.Close() : DR.Dispose()
            DR = Nothing
        End If

        ' Each entry carries the column name, its SQL type name, the current field value, a
        ' default given as text, and two further arguments that are the same for every column
        ' here. These column names are the only description of the row that GenerateInsertQuery
        ' receives besides the table name, so they must match the table's columns.
        With fList
            .Add(New clsFieldL("sip_RECno", "int", sip_RECno, "0", True, 0))
            .Add(New clsFieldL("sip_RECid_DBCno", "int", sip_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("sip_RECid_RECno", "int", sip_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("sip_SpecRECno", "int", sip_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("sip_iptal", "int", sip_iptal, "0", True, 0))
            .Add(New clsFieldL("sip_fileid", "int", sip_fileid, "0", True, 0))
            .Add(New clsFieldL("sip_hidden", "int", sip_hidden, "0", True, 0))
            .Add(New clsFieldL("sip_kilitli", "int", sip_kilitli, "0", True, 0))
            .Add(New clsFieldL("sip_degisti", "int", sip_degisti, "0", True, 0))
            .Add(New clsFieldL("sip_checksum", "int", sip_checksum, "0", True, 0))
            .Add(New clsFieldL("sip_create_user", "int", sip_create_user, "0", True, 0))
            ' Datetime columns pass the text DateSerial(1900,1,1) as their default. Int and float
            ' columns pass "0".
            .Add(New clsFieldL("sip_create_date", "datetime", sip_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sip_lastup_user", "int", sip_lastup_user, "0", True, 0))
            .Add(New clsFieldL("sip_lastup_date", "datetime", sip_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sip_special1", "nvarchar", sip_special1, "", True, 0))
            .Add(New clsFieldL("sip_special2", "nvarchar", sip_special2, "", True, 0))
            .Add(New clsFieldL("sip_special3", "nvarchar", sip_special3, "", True, 0))
            .Add(New clsFieldL("sip_firmano", "int", sip_firmano, "0", True, 0))
            .Add(New clsFieldL("sip_subeno", "int", sip_subeno, "0", True, 0))
            .Add(New clsFieldL("sip_tarih", "datetime", sip_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sip_teslim_tarih", "datetime", sip_teslim_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sip_tip", "int", sip_tip, "0", True, 0))
            .Add(New clsFieldL("sip_cins", "int", sip_cins, "0", True, 0))
            .Add(New clsFieldL("sip_evrakno_seri", "nvarchar", sip_evrakno_seri, "", True, 0))
            .Add(New clsFieldL("sip_evrakno_sira", "int", sip_evrakno_sira, "0", True, 0))
            .Add(New clsFieldL("sip_satirno", "int", sip_satirno, "0", True, 0))
            .Add(New clsFieldL("sip_belgeno", "nvarchar", sip_belgeno, "", True, 0))
            .Add(New clsFieldL("sip_belge_tarih", "datetime", sip_belge_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sip_satici_kod", "nvarchar", sip_satici_kod, "", True, 0))
            .Add(New clsFieldL("sip_musteri_kod", "nvarchar", sip_musteri_kod, "", True, 0))
            .Add(New clsFieldL("sip_stok_kod", "nvarchar", sip_stok_kod, "", True, 0))
            .Add(New clsFieldL("sip_b_fiyat", "float", sip_b_fiyat, "0", True, 0))
            .Add(New clsFieldL("sip_miktar", "float", sip_miktar, "0", True, 0))
            .Add(New clsFieldL("sip_birim_pntr", "int", sip_birim_pntr, "0", True, 0))
            .Add(New clsFieldL("sip_teslim_miktar", "float", sip_teslim_miktar, "0", True, 0))
            .Add(New clsFieldL("sip_tutar", "float", sip_tutar, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto_1", "float", sip_iskonto_1, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto_2", "float", sip_iskonto_2, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto_3", "float", sip_iskonto_3, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto_4", "float", sip_iskonto_4, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto_5", "float", sip_iskonto_5, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto_6", "float", sip_iskonto_6, "0", True, 0))
            .Add(New clsFieldL("sip_masraf_1", "float", sip_masraf_1, "0", True, 0))
            .Add(New clsFieldL("sip_masraf_2", "float", sip_masraf_2, "0", True, 0))
            .Add(New clsFieldL("sip_masraf_3", "float", sip_masraf_3, "0", True, 0))
            .Add(New clsFieldL("sip_masraf_4", "float", sip_masraf_4, "0", True, 0))
            .Add(New clsFieldL("sip_vergi_pntr", "int", sip_vergi_pntr, "0", True, 0))
            .Add(New clsFieldL("sip_vergi", "float", sip_vergi, "0", True, 0))
            .Add(New clsFieldL("sip_masvergi_pntr", "int", sip_masvergi_pntr, "0", True, 0))
            .Add(New clsFieldL("sip_masvergi", "float", sip_masvergi, "0", True, 0))
            .Add(New clsFieldL("sip_opno", "int", sip_opno, "0", True, 0))
            .Add(New clsFieldL("sip_aciklama", "nvarchar", sip_aciklama, "", True, 0))
            .Add(New clsFieldL("sip_depono", "int", sip_depono, "0", True, 0))
            .Add(New clsFieldL("sip_OnaylayanKulNo", "int", sip_OnaylayanKulNo, "0", True, 0))
            .Add(New clsFieldL("sip_vergisiz_fl", "int", sip_vergisiz_fl, "0", True, 0))
            .Add(New clsFieldL("sip_kapat_fl", "int", sip_kapat_fl, "0", True, 0))
            .Add(New clsFieldL("sip_cari_sormerk", "nvarchar", sip_cari_sormerk, "", True, 0))
            .Add(New clsFieldL("sip_stok_sormerk", "nvarchar", sip_stok_sormerk, "", True, 0))
            .Add(New clsFieldL("sip_doviz_cinsi", "int", sip_doviz_cinsi, "0", True, 0))
            .Add(New clsFieldL("sip_doviz_kuru", "float", sip_doviz_kuru, "0", True, 0))
            .Add(New clsFieldL("sip_alt_doviz_kuru", "float", sip_alt_doviz_kuru, "0", True, 0))
            .Add(New clsFieldL("sip_adresno", "int", sip_adresno, "0", True, 0))
            .Add(New clsFieldL("sip_teslimturu", "nvarchar", sip_teslimturu, "", True, 0))
            .Add(New clsFieldL("sip_cagrilabilir_fl", "int", sip_cagrilabilir_fl, "0", True, 0))
            .Add(New clsFieldL("sip_prosiprecDbId", "int", sip_prosiprecDbId, "0", True, 0))
            .Add(New clsFieldL("sip_prosiprecrecI", "int", sip_prosiprecrecI, "0", True, 0))
            ' These int columns sip_iskonto1 to sip_iskonto6 are separate from the float columns
            ' sip_iskonto_1 to sip_iskonto_6 above, and both sets are written. The same holds for
            ' sip_masraf1 to sip_masraf4 next to sip_masraf_1 to sip_masraf_4.
            .Add(New clsFieldL("sip_iskonto1", "int", sip_iskonto1, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto2", "int", sip_iskonto2, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto3", "int", sip_iskonto3, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto4", "int", sip_iskonto4, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto5", "int", sip_iskonto5, "0", True, 0))
            .Add(New clsFieldL("sip_iskonto6", "int", sip_iskonto6, "0", True, 0))
            .Add(New clsFieldL("sip_masraf1", "int", sip_masraf1, "0", True, 0))
            .Add(New clsFieldL("sip_masraf2", "int", sip_masraf2, "0", True, 0))
            .Add(New clsFieldL("sip_masraf3", "int", sip_masraf3, "0", True, 0))
            .Add(New clsFieldL("sip_masraf4", "int", sip_masraf4, "0", True, 0))
            .Add(New clsFieldL("sip_isk1", "int", sip_isk1, "0", True, 0))
            .Add(New clsFieldL("sip_isk2", "int", sip_isk2, "0", True, 0))
            .Add(New clsFieldL("sip_isk3", "int", sip_isk3, "0", True, 0))
            .Add(New clsFieldL("sip_isk4", "int", sip_isk4, "0", True, 0))
            .Add(New clsFieldL("sip_isk5", "int", sip_isk5, "0", True, 0))
            .Add(New clsFieldL("sip_isk6", "int", sip_isk6, "0", True, 0))
            .Add(New clsFieldL("sip_mas1", "int", sip_mas1, "0", True, 0))
            .Add(New clsFieldL("sip_mas2", "int", sip_mas2, "0", True, 0))
            .Add(New clsFieldL("sip_mas3", "int", sip_mas3, "0", True, 0))
            .Add(New clsFieldL("sip_mas4", "int", sip_mas4, "0", True, 0))
            .Add(New clsFieldL("sip_aciklama2", "nvarchar", sip_aciklama2, "", True, 0))
            .Add(New clsFieldL("sip_Exp_Imp_Kodu", "nvarchar", sip_Exp_Imp_Kodu, "", True, 0))
            .Add(New clsFieldL("sip_kar_orani", "float", sip_kar_orani, "0", True, 0))
            .Add(New clsFieldL("sip_durumu", "int", sip_durumu, "0", True, 0))
            .Add(New clsFieldL("sip_stalRecId_DBCno", "int", sip_stalRecId_DBCno, "0", True, 0))
            .Add(New clsFieldL("sip_stalRecId_RECno", "int", sip_stalRecId_RECno, "0", True, 0))
            .Add(New clsFieldL("sip_planlananmiktar", "float", sip_planlananmiktar, "0", True, 0))
            .Add(New clsFieldL("sip_teklifRecId_DBCno", "int", sip_teklifRecId_DBCno, "0", True, 0))
            .Add(New clsFieldL("sip_teklifRecId_RECno", "int", sip_teklifRecId_RECno, "0", True, 0))
            .Add(New clsFieldL("sip_parti_kodu", "nvarchar", sip_parti_kodu, "", True, 0))
            .Add(New clsFieldL("sip_lot_no", "int", sip_lot_no, "0", True, 0))
            .Add(New clsFieldL("sip_projekodu", "nvarchar", sip_projekodu, "", True, 0))
            .Add(New clsFieldL("sip_fiyat_liste_no", "int", sip_fiyat_liste_no, "0", True, 0))
            .Add(New clsFieldL("sip_Otv_Pntr", "int", sip_Otv_Pntr, "0", True, 0))
            .Add(New clsFieldL("sip_Otv_Vergi", "float", sip_Otv_Vergi, "0", True, 0))
            .Add(New clsFieldL("sip_otvtutari", "float", sip_otvtutari, "0", True, 0))
            .Add(New clsFieldL("sip_OtvVergisiz_Fl", "int", sip_OtvVergisiz_Fl, "0", True, 0))
            ' This is the only column without the sip_ prefix, but it is written in the same
            ' statement as the rest.
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))
        End With

        ' The target table comes from pTABLENAME, while the record-number lookup above reads
        ' SIPARISLER by its literal name.
        INSERTSQL = GenerateInsertQuery(pTABLENAME, fList)
        ' An empty query counts as failure. The command is disposed and the function returns False
        ' without writing anything.
        If INSERTSQL = String.Empty Then CMD.Dispose() : Exit Function

        With CMD
            .CommandText = INSERTSQL
            .Connection = dbConnCE
            ' The affected-row count is discarded. Success is judged only by the absence of an
            ' exception.
            .ExecuteNonQuery()
            .Dispose()
        End With
        CMD = Nothing
        Insert_Local = True
        Exit Function
' The error is swallowed here: no details reach the caller, only the False return value. Because
' the success line comes last, a failure at any earlier step leaves the result False.
err_:
        ' DR can still be set only if the failure happened between ExecuteReader and the lines
        ' that clear it. CMD is still set when the failure happened before it was cleared after
        ' the insert.
        If DR Is Nothing = False Then DR.Close()
        If CMD Is Nothing = False Then CMD.Dispose()
    End Function

End Class
