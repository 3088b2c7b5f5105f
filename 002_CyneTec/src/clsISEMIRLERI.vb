' Keeps one ISEMIRLERI row in public fields and moves it between a local SQL Server Compact table
' reached through dbConnCE and the server table of the same name reached through dbConn. The
' constructor makes sure the local table exists. Insert_Local, Update_Local, Delete_Local and
' Select_Local work on the local copy, while Select_Online, UploadToServer and UploadToServerQuery
' read or build writes for the server. Download_All_FromServer streams server rows through the
' same fields and hands each one to Insert_Local or Update_Local, so the fields act as a shared
' buffer that most methods read or overwrite. is_RECno is the key throughout, and a value of 0
' makes the insert paths assign a number; all SQL is built as text, with strings trimmed and
' single quotes turned into spaces.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class clsISEMIRLERI
    ''' <summary>
    ''' Row key used by every local and server statement in this class. WHERE clauses select by it,
    ''' and 0 means no number has been assigned yet: that makes Insert_Local allocate one and makes
    ''' UploadToServer and UploadToServerQuery choose INSERT instead of UPDATE. After a server
    ''' insert through UploadToServer it holds the identity value read back from the server.
    ''' </summary>
    Public is_RECno As Long = 0
    Public is_RECid_DBCno As Integer=0 
    ''' <summary>
    ''' On a server insert this column is overwritten by a follow-up UPDATE that copies is_RECno
    ''' into it, so after an upload of a new row the two columns hold the same number on the server,
    ''' while the field itself is not refreshed.
    ''' </summary>
    Public is_RECid_RECno As Long=0 
    Public is_SpecRecNo As Long=0 
    Public is_iptal As Long = 0
    Public is_fileid As Integer=0 
    Public is_hidden As Long=0 
    Public is_kilitli As Long=0 
    Public is_degisti As Long = 0
    Public is_checksum As Long=0 
    Public is_create_user As Integer=0 
    ''' <summary>
    ''' 1900-01-01 is the default for every date field here and is also the NULL fallback passed to
    ''' IfDBNull when rows are read back, so a NULL date in either table comes back as this same
    ''' value.
    ''' </summary>
    Public is_create_date As Date = DateSerial(1900, 1, 1)
    Public is_lastup_user As Integer=0 
    Public is_lastup_date As Date = DateSerial(1900, 1, 1)
    Public is_special1 As String = ""
    Public is_special2 As String = ""
    Public is_special3 As String = ""
    Public is_firmano As Long = 0
    Public is_subeno As Long = 0
    Public is_Kod As String = ""
    Public is_Ismi As String = ""
    Public is_Fason_Fl As Long = 0
    ''' <summary>
    ''' Held as a Byte but stored in an INT column; every read converts with CByte, so only values
    ''' from 0 to 255 make it back into the field without an overflow error. is_EmriDurumu and
    ''' is_BaglantiTipi follow the same rule.
    ''' </summary>
    Public is_IsemriTipi As Byte = 0
    Public is_BaslangicTarihi As Date = DateSerial(1900, 1, 1)
    Public is_KapanisTarihi As Date = DateSerial(1900, 1, 1)
    Public is_StokBirikMuhKod As String = ""
    Public is_HizmetBirikMuhKod As String = ""
    Public is_StokYansitMuhKod As String = ""
    Public is_HizmetYansitMuhKo As String = ""
    Public is_yarimamul_birikim_muhkodu As String = ""
    Public is_yarimamul_yansitma_muhkodu As String = ""
    Public is_GenMalYanMuhKod_1 As String = ""
    Public is_GenMalYanMuhKod_2 As String = ""
    Public is_GenMalYanMuhKod_3 As String = ""
    Public is_GenMalYanMuhKod_4 As String = ""
    Public is_GenMalYanMuhKod_5 As String = ""
    Public is_MakineMalYanMuhKo As String = ""
    Public is_ElemanMalYanMuhKo As String = ""
    Public is_YariMamulMuhKod As String = ""
    Public is_SiparisNo_Seri As String = ""
    Public is_SiparisNo_Sira As Long = 0
    Public is_SipSatirno As Long = 0
    Public is_SipSafha As String = ""
    Public is_SipBatchId As Integer = 0
    Public is_EmriDurumu As Byte = 0
    Public is_Emri_AktiflesmeTarihi As Date = DateSerial(1900, 1, 1)
    Public is_Emri_PlanBaslamaTarihi As Date = DateSerial(1900, 1, 1)
    Public is_Emri_PlanBitisTarihi As Date = DateSerial(1900, 1, 1)
    Public is_GenUrtMalYanMuhKod_1 As String = ""
    Public is_GenUrtMalYanMuhKod_2 As String = ""
    Public is_GenUrtMalYanMuhKod_3 As String = ""
    Public is_GenUrtMalYanMuhKod_4 As String = ""
    Public is_GenUrtMalYanMuhKod_5 As String = ""
    Public is_Muhgrup_kodu As String = ""
    Public is_BagliOlduguIsemri As String = ""
    Public is_BaglantiTipi As Byte = 0
    Public is_Baglanti_RECID_DBCNO As Integer = 0
    Public is_Baglanti_RECID_RECNO As Long = 0
    ''' <summary>
    ''' Exists only in the local table: Insert_Local and Update_Local write it and Select_Local
    ''' reads it, but no server statement sends or selects it, so rows written during a download
    ''' carry whatever value the object already holds. With no initializer it starts at 0.
    ''' </summary>
    Public bTransfer As Long 
    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1 " in Download_All_FromServer's queries, so any
    ''' condition in it must start with AND. Download_All_FromServer appends to it and never clears
    ''' it, so text added during one call is still present on the next call made with the same
    ''' object.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local table with one column per field plus MID, an identity primary key that
    ''' only the local table has. is_RECno has no unique constraint, which is why Update_Local and
    ''' Delete_Local act on every row with a matching number. Long fields go into INT columns, and
    ''' the nVARCHAR sizes are the limits field values must fit: 4 for the special fields and the
    ''' order series, 25 for codes, 80 for the name, 40 for the accounting codes and 1 for
    ''' is_SipSafha. The constructor calls it only when the table is missing.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdSQL As New SqlCeCommand
        With cmdSQL
            ' dbConnCE must already be open; unlike Select_Local and DropTable, no connection
            ' state is checked here.
            .Connection = dbConnCE
            ' DEFAULT 0 and DEFAULT '' only take effect when an INSERT leaves a column out, and
            ' Insert_Local names every column except MID, so these defaults matter only to other
            ' writers.
            .CommandText = "CREATE TABLE ISEMIRLERI(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                            ",is_RECno INT DEFAULT 0  " & _
                            ",is_RECid_DBCno INT DEFAULT 0 " & _
                            ",is_RECid_RECno INT DEFAULT 0 " & _
                            ",is_SpecRecNo INT DEFAULT 0 " & _
                            ",is_iptal INT DEFAULT 0 " & _
                            ",is_fileid INT DEFAULT 0 " & _
                            ",is_hidden INT DEFAULT 0 " & _
                            ",is_kilitli INT DEFAULT 0  " & _
                            ",is_degisti INT DEFAULT 0 " & _
                            ",is_checksum INT DEFAULT 0 " & _
                            ",is_create_user INT DEFAULT 0 " & _
                            ",is_create_date DATETIME DEFAULT 0 " & _
                            ",is_lastup_user INT DEFAULT 0 " & _
                            ",is_lastup_date DATETIME DEFAULT 0 " & _
                            ",is_special1 nVARCHAR(4)  DEFAULT '' " & _
                            ",is_special2 nVARCHAR(4)  DEFAULT ''" & _
                            ",is_special3 nVARCHAR(4)  DEFAULT ''" & _
                            ",is_firmano INT DEFAULT 0 " & _
                            ",is_subeno INT DEFAULT 0 " & _
                            ",is_Kod nVARCHAR(25)  DEFAULT ''" & _
                            ",is_Ismi nVARCHAR(80)  DEFAULT ''" & _
                            ",is_Fason_Fl INT DEFAULT 0  " & _
                            ",is_IsemriTipi INT DEFAULT 0 " & _
                            ",is_BaslangicTarihi DATETIME DEFAULT 0 " & _
                            ",is_KapanisTarihi DATETIME DEFAULT 0 " & _
                            ",is_StokBirikMuhKod nVARCHAR(40)  DEFAULT ''" & _
                            ",is_HizmetBirikMuhKod nVARCHAR(40)  DEFAULT ''" & _
                            ",is_StokYansitMuhKod nVARCHAR(40)  DEFAULT ''" & _
                            ",is_HizmetYansitMuhKo nVARCHAR(40)  DEFAULT '' " & _
                            ",is_yarimamul_birikim_muhkodu nVARCHAR(40)  DEFAULT ''" & _
                            ",is_yarimamul_yansitma_muhkodu nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenMalYanMuhKod_1 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenMalYanMuhKod_2 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenMalYanMuhKod_3 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenMalYanMuhKod_4 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenMalYanMuhKod_5 nVARCHAR(40)  DEFAULT '' " & _
                            ",is_MakineMalYanMuhKo nVARCHAR(40)  DEFAULT ''" & _
                            ",is_ElemanMalYanMuhKo nVARCHAR(40)  DEFAULT ''" & _
                            ",is_YariMamulMuhKod nVARCHAR(40)  DEFAULT ''" & _
                            ",is_SiparisNo_Seri nVARCHAR(4)  DEFAULT ''" & _
                            ",is_SiparisNo_Sira INT DEFAULT 0 " & _
                            ",is_SipSatirno INT DEFAULT 0 " & _
                            ",is_SipSafha nVARCHAR(1)  DEFAULT '' " & _
                            ",is_SipBatchId INT DEFAULT 0 " & _
                            ",is_EmriDurumu INT DEFAULT 0 " & _
                            ",is_Emri_AktiflesmeTarihi DATETIME DEFAULT 0 " & _
                            ",is_Emri_PlanBaslamaTarihi DATETIME DEFAULT 0 " & _
                            ",is_Emri_PlanBitisTarihi DATETIME DEFAULT 0 " & _
                            ",is_GenUrtMalYanMuhKod_1 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenUrtMalYanMuhKod_2 nVARCHAR(40)  DEFAULT '' " & _
                            ",is_GenUrtMalYanMuhKod_3 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenUrtMalYanMuhKod_4 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_GenUrtMalYanMuhKod_5 nVARCHAR(40)  DEFAULT ''" & _
                            ",is_Muhgrup_kodu nVARCHAR(25)  DEFAULT ''" & _
                            ",is_BagliOlduguIsemri nVARCHAR(25)  DEFAULT ''" & _
                            ",is_BaglantiTipi INT DEFAULT 0 " & _
                            ",is_Baglanti_RECID_DBCNO INT DEFAULT 0  " & _
                            ",is_Baglanti_RECID_RECNO INT DEFAULT 0 " & _
                            ",bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            ' Disposing the command releases only the command object; the shared connection stays
            ' open for the caller.
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. When is_RECno is 0 it first allocates
    ''' the next number as the local MAX(is_RECno) plus one and stores it back in the field, so a
    ''' following Update_Local, Delete_Local or Select_Local on this object addresses the same row.
    ''' A nonzero is_RECno, such as a number copied from the server during a download, is written
    ''' unchanged.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdSQL As New SqlCeCommand
        Dim cmdTMP As New SqlCeCommand


        ' Example: with local rows numbered up to 57, MAX returns 57 and the new row gets 58. On
        ' an empty table MAX returns NULL, the IsDBNull check leaves the field at 0, and the
        ' increment makes the first row 1.
        If is_RECno = 0 Then
            cmdTMP.Connection = dbConnCE
            ' WHERE 1=1 adds no condition; taking MAX over the whole table is what makes the new
            ' number larger than every number already stored locally.
            cmdTMP.CommandText = "SELECT MAX(is_RECno) as MAXID FROM ISEMIRLERI WHERE 1=1 "
        Dim MyReader As SqlCeDataReader = cmdTMP.ExecuteReader()
        If MyReader.Read() Then
            If Not IsDBNull(MyReader.Item("MAXID")) Then
                is_RECno = CLng(MyReader.Item("MAXID"))
            End If
        End If
            MyReader.Close() : MyReader.Dispose()
            cmdTMP.Dispose()
            ' The increment sits inside the zero check, so a caller-supplied nonzero number is
            ' never shifted.
            is_RECno += 1
        End If

        With cmdSQL
            .Connection = dbConnCE
            ' The column list and the VALUES list are matched by position, so a new field has to
            ' be added at the same place in both. Numbers are concatenated as they are, dates go
            ' through SQLDateTime, and each string is trimmed with single quotes replaced by
            ' spaces so it cannot close its quoted literal early; for example a code AB'12 is
            ' stored as AB 12.
            .CommandText = "INSERT INTO ISEMIRLERI (is_RECno, is_RECid_DBCno,is_RECid_RECno,is_SpecRecNo,is_iptal,is_fileid,is_hidden,is_kilitli, " & _
                            "is_degisti,is_checksum,is_create_user,is_create_date,is_lastup_user,is_lastup_date,is_special1, " & _
                            "is_special2,is_special3,is_firmano,is_subeno,is_Kod,is_Ismi,is_Fason_Fl, " & _
                            "is_IsemriTipi,is_BaslangicTarihi,is_KapanisTarihi,is_StokBirikMuhKod,is_HizmetBirikMuhKod,is_StokYansitMuhKod,is_HizmetYansitMuhKo, " & _
                            "is_yarimamul_birikim_muhkodu,is_yarimamul_yansitma_muhkodu,is_GenMalYanMuhKod_1,is_GenMalYanMuhKod_2,is_GenMalYanMuhKod_3,is_GenMalYanMuhKod_4,is_GenMalYanMuhKod_5, " & _
                            "is_MakineMalYanMuhKo,is_ElemanMalYanMuhKo,is_YariMamulMuhKod,is_SiparisNo_Seri,is_SiparisNo_Sira,is_SipSatirno,is_SipSafha, " & _
                            "is_SipBatchId,is_EmriDurumu,is_Emri_AktiflesmeTarihi,is_Emri_PlanBaslamaTarihi,is_Emri_PlanBitisTarihi,is_GenUrtMalYanMuhKod_1,is_GenUrtMalYanMuhKod_2, " & _
                            "is_GenUrtMalYanMuhKod_3,is_GenUrtMalYanMuhKod_4,is_GenUrtMalYanMuhKod_5,is_Muhgrup_kodu,is_BagliOlduguIsemri,is_BaglantiTipi,is_Baglanti_RECID_DBCNO, " & _
                            "is_Baglanti_RECID_RECNO,bTransfer) VALUES (" & _
                        is_RECno & ", " & _
                        is_RECid_DBCno & "," & _
                        is_RECid_RECno & "," & _
                        is_SpecRecNo & "," & _
                        is_iptal & "," & _
                        is_fileid & "," & _
                        is_hidden & "," & _
                        is_kilitli & ", " & _
                        is_degisti & "," & _
                        is_checksum & "," & _
                        is_create_user & "," & _
                        SQLDateTime(is_create_date) & "," & _
                        is_lastup_user & "," & _
                        SQLDateTime(is_lastup_date) & ",'" & _
                        Replace(Trim(is_special1), "'", " ") & "', '" & _
                        Replace(Trim(is_special2), "'", " ") & "','" & _
                        Replace(Trim(is_special3), "'", " ") & "'," & _
                        is_firmano & "," & _
                        is_subeno & ",'" & _
                        Replace(Trim(is_Kod), "'", " ") & "','" & _
                        Replace(Trim(is_Ismi), "'", " ") & "'," & _
                        is_Fason_Fl & ", " & _
                        is_IsemriTipi & "," & _
                        SQLDateTime(is_BaslangicTarihi) & "," & _
                        SQLDateTime(is_KapanisTarihi) & ",'" & _
                        Replace(Trim(is_StokBirikMuhKod), "'", " ") & "','" & _
                        Replace(Trim(is_HizmetBirikMuhKod), "'", " ") & "','" & _
                        Replace(Trim(is_StokYansitMuhKod), "'", " ") & "','" & _
                        Replace(Trim(is_HizmetYansitMuhKo), "'", " ") & "', '" & _
                        Replace(Trim(is_yarimamul_birikim_muhkodu), "'", " ") & "','" & _
                        Replace(Trim(is_yarimamul_yansitma_muhkodu), "'", " ") & "','" & _
                        Replace(Trim(is_GenMalYanMuhKod_1), "'", " ") & "','" & _
                        Replace(Trim(is_GenMalYanMuhKod_2), "'", " ") & "','" & _
                        Replace(Trim(is_GenMalYanMuhKod_3), "'", " ") & "','" & _
                        Replace(Trim(is_GenMalYanMuhKod_4), "'", " ") & "','" & _
                        Replace(Trim(is_GenMalYanMuhKod_5), "'", " ") & "', '" & _
                        Replace(Trim(is_MakineMalYanMuhKo), "'", " ") & "','" & _
                        Replace(Trim(is_ElemanMalYanMuhKo), "'", " ") & "','" & _
                        Replace(Trim(is_YariMamulMuhKod), "'", " ") & "','" & _
                        Replace(Trim(is_SiparisNo_Seri), "'", " ") & "'," & _
                        is_SiparisNo_Sira & "," & _
                        is_SipSatirno & ",'" & _
                        Replace(Trim(is_SipSafha), "'", " ") & "', " & _
                        is_SipBatchId & "," & _
                        is_EmriDurumu & "," & _
                        SQLDateTime(is_Emri_AktiflesmeTarihi) & "," & _
                        SQLDateTime(is_Emri_PlanBaslamaTarihi) & "," & _
                        SQLDateTime(is_Emri_PlanBitisTarihi) & ",'" & _
                        Replace(Trim(is_GenUrtMalYanMuhKod_1), "'", " ") & "','" & _
                        Replace(Trim(is_GenUrtMalYanMuhKod_2), "'", " ") & "', '" & _
                        Replace(Trim(is_GenUrtMalYanMuhKod_3), "'", " ") & "','" & _
                        Replace(Trim(is_GenUrtMalYanMuhKod_4), "'", " ") & "','" & _
                        Replace(Trim(is_GenUrtMalYanMuhKod_5), "'", " ") & "','" & _
                        Replace(Trim(is_Muhgrup_kodu), "'", " ") & "','" & _
                        Replace(Trim(is_BagliOlduguIsemri), "'", " ") & "'," & _
                        is_BaglantiTipi & "," & _
                        is_Baglanti_RECID_DBCNO & ", " & _
                        is_Baglanti_RECID_RECNO & "," & _
                        bTransfer & ")"
            ' The Function has no return type and sets no result, so callers receive Nothing; a
            ' failed statement surfaces as an exception from ExecuteNonQuery.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column, bTransfer included, of the local rows whose is_RECno equals the
    ''' field, using the same trimming and quote replacement as Insert_Local. is_RECno is both set
    ''' and matched with the same value, so the key never changes here. With no matching row the
    ''' statement changes nothing and raises no error, which is why Download_All_FromServer checks
    ''' for the row first and sends new rows to Insert_Local.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdSQL As New SqlCeCommand
        With cmdSQL
            .Connection = dbConnCE
            ' Each string column is written as = 'value' with its closing quote at the start of
            ' the next piece of text; when adding or moving a column, keep that quote pairing
            ' intact or the statement will not parse.
            .CommandText = "UPDATE ISEMIRLERI SET is_RECno = " & is_RECno & _
            ",is_RECid_DBCno = " & is_RECid_DBCno & _
            ",is_RECid_RECno = " & is_RECid_RECno & _
            ",is_SpecRecNo = " & is_SpecRecNo & _
            ",is_iptal = " & is_iptal & _
            ",is_fileid = " & is_fileid & _
            ",is_hidden = " & is_hidden & _
            ",is_kilitli = " & is_kilitli & _
            ",is_degisti = " & is_degisti & _
            ",is_checksum = " & is_checksum & _
            ",is_create_user = " & is_create_user & _
            ",is_create_date = " & SQLDateTime(is_create_date) & _
            ",is_lastup_user = " & is_lastup_user & _
            ",is_lastup_date = " & SQLDateTime(is_lastup_date) & _
            ",is_special1 = '" & Replace(Trim(is_special1), "'", " ") & _
            "',is_special2 = '" & Replace(Trim(is_special2), "'", " ") & _
            "',is_special3 = '" & Replace(Trim(is_special3), "'", " ") & _
            "',is_firmano = " & is_firmano & _
            ",is_subeno = " & is_subeno & _
            ",is_Kod = '" & Replace(Trim(is_Kod), "'", " ") & _
            "',is_Ismi = '" & Replace(Trim(is_Ismi), "'", " ") & _
            "',is_Fason_Fl = " & is_Fason_Fl & _
            ",is_IsemriTipi = " & is_IsemriTipi & _
            ",is_BaslangicTarihi = " & SQLDateTime(is_BaslangicTarihi) & _
            ",is_KapanisTarihi = " & SQLDateTime(is_KapanisTarihi) & _
            ",is_StokBirikMuhKod = '" & Replace(Trim(is_StokBirikMuhKod), "'", " ") & _
            "',is_HizmetBirikMuhKod = '" & Replace(Trim(is_HizmetBirikMuhKod), "'", " ") & _
            "',is_StokYansitMuhKod = '" & Replace(Trim(is_StokYansitMuhKod), "'", " ") & _
            "',is_HizmetYansitMuhKo = '" & Replace(Trim(is_HizmetYansitMuhKo), "'", " ") & _
            "',is_yarimamul_birikim_muhkodu = '" & Replace(Trim(is_yarimamul_birikim_muhkodu), "'", " ") & _
            "',is_yarimamul_yansitma_muhkodu = '" & Replace(Trim(is_yarimamul_yansitma_muhkodu), "'", " ") & _
            "',is_GenMalYanMuhKod_1 = '" & Replace(Trim(is_GenMalYanMuhKod_1), "'", " ") & _
            "',is_GenMalYanMuhKod_2 = '" & Replace(Trim(is_GenMalYanMuhKod_2), "'", " ") & _
            "',is_GenMalYanMuhKod_3 = '" & Replace(Trim(is_GenMalYanMuhKod_3), "'", " ") & _
            "',is_GenMalYanMuhKod_4 = '" & Replace(Trim(is_GenMalYanMuhKod_4), "'", " ") & _
            "',is_GenMalYanMuhKod_5 = '" & Replace(Trim(is_GenMalYanMuhKod_5), "'", " ") & _
            "',is_MakineMalYanMuhKo = '" & Replace(Trim(is_MakineMalYanMuhKo), "'", " ") & _
            "',is_ElemanMalYanMuhKo = '" & Replace(Trim(is_ElemanMalYanMuhKo), "'", " ") & _
            "',is_YariMamulMuhKod = '" & Replace(Trim(is_YariMamulMuhKod), "'", " ") & _
            "',is_SiparisNo_Seri = '" & Replace(Trim(is_SiparisNo_Seri), "'", " ") & _
            "',is_SiparisNo_Sira = " & is_SiparisNo_Sira & _
            ",is_SipSatirno = " & is_SipSatirno & _
            ",is_SipSafha = '" & Replace(Trim(is_SipSafha), "'", " ") & _
            "',is_SipBatchId = " & is_SipBatchId & _
            ",is_EmriDurumu = " & is_EmriDurumu & _
            ",is_Emri_AktiflesmeTarihi = " & SQLDateTime(is_Emri_AktiflesmeTarihi) & _
            ",is_Emri_PlanBaslamaTarihi = " & SQLDateTime(is_Emri_PlanBaslamaTarihi) & _
            ",is_Emri_PlanBitisTarihi = " & SQLDateTime(is_Emri_PlanBitisTarihi) & _
            ",is_GenUrtMalYanMuhKod_1 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_1), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_2 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_2), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_3 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_3), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_4 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_4), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_5 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_5), "'", " ") & _
            "',is_Muhgrup_kodu = '" & Replace(Trim(is_Muhgrup_kodu), "'", " ") & _
            "',is_BagliOlduguIsemri = '" & Replace(Trim(is_BagliOlduguIsemri), "'", " ") & _
            "',is_BaglantiTipi = " & is_BaglantiTipi & _
            ",is_Baglanti_RECID_DBCNO = " & is_Baglanti_RECID_DBCNO & _
            ",is_Baglanti_RECID_RECNO = " & is_Baglanti_RECID_RECNO & _
            " ,bTransfer = " & bTransfer & _
                        " WHERE is_RECno = " & is_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Deletes every local row carrying the current is_RECno. With is_RECno still 0 it targets rows
    ''' numbered 0, which Insert_Local does not produce because it turns 0 into a number of at least
    ''' 1.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdDel As New SqlCeCommand
        With cmdDel
            .Connection = dbConnCE
            .CommandText = "DELETE FROM ISEMIRLERI WHERE is_RECno = " & is_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row numbered is_RECno into the fields, passing each column through IfDBNull
    ''' with the field's default as the fallback. It returns False without querying when dbConnCE is
    ''' not open; otherwise it returns True once the query has run, whether or not a row matched,
    ''' and on no match every field keeps its previous value.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdSelect As New SqlCeCommand
        Dim MyReader As SqlCeDataReader
        Dim bResult As Boolean = False
        ' Exit Function here leaves the Boolean result at its default, False.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With cmdSelect
            .Connection = dbConnCE
            ' Only the first matching row is read, so if several local rows share a number the
            ' others are ignored.
            .CommandText = "SELECT * FROM ISEMIRLERI WHERE is_RECno = " & is_RECno
            MyReader = .ExecuteReader
            If MyReader.Read() Then
                is_RECno = CLng(IfDBNull(MyReader.Item("is_RECno"), 0))
                is_RECid_DBCno = CInt(IfDBNull(MyReader.Item("is_RECid_DBCno"), 0))
                is_RECid_RECno = CLng(IfDBNull(MyReader.Item("is_RECid_RECno"), 0))
                is_SpecRecNo = CLng(IfDBNull(MyReader.Item("is_SpecRecNo"), 0))
                is_iptal = CLng(IfDBNull(MyReader.Item("is_iptal"), 0))
                is_fileid = CInt(IfDBNull(MyReader.Item("is_fileid"), 0))
                is_hidden = CLng(IfDBNull(MyReader.Item("is_hidden"), 0))
                is_kilitli = CLng(IfDBNull(MyReader.Item("is_kilitli"), 0))
                is_degisti = CLng(IfDBNull(MyReader.Item("is_degisti"), 0))
                is_checksum = CLng(IfDBNull(MyReader.Item("is_checksum"), 0))
                is_create_user = CInt(IfDBNull(MyReader.Item("is_create_user"), 0))
                is_create_date = CDate(IfDBNull(MyReader.Item("is_create_date"), DateSerial(1900, 1, 1)))
                is_lastup_user = CInt(IfDBNull(MyReader.Item("is_lastup_user"), 0))
                is_lastup_date = CDate(IfDBNull(MyReader.Item("is_lastup_date"), DateSerial(1900, 1, 1)))
                is_special1 = CStr(IfDBNull(MyReader.Item("is_special1"), ""))
                is_special2 = CStr(IfDBNull(MyReader.Item("is_special2"), ""))
                is_special3 = CStr(IfDBNull(MyReader.Item("is_special3"), ""))
                is_firmano = CLng(IfDBNull(MyReader.Item("is_firmano"), 0))
                is_subeno = CLng(IfDBNull(MyReader.Item("is_subeno"), 0))
                is_Kod = CStr(IfDBNull(MyReader.Item("is_Kod"), ""))
                is_Ismi = CStr(IfDBNull(MyReader.Item("is_Ismi"), ""))
                is_Fason_Fl = CLng(IfDBNull(MyReader.Item("is_Fason_Fl"), 0))
                is_IsemriTipi = CByte(IfDBNull(MyReader.Item("is_IsemriTipi"), 0))
                is_BaslangicTarihi = CDate(IfDBNull(MyReader.Item("is_BaslangicTarihi"), DateSerial(1900, 1, 1)))
                is_KapanisTarihi = CDate(IfDBNull(MyReader.Item("is_KapanisTarihi"), DateSerial(1900, 1, 1)))
                is_StokBirikMuhKod = CStr(IfDBNull(MyReader.Item("is_StokBirikMuhKod"), ""))
                is_HizmetBirikMuhKod = CStr(IfDBNull(MyReader.Item("is_HizmetBirikMuhKod"), ""))
                is_StokYansitMuhKod = CStr(IfDBNull(MyReader.Item("is_StokYansitMuhKod"), ""))
                is_HizmetYansitMuhKo = CStr(IfDBNull(MyReader.Item("is_HizmetYansitMuhKo"), ""))
                is_yarimamul_birikim_muhkodu = CStr(IfDBNull(MyReader.Item("is_yarimamul_birikim_muhkodu"), ""))
                is_yarimamul_yansitma_muhkodu = CStr(IfDBNull(MyReader.Item("is_yarimamul_yansitma_muhkodu"), ""))
                is_GenMalYanMuhKod_1 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_1"), ""))
                is_GenMalYanMuhKod_2 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_2"), ""))
                is_GenMalYanMuhKod_3 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_3"), ""))
                is_GenMalYanMuhKod_4 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_4"), ""))
                is_GenMalYanMuhKod_5 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_5"), ""))
                is_MakineMalYanMuhKo = CStr(IfDBNull(MyReader.Item("is_MakineMalYanMuhKo"), ""))
                is_ElemanMalYanMuhKo = CStr(IfDBNull(MyReader.Item("is_ElemanMalYanMuhKo"), ""))
                is_YariMamulMuhKod = CStr(IfDBNull(MyReader.Item("is_YariMamulMuhKod"), ""))
                is_SiparisNo_Seri = CStr(IfDBNull(MyReader.Item("is_SiparisNo_Seri"), ""))
                is_SiparisNo_Sira = CLng(IfDBNull(MyReader.Item("is_SiparisNo_Sira"), 0))
                is_SipSatirno = CLng(IfDBNull(MyReader.Item("is_SipSatirno"), 0))
                is_SipSafha = CStr(IfDBNull(MyReader.Item("is_SipSafha"), ""))
                is_SipBatchId = CInt(IfDBNull(MyReader.Item("is_SipBatchId"), 0))
                is_EmriDurumu = CByte(IfDBNull(MyReader.Item("is_EmriDurumu"), 0))
                is_Emri_AktiflesmeTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_AktiflesmeTarihi"), DateSerial(1900, 1, 1)))
                is_Emri_PlanBaslamaTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_PlanBaslamaTarihi"), DateSerial(1900, 1, 1)))
                is_Emri_PlanBitisTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_PlanBitisTarihi"), DateSerial(1900, 1, 1)))
                is_GenUrtMalYanMuhKod_1 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_1"), ""))
                is_GenUrtMalYanMuhKod_2 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_2"), ""))
                is_GenUrtMalYanMuhKod_3 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_3"), ""))
                is_GenUrtMalYanMuhKod_4 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_4"), ""))
                is_GenUrtMalYanMuhKod_5 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_5"), ""))
                is_Muhgrup_kodu = CStr(IfDBNull(MyReader.Item("is_Muhgrup_kodu"), ""))
                is_BagliOlduguIsemri = CStr(IfDBNull(MyReader.Item("is_BagliOlduguIsemri"), ""))
                is_BaglantiTipi = CByte(IfDBNull(MyReader.Item("is_BaglantiTipi"), 0))
                is_Baglanti_RECID_DBCNO = CInt(IfDBNull(MyReader.Item("is_Baglanti_RECID_DBCNO"), 0))
                is_Baglanti_RECID_RECNO = CLng(IfDBNull(MyReader.Item("is_Baglanti_RECID_RECNO"), 0))

                ' bTransfer is converted without the IfDBNull fallback used for the other columns,
                ' so the row must hold a value there; Insert_Local and Update_Local always write
                ' one.
                bTransfer = CLng(MyReader.Item("bTransfer"))
            End If
            MyReader.Close() : MyReader.Dispose()
            .Dispose()
            bResult = True
        End With
        Return bResult
    End Function

    ''' <summary>
    ''' Reads the server row numbered is_RECno into the fields over dbConn, opening the connection
    ''' first if needed and closing it afterwards only when it was opened here. It returns False
    ''' after a message box when StartDBConn fails, and True once the query has run even if no row
    ''' matched, in which case the fields stay as they were. bTransfer is not in the server query
    ''' and keeps its current value.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdSelect As New SqlCommand
        Dim MyReader As SqlDataReader
        Dim bResult As Boolean = False
        Dim bServerConnected As Boolean
        ' bServerConnected records whether the caller already had the connection open; the close
        ' at the end depends on it, so a caller's open connection is left as it was found.
        If dbConn.State <> ConnectionState.Open Then
            bServerConnected = False 'Sunucu bağlantısı açık değil. İşlem sonunda kapatılacak

            ' A False result from StartDBConn is treated as a failed connection, and the method
            ' returns False without running any query.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bServerConnected = True 'Sunucu bağlantısı açık. İşlem sonunda kapatılmayacak
        End If

        With cmdSelect
            .Connection = dbConn
            .CommandText = "SELECT is_RECno, is_RECid_DBCno,is_RECid_RECno,is_SpecRecNo,is_iptal,is_fileid,is_hidden,is_kilitli, " & _
              "is_degisti,is_checksum,is_create_user,is_create_date,is_lastup_user,is_lastup_date,is_special1, " & _
              "is_special2,is_special3,is_firmano,is_subeno,is_Kod,is_Ismi,is_Fason_Fl, " & _
              "is_IsemriTipi,is_BaslangicTarihi,is_KapanisTarihi,is_StokBirikMuhKod,is_HizmetBirikMuhKod,is_StokYansitMuhKod,is_HizmetYansitMuhKo, " & _
              "is_yarimamul_birikim_muhkodu,is_yarimamul_yansitma_muhkodu,is_GenMalYanMuhKod_1,is_GenMalYanMuhKod_2,is_GenMalYanMuhKod_3,is_GenMalYanMuhKod_4,is_GenMalYanMuhKod_5, " & _
              "is_MakineMalYanMuhKo,is_ElemanMalYanMuhKo,is_YariMamulMuhKod,is_SiparisNo_Seri,is_SiparisNo_Sira,is_SipSatirno,is_SipSafha, " & _
              "is_SipBatchId,is_EmriDurumu,is_Emri_AktiflesmeTarihi,is_Emri_PlanBaslamaTarihi,is_Emri_PlanBitisTarihi,is_GenUrtMalYanMuhKod_1,is_GenUrtMalYanMuhKod_2, " & _
              "is_GenUrtMalYanMuhKod_3,is_GenUrtMalYanMuhKod_4,is_GenUrtMalYanMuhKod_5,is_Muhgrup_kodu,is_BagliOlduguIsemri,is_BaglantiTipi,is_Baglanti_RECID_DBCNO, " & _
              "is_Baglanti_RECID_RECNO FROM ISEMIRLERI WHERE is_RECno = " & is_RECno
            MyReader = .ExecuteReader
            ' Only the first row returned is read; the server query selects by is_RECno alone.
            If MyReader.Read() Then
                is_RECno = CLng(IfDBNull(MyReader.Item("is_RECno"), 0))
                is_RECid_DBCno = CInt(IfDBNull(MyReader.Item("is_RECid_DBCno"), 0))
                is_RECid_RECno = CLng(IfDBNull(MyReader.Item("is_RECid_RECno"), 0))
                is_SpecRecNo = CLng(IfDBNull(MyReader.Item("is_SpecRecNo"), 0))
                is_iptal = CLng(IfDBNull(MyReader.Item("is_iptal"), 0))
                is_fileid = CInt(IfDBNull(MyReader.Item("is_fileid"), 0))
                is_hidden = CLng(IfDBNull(MyReader.Item("is_hidden"), 0))
                is_kilitli = CLng(IfDBNull(MyReader.Item("is_kilitli"), 0))
                is_degisti = CLng(IfDBNull(MyReader.Item("is_degisti"), 0))
                is_checksum = CLng(IfDBNull(MyReader.Item("is_checksum"), 0))
                is_create_user = CInt(IfDBNull(MyReader.Item("is_create_user"), 0))
                is_create_date = CDate(IfDBNull(MyReader.Item("is_create_date"), DateSerial(1900, 1, 1)))
                is_lastup_user = CInt(IfDBNull(MyReader.Item("is_lastup_user"), 0))
                is_lastup_date = CDate(IfDBNull(MyReader.Item("is_lastup_date"), DateSerial(1900, 1, 1)))
                is_special1 = CStr(IfDBNull(MyReader.Item("is_special1"), ""))
                is_special2 = CStr(IfDBNull(MyReader.Item("is_special2"), ""))
                is_special3 = CStr(IfDBNull(MyReader.Item("is_special3"), ""))
                is_firmano = CLng(IfDBNull(MyReader.Item("is_firmano"), 0))
                is_subeno = CLng(IfDBNull(MyReader.Item("is_subeno"), 0))
                is_Kod = CStr(IfDBNull(MyReader.Item("is_Kod"), ""))
                is_Ismi = CStr(IfDBNull(MyReader.Item("is_Ismi"), ""))
                is_Fason_Fl = CLng(IfDBNull(MyReader.Item("is_Fason_Fl"), 0))
                is_IsemriTipi = CByte(IfDBNull(MyReader.Item("is_IsemriTipi"), 0))
                is_BaslangicTarihi = CDate(IfDBNull(MyReader.Item("is_BaslangicTarihi"), DateSerial(1900, 1, 1)))
                is_KapanisTarihi = CDate(IfDBNull(MyReader.Item("is_KapanisTarihi"), DateSerial(1900, 1, 1)))
                is_StokBirikMuhKod = CStr(IfDBNull(MyReader.Item("is_StokBirikMuhKod"), ""))
                is_HizmetBirikMuhKod = CStr(IfDBNull(MyReader.Item("is_HizmetBirikMuhKod"), ""))
                is_StokYansitMuhKod = CStr(IfDBNull(MyReader.Item("is_StokYansitMuhKod"), ""))
                is_HizmetYansitMuhKo = CStr(IfDBNull(MyReader.Item("is_HizmetYansitMuhKo"), ""))
                is_yarimamul_birikim_muhkodu = CStr(IfDBNull(MyReader.Item("is_yarimamul_birikim_muhkodu"), ""))
                is_yarimamul_yansitma_muhkodu = CStr(IfDBNull(MyReader.Item("is_yarimamul_yansitma_muhkodu"), ""))
                is_GenMalYanMuhKod_1 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_1"), ""))
                is_GenMalYanMuhKod_2 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_2"), ""))
                is_GenMalYanMuhKod_3 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_3"), ""))
                is_GenMalYanMuhKod_4 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_4"), ""))
                is_GenMalYanMuhKod_5 = CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_5"), ""))
                is_MakineMalYanMuhKo = CStr(IfDBNull(MyReader.Item("is_MakineMalYanMuhKo"), ""))
                is_ElemanMalYanMuhKo = CStr(IfDBNull(MyReader.Item("is_ElemanMalYanMuhKo"), ""))
                is_YariMamulMuhKod = CStr(IfDBNull(MyReader.Item("is_YariMamulMuhKod"), ""))
                is_SiparisNo_Seri = CStr(IfDBNull(MyReader.Item("is_SiparisNo_Seri"), ""))
                is_SiparisNo_Sira = CLng(IfDBNull(MyReader.Item("is_SiparisNo_Sira"), 0))
                is_SipSatirno = CLng(IfDBNull(MyReader.Item("is_SipSatirno"), 0))
                is_SipSafha = CStr(IfDBNull(MyReader.Item("is_SipSafha"), ""))
                is_SipBatchId = CInt(IfDBNull(MyReader.Item("is_SipBatchId"), 0))
                is_EmriDurumu = CByte(IfDBNull(MyReader.Item("is_EmriDurumu"), 0))
                is_Emri_AktiflesmeTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_AktiflesmeTarihi"), DateSerial(1900, 1, 1)))
                is_Emri_PlanBaslamaTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_PlanBaslamaTarihi"), DateSerial(1900, 1, 1)))
                is_Emri_PlanBitisTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_PlanBitisTarihi"), DateSerial(1900, 1, 1)))
                is_GenUrtMalYanMuhKod_1 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_1"), ""))
                is_GenUrtMalYanMuhKod_2 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_2"), ""))
                is_GenUrtMalYanMuhKod_3 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_3"), ""))
                is_GenUrtMalYanMuhKod_4 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_4"), ""))
                is_GenUrtMalYanMuhKod_5 = CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_5"), ""))
                is_Muhgrup_kodu = CStr(IfDBNull(MyReader.Item("is_Muhgrup_kodu"), ""))
                is_BagliOlduguIsemri = CStr(IfDBNull(MyReader.Item("is_BagliOlduguIsemri"), ""))
                is_BaglantiTipi = CByte(IfDBNull(MyReader.Item("is_BaglantiTipi"), 0))
                is_Baglanti_RECID_DBCNO = CInt(IfDBNull(MyReader.Item("is_Baglanti_RECID_DBCNO"), 0))
                is_Baglanti_RECID_RECNO = CLng(IfDBNull(MyReader.Item("is_Baglanti_RECID_RECNO"), 0))
            End If
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled, so the reader is closed before the connection is stopped or used
            ' by another command.
            MyReader.Close()
            bResult = True
        End With

        If bServerConnected = False Then
            StopDBConn() 'Eğer sunucu bağlantısı bu fonksiyon içinde açıldıysa kapat
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Sends the current fields to the server inside the caller's transaction. With is_RECno 0 it
    ''' inserts a new row and takes the server-generated identity as is_RECno; otherwise it updates
    ''' the server row with that number. It returns True on success, and any runtime error jumps to
    ''' ErrHndl, which returns False after a message box. Committing or rolling back trans is left
    ''' to the caller.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo ErrHndl
        Dim bServerConnected As Boolean
        Dim bNewKayit As Boolean
        Dim cmdSQL_CE As New SqlCommand
        Dim drCE As SqlDataReader
        UploadToServer = False

        ' The local connection must be open even though this method only writes to the server; if
        ' it is not, a message is shown and the method returns False before touching the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bServerConnected = False 'Sunucu bağlantısı açık değil. İşlem sonunda kapatılacak

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bServerConnected = True 'Sunucu bağlantısı açık. İşlem sonunda kapatılmayacak
        End If

        ' Every statement below runs on dbConn inside trans, so the insert, the identity copy and
        ' the read-back all commit or roll back together with the caller's other work.
        cmdSQL_CE.Connection = dbConn
        cmdSQL_CE.Transaction = trans


        bNewKayit = True


        ' is_RECno alone decides the branch: 0 is taken as a row without a server number and is
        ' inserted, and any other value is treated as an existing server row and updated.
        If is_RECno = 0 Then
            bNewKayit = True
        Else
            bNewKayit = False
        End If

        If bNewKayit Then
            ' The INSERT leaves out is_RECno, whose server value is read back through @@IDENTITY
            ' below. It stamps both the create and the last-update user with glb_User_no and both
            ' dates with the server's GETDATE(), so on this path the field values of
            ' is_create_user, is_create_date, is_lastup_user and is_lastup_date are not sent.
            With cmdSQL_CE
            'Not updating timestamp field is_timestamp
            .CommandText = "INSERT INTO ISEMIRLERI (is_RECid_DBCno,is_RECid_RECno,is_SpecRecNo,is_iptal,is_fileid,is_hidden,is_kilitli, " & _
              "is_degisti,is_checksum,is_create_user,is_create_date,is_lastup_user,is_lastup_date,is_special1, " & _
              "is_special2,is_special3,is_firmano,is_subeno,is_Kod,is_Ismi,is_Fason_Fl, " & _
              "is_IsemriTipi,is_BaslangicTarihi,is_KapanisTarihi,is_StokBirikMuhKod,is_HizmetBirikMuhKod,is_StokYansitMuhKod,is_HizmetYansitMuhKo, " & _
              "is_yarimamul_birikim_muhkodu,is_yarimamul_yansitma_muhkodu,is_GenMalYanMuhKod_1,is_GenMalYanMuhKod_2,is_GenMalYanMuhKod_3,is_GenMalYanMuhKod_4,is_GenMalYanMuhKod_5, " & _
              "is_MakineMalYanMuhKo,is_ElemanMalYanMuhKo,is_YariMamulMuhKod,is_SiparisNo_Seri,is_SiparisNo_Sira,is_SipSatirno,is_SipSafha, " & _
              "is_SipBatchId,is_EmriDurumu,is_Emri_AktiflesmeTarihi,is_Emri_PlanBaslamaTarihi,is_Emri_PlanBitisTarihi,is_GenUrtMalYanMuhKod_1,is_GenUrtMalYanMuhKod_2, " & _
              "is_GenUrtMalYanMuhKod_3,is_GenUrtMalYanMuhKod_4,is_GenUrtMalYanMuhKod_5,is_Muhgrup_kodu,is_BagliOlduguIsemri,is_BaglantiTipi,is_Baglanti_RECID_DBCNO, " & _
              "is_Baglanti_RECID_RECNO) VALUES (" & _
            is_RECid_DBCno & "," & _
            is_RECid_RECno & "," & _
            is_SpecRecNo & "," & _
            is_iptal & "," & _
            is_fileid & "," & _
            is_hidden & "," & _
            is_kilitli & "," & _
            is_degisti & "," & _
            is_checksum & "," & _
            glb_User_no & ", GETDATE()," & _
            glb_User_no & ",GETDATE(),'" & _
            Replace(Trim(is_special1), "'", " ") & "','" & _
            Replace(Trim(is_special2), "'", " ") & "','" & _
            Replace(Trim(is_special3), "'", " ") & "'," & _
            is_firmano & "," & _
            is_subeno & ",'" & _
            Replace(Trim(is_Kod), "'", " ") & "','" & _
            Replace(Trim(is_Ismi), "'", " ") & "', " & _
            is_Fason_Fl & "," & _
            is_IsemriTipi & "," & _
            SQLDateTime(is_BaslangicTarihi) & "," & _
            SQLDateTime(is_KapanisTarihi) & ",'" & _
            Replace(Trim(is_StokBirikMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_HizmetBirikMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_StokYansitMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_HizmetYansitMuhKo), "'", " ") & "','" & _
            Replace(Trim(is_yarimamul_birikim_muhkodu), "'", " ") & "','" & _
            Replace(Trim(is_yarimamul_yansitma_muhkodu), "'", " ") & "', '" & _
            Replace(Trim(is_GenMalYanMuhKod_1), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_2), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_3), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_4), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_5), "'", " ") & "','" & _
            Replace(Trim(is_MakineMalYanMuhKo), "'", " ") & "','" & _
            Replace(Trim(is_ElemanMalYanMuhKo), "'", " ") & "','" & _
            Replace(Trim(is_YariMamulMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_SiparisNo_Seri), "'", " ") & "'," & _
            is_SiparisNo_Sira & ", " & _
            is_SipSatirno & ",'" & _
            Replace(Trim(is_SipSafha), "'", " ") & "'," & _
            is_SipBatchId & "," & _
            is_EmriDurumu & "," & _
            SQLDateTime(is_Emri_AktiflesmeTarihi) & "," & _
            SQLDateTime(is_Emri_PlanBaslamaTarihi) & "," & _
            SQLDateTime(is_Emri_PlanBitisTarihi) & ",'" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_1), "'", " ") & "','" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_2), "'", " ") & "', '" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_3), "'", " ") & "','" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_4), "'", " ") & "','" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_5), "'", " ") & "','" & _
            Replace(Trim(is_Muhgrup_kodu), "'", " ") & "','" & _
            Replace(Trim(is_BagliOlduguIsemri), "'", " ") & "'," & _
            is_BaglantiTipi & "," & _
            is_Baglanti_RECID_DBCNO & "," & _
            is_Baglanti_RECID_RECNO & " )"
                .ExecuteNonQuery()
                ' @@IDENTITY is the last identity value generated on this connection, so this
                ' UPDATE finds the row just inserted and copies its number into is_RECid_RECno;
                ' for example a new row numbered 4051 gets 4051 in is_RECid_RECno too.
                .CommandText = "UPDATE ISEMIRLERI SET is_RECid_RECno=is_RECno WHERE is_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' The same identity is read back into is_RECno so the object now refers to the
                ' server row and a later call takes the update branch; it must run on this
                ' connection because @@IDENTITY is tracked per connection.
                .CommandText = "select @@IDENTITY as RECid"
                drCE = .ExecuteReader
                ' If Read finds no row, is_RECno keeps its value of 0.
                If drCE.Read() Then is_RECno = CLng(drCE.Item("RECid"))
                ' drCE is closed so the connection has no open reader when it is stopped or used
                ' by the caller's next command.
                drCE.Close()
            End With
        Else
            ' The UPDATE leaves is_create_date untouched and sets is_lastup_date to the server's
            ' GETDATE(), but takes is_create_user and is_lastup_user from the fields rather than
            ' from glb_User_no as the insert does. It matches on is_RECno; if no server row has
            ' that number nothing changes and the method still returns True.
            With cmdSQL_CE
                'Not updating timestamp field is_timestamp
                .CommandText = "UPDATE ISEMIRLERI SET is_RECid_DBCno = " & is_RECid_DBCno & _
                ",is_RECid_RECno = " & is_RECid_RECno & _
                ",is_SpecRecNo = " & is_SpecRecNo & _
                ",is_iptal = " & is_iptal & _
                ",is_fileid = " & is_fileid & _
                ",is_hidden = " & is_hidden & _
                ",is_kilitli = " & is_kilitli & _
                ",is_degisti = " & is_degisti & _
                ",is_checksum = " & is_checksum & _
                ",is_create_user = " & is_create_user & _
                ",is_lastup_user = " & is_lastup_user & _
                ",is_lastup_date = GETDATE(),is_special1 = '" & Replace(Trim(is_special1), "'", " ") & _
                "',is_special2 = '" & Replace(Trim(is_special2), "'", " ") & _
                "',is_special3 = '" & Replace(Trim(is_special3), "'", " ") & _
                "',is_firmano = " & is_firmano & _
                ",is_subeno = " & is_subeno & _
                ",is_Kod = '" & Replace(Trim(is_Kod), "'", " ") & _
                "',is_Ismi = '" & Replace(Trim(is_Ismi), "'", " ") & _
                "',is_Fason_Fl = " & is_Fason_Fl & _
                ",is_IsemriTipi = " & is_IsemriTipi & _
                ",is_BaslangicTarihi = " & SQLDateTime(is_BaslangicTarihi) & _
                ",is_KapanisTarihi = " & SQLDateTime(is_KapanisTarihi) & _
                ",is_StokBirikMuhKod = '" & Replace(Trim(is_StokBirikMuhKod), "'", " ") & _
                "',is_HizmetBirikMuhKod = '" & Replace(Trim(is_HizmetBirikMuhKod), "'", " ") & _
                "',is_StokYansitMuhKod = '" & Replace(Trim(is_StokYansitMuhKod), "'", " ") & _
                "',is_HizmetYansitMuhKo = '" & Replace(Trim(is_HizmetYansitMuhKo), "'", " ") & _
                "',is_yarimamul_birikim_muhkodu = '" & Replace(Trim(is_yarimamul_birikim_muhkodu), "'", " ") & _
                "',is_yarimamul_yansitma_muhkodu = '" & Replace(Trim(is_yarimamul_yansitma_muhkodu), "'", " ") & _
                "',is_GenMalYanMuhKod_1 = '" & Replace(Trim(is_GenMalYanMuhKod_1), "'", " ") & _
                "',is_GenMalYanMuhKod_2 = '" & Replace(Trim(is_GenMalYanMuhKod_2), "'", " ") & _
                "',is_GenMalYanMuhKod_3 = '" & Replace(Trim(is_GenMalYanMuhKod_3), "'", " ") & _
                "',is_GenMalYanMuhKod_4 = '" & Replace(Trim(is_GenMalYanMuhKod_4), "'", " ") & _
                "',is_GenMalYanMuhKod_5 = '" & Replace(Trim(is_GenMalYanMuhKod_5), "'", " ") & _
                "',is_MakineMalYanMuhKo = '" & Replace(Trim(is_MakineMalYanMuhKo), "'", " ") & _
                "',is_ElemanMalYanMuhKo = '" & Replace(Trim(is_ElemanMalYanMuhKo), "'", " ") & _
                "',is_YariMamulMuhKod = '" & Replace(Trim(is_YariMamulMuhKod), "'", " ") & _
                "',is_SiparisNo_Seri = '" & Replace(Trim(is_SiparisNo_Seri), "'", " ") & _
                "',is_SiparisNo_Sira = " & is_SiparisNo_Sira & _
                ",is_SipSatirno = " & is_SipSatirno & _
                ",is_SipSafha = '" & Replace(Trim(is_SipSafha), "'", " ") & _
                "',is_SipBatchId = " & is_SipBatchId & _
                ",is_EmriDurumu = " & is_EmriDurumu & _
                ",is_Emri_AktiflesmeTarihi = " & SQLDateTime(is_Emri_AktiflesmeTarihi) & _
                ",is_Emri_PlanBaslamaTarihi = " & SQLDateTime(is_Emri_PlanBaslamaTarihi) & _
                ",is_Emri_PlanBitisTarihi = " & SQLDateTime(is_Emri_PlanBitisTarihi) & _
                ",is_GenUrtMalYanMuhKod_1 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_1), "'", " ") & _
                "',is_GenUrtMalYanMuhKod_2 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_2), "'", " ") & _
                "',is_GenUrtMalYanMuhKod_3 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_3), "'", " ") & _
                "',is_GenUrtMalYanMuhKod_4 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_4), "'", " ") & _
                "',is_GenUrtMalYanMuhKod_5 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_5), "'", " ") & _
                "',is_Muhgrup_kodu = '" & Replace(Trim(is_Muhgrup_kodu), "'", " ") & _
                "',is_BagliOlduguIsemri = '" & Replace(Trim(is_BagliOlduguIsemri), "'", " ") & _
                "',is_BaglantiTipi = " & is_BaglantiTipi & _
                ",is_Baglanti_RECID_DBCNO = " & is_Baglanti_RECID_DBCNO & _
                ",is_Baglanti_RECID_RECNO = " & is_Baglanti_RECID_RECNO & _
                " WHERE is_RECno = " & is_RECno
                .ExecuteNonQuery()
            End With
        End If

        ' The connection is closed only when this call opened it, following the same rule as
        ' Select_Online.
        If bServerConnected = False Then
            StopDBConn() 'Eğer sunucu bağlantısı bu fonksiyon içinde açıldıysa kapat
        End If

        ' Exit Function keeps the success path from falling through into ErrHndl.
        UploadToServer = True
        Exit Function
' The error path also closes a connection that this call opened.
ErrHndl:
        UploadToServer = False
        If bServerConnected = False Then
            StopDBConn() 'Eğer sunucu bağlantısı bu fonksiyon içinde açıldıysa kapat
        End If
        ' Err still holds the number and description of the error that caused the jump; the
        ' message is shown after the connection cleanup.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Copies server rows into the local table one at a time through the fields. bOnlyModified
    ''' False is a full copy: with bKaldigiYerdenDevanEt False the local table is emptied first, and
    ''' with it True only server rows numbered above the local maximum are fetched. bOnlyModified
    ''' True fetches rows whose last update is at or after the newest local is_lastup_date. Progress
    ''' goes to glb_ProsesMaxRecord and glb_ProsesActiveRecord, and glb_ProsesCanceled stops the
    ''' loop.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        Dim MyReader As SqlClient.SqlDataReader
        Dim cmdSelect_SQL As New SqlCommand
        Dim cmdCE As New SqlCeCommand
        Dim cmdSelect_CE As New SqlCeCommand
        Dim MyReader_CE As SqlCeDataReader
        Dim bServerConnected As Boolean
        Dim bYeniKayit As Boolean

        ' The result stays False until the row loop has finished; a failed StartDBConn returns
        ' that value unchanged.
        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bServerConnected = False 'Sunucu bağlantısı açık değil. İşlem sonunda kapatılacak
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bServerConnected = True 'Sunucu bağlantısı açık. İşlem sonunda kapatılmayacak
        End If

        If bOnlyModified = False Then
            With cmdCE
                .Connection = dbConnCE
                'Eğer full update yapılıyorsa önce local tablodaki kayıtları sil
                If bKaldigiYerdenDevanEt = False Then
                    ' Emptying the table first is what lets the loop below insert without looking
                    ' rows up, but only while sFilter is still empty; a filter set by the caller
                    ' sends every row through the existence check instead.
                    .CommandText = "DELETE FROM ISEMIRLERI"
                    .ExecuteNonQuery()
                Else
                    ' Resume mode: the highest local number bounds the server query. Example: a
                    ' local MAX of 120 appends "AND is_RECno > 120", so only rows from 121 up are
                    ' read; an empty local table gives NULL, IfDBNull turns it into 0 and every
                    ' positive number comes back. The appended text has no leading space, which
                    ' works because each query ends with "WHERE 1=1 " before sFilter.
                    .CommandText = "SELECT MAX(is_RECno) as MAX_RECno FROM ISEMIRLERI WHERE 1=1 "
                    MyReader_CE = .ExecuteReader
                    If MyReader_CE.Read() Then
                        'Eğer server daki gerçek kayıtların daha önce local tabloya aktarılan degerden büyük olanlarını almak istiyorsak...
                        sFilter = sFilter & "AND is_RECno > " & IfDBNull(MyReader_CE.Item("MAX_RECno"), 0)
                    End If
                    MyReader_CE.Close() : MyReader_CE.Dispose()
                End If
                .Dispose()
            End With
        Else
            'Sadece güncellenen kayıtları getireceksek...
            'Son kayıt update tarihini bul
            With cmdSelect_CE
                .Connection = dbConnCE
                ' Incremental mode: the local MAX(is_lastup_date), limited by anything already in
                ' sFilter, becomes a lower bound. The comparison is >=, so rows stamped at exactly
                ' that moment are fetched again and go through Update_Local rather than being
                ' skipped. An empty local table gives NULL, no condition is added and every server
                ' row is fetched.
                .CommandText = "SELECT MAX(is_lastup_date) as MAX_EditDate FROM ISEMIRLERI WHERE 1=1 " & sFilter
                MyReader_CE = .ExecuteReader
                If MyReader_CE.Read() Then
                    If Not IsDBNull(MyReader_CE.Item("MAX_EditDate")) Then
                        'Eğer server daki gerçek kayıtların daha önce local tabloya aktarılan degerden büyük olanlarını almak istiyorsak...
                        sFilter = sFilter & " AND is_lastup_date>=" & SQLDateTime(CDate(MyReader_CE.Item("MAX_EditDate"))) & " "
                    End If
                End If
                MyReader_CE.Close() : MyReader_CE.Dispose()
                .Dispose()
            End With
        End If

        'Önce kayıt sayısını bul
        With cmdSelect_SQL
            .Connection = dbConn
            ' The count uses the same sFilter as the row query, so glb_ProsesMaxRecord matches the
            ' number of rows the loop is expected to read; both progress counters are reset before
            ' counting.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM ISEMIRLERI WHERE 1=1 " & sFilter
            MyReader = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If MyReader.Read() Then
                glb_ProsesMaxRecord = CInt(IfDBNull(MyReader.Item("ToplamKayit"), 0))
            End If
            ' The count reader has to be closed before the same command and connection run the row
            ' query below.
            MyReader.Close()
        End With

        With cmdSelect_SQL
            ' WITH (NOLOCK) reads without waiting on server locks, so rows that are being changed
            ' on the server can be read before those changes are committed.
            .CommandText = "SELECT is_RECno, is_RECid_DBCno,is_RECid_RECno,is_SpecRecNo,is_iptal,is_fileid,is_hidden,is_kilitli, " & _
              "is_degisti,is_checksum,is_create_user,is_create_date,is_lastup_user,is_lastup_date,is_special1, " & _
              "is_special2,is_special3,is_firmano,is_subeno,is_Kod,is_Ismi,is_Fason_Fl, " & _
              "is_IsemriTipi,is_BaslangicTarihi,is_KapanisTarihi,is_StokBirikMuhKod,is_HizmetBirikMuhKod,is_StokYansitMuhKod,is_HizmetYansitMuhKo, " & _
              "is_yarimamul_birikim_muhkodu,is_yarimamul_yansitma_muhkodu,is_GenMalYanMuhKod_1,is_GenMalYanMuhKod_2,is_GenMalYanMuhKod_3,is_GenMalYanMuhKod_4,is_GenMalYanMuhKod_5, " & _
              "is_MakineMalYanMuhKo,is_ElemanMalYanMuhKo,is_YariMamulMuhKod,is_SiparisNo_Seri,is_SiparisNo_Sira,is_SipSatirno,is_SipSafha, " & _
              "is_SipBatchId,is_EmriDurumu,is_Emri_AktiflesmeTarihi,is_Emri_PlanBaslamaTarihi,is_Emri_PlanBitisTarihi,is_GenUrtMalYanMuhKod_1,is_GenUrtMalYanMuhKod_2, " & _
              "is_GenUrtMalYanMuhKod_3,is_GenUrtMalYanMuhKod_4,is_GenUrtMalYanMuhKod_5,is_Muhgrup_kodu,is_BagliOlduguIsemri,is_BaglantiTipi,is_Baglanti_RECID_DBCNO, " & _
              "is_Baglanti_RECID_RECNO " & _
              "FROM ISEMIRLERI WITH (NOLOCK) WHERE 1=1 " & sFilter
            ' Incremental mode orders by update time and then by number, and full mode by number
            ' alone, so an interrupted full copy leaves the local MAX(is_RECno) at the last row
            ' written, which is where resume mode picks up.
            If bOnlyModified Then
                .CommandText &= "  ORDER BY is_lastup_date,is_RECno "
            Else
                .CommandText &= " ORDER BY is_RECno "
            End If
            MyReader = .ExecuteReader
            ' Each row overwrites every field except bTransfer and sFilter before it is written
            ' locally, so after the loop the object holds the last row read.
            Do While MyReader.Read()
                glb_ProsesActiveRecord += 1
                is_RECno = CLng(IfDBNull(MyReader.Item("is_RECno"), 0))
                is_RECid_DBCno = CInt(IfDBNull(MyReader.Item("is_RECid_DBCno"), 0))
                is_RECid_RECno = CLng(IfDBNull(MyReader.Item("is_RECid_RECno"), 0))
                is_SpecRecNo = CLng(IfDBNull(MyReader.Item("is_SpecRecNo"), 0))
                is_iptal = CLng(IfDBNull(MyReader.Item("is_iptal"), 0))
                is_fileid = CInt(IfDBNull(MyReader.Item("is_fileid"), 0))
                is_hidden = CLng(IfDBNull(MyReader.Item("is_hidden"), 0))
                is_kilitli = CLng(IfDBNull(MyReader.Item("is_kilitli"), 0))
                is_degisti = CLng(IfDBNull(MyReader.Item("is_degisti"), 0))
                is_checksum = CLng(IfDBNull(MyReader.Item("is_checksum"), 0))
                is_create_user = CInt(IfDBNull(MyReader.Item("is_create_user"), 0))
                is_create_date = CDate(IfDBNull(MyReader.Item("is_create_date"), DateSerial(1900, 1, 1)))
                is_lastup_user = CInt(IfDBNull(MyReader.Item("is_lastup_user"), 0))
                is_lastup_date = CDate(IfDBNull(MyReader.Item("is_lastup_date"), DateSerial(1900, 1, 1)))
                ' String columns already have single quotes turned into spaces here; Insert_Local
                ' and Update_Local trim and replace again, so rows written this way carry no
                ' quotes.
                is_special1 = Replace(CStr(IfDBNull(MyReader.Item("is_special1"), "")), "'", " ")
                is_special2 = Replace(CStr(IfDBNull(MyReader.Item("is_special2"), "")), "'", " ")
                is_special3 = Replace(CStr(IfDBNull(MyReader.Item("is_special3"), "")), "'", " ")
                is_firmano = CLng(IfDBNull(MyReader.Item("is_firmano"), 0))
                is_subeno = CLng(IfDBNull(MyReader.Item("is_subeno"), 0))
                is_Kod = Replace(CStr(IfDBNull(MyReader.Item("is_Kod"), "")), "'", " ")
                is_Ismi = Replace(CStr(IfDBNull(MyReader.Item("is_Ismi"), "")), "'", " ")
                is_Fason_Fl = CLng(IfDBNull(MyReader.Item("is_Fason_Fl"), 0))
                is_IsemriTipi = CByte(IfDBNull(MyReader.Item("is_IsemriTipi"), 0))
                is_BaslangicTarihi = CDate(IfDBNull(MyReader.Item("is_BaslangicTarihi"), DateSerial(1900, 1, 1)))
                is_KapanisTarihi = CDate(IfDBNull(MyReader.Item("is_KapanisTarihi"), DateSerial(1900, 1, 1)))
                is_StokBirikMuhKod = Replace(CStr(IfDBNull(MyReader.Item("is_StokBirikMuhKod"), "")), "'", " ")
                is_HizmetBirikMuhKod = Replace(CStr(IfDBNull(MyReader.Item("is_HizmetBirikMuhKod"), "")), "'", " ")
                is_StokYansitMuhKod = Replace(CStr(IfDBNull(MyReader.Item("is_StokYansitMuhKod"), "")), "'", " ")
                is_HizmetYansitMuhKo = Replace(CStr(IfDBNull(MyReader.Item("is_HizmetYansitMuhKo"), "")), "'", " ")
                is_yarimamul_birikim_muhkodu = Replace(CStr(IfDBNull(MyReader.Item("is_yarimamul_birikim_muhkodu"), "")), "'", " ")
                is_yarimamul_yansitma_muhkodu = Replace(CStr(IfDBNull(MyReader.Item("is_yarimamul_yansitma_muhkodu"), "")), "'", " ")
                is_GenMalYanMuhKod_1 = Replace(CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_1"), "")), "'", " ")
                is_GenMalYanMuhKod_2 = Replace(CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_2"), "")), "'", " ")
                is_GenMalYanMuhKod_3 = Replace(CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_3"), "")), "'", " ")
                is_GenMalYanMuhKod_4 = Replace(CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_4"), "")), "'", " ")
                is_GenMalYanMuhKod_5 = Replace(CStr(IfDBNull(MyReader.Item("is_GenMalYanMuhKod_5"), "")), "'", " ")
                is_MakineMalYanMuhKo = Replace(CStr(IfDBNull(MyReader.Item("is_MakineMalYanMuhKo"), "")), "'", " ")
                is_ElemanMalYanMuhKo = Replace(CStr(IfDBNull(MyReader.Item("is_ElemanMalYanMuhKo"), "")), "'", " ")
                is_YariMamulMuhKod = Replace(CStr(IfDBNull(MyReader.Item("is_YariMamulMuhKod"), "")), "'", " ")
                is_SiparisNo_Seri = Replace(CStr(IfDBNull(MyReader.Item("is_SiparisNo_Seri"), "")), "'", " ")
                is_SiparisNo_Sira = CLng(IfDBNull(MyReader.Item("is_SiparisNo_Sira"), 0))
                is_SipSatirno = CLng(IfDBNull(MyReader.Item("is_SipSatirno"), 0))
                is_SipSafha = Replace(CStr(IfDBNull(MyReader.Item("is_SipSafha"), "")), "'", " ")
                is_SipBatchId = CInt(IfDBNull(MyReader.Item("is_SipBatchId"), 0))
                is_EmriDurumu = CByte(IfDBNull(MyReader.Item("is_EmriDurumu"), 0))
                is_Emri_AktiflesmeTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_AktiflesmeTarihi"), DateSerial(1900, 1, 1)))
                is_Emri_PlanBaslamaTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_PlanBaslamaTarihi"), DateSerial(1900, 1, 1)))
                is_Emri_PlanBitisTarihi = CDate(IfDBNull(MyReader.Item("is_Emri_PlanBitisTarihi"), DateSerial(1900, 1, 1)))
                is_GenUrtMalYanMuhKod_1 = Replace(CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_1"), "")), "'", " ")
                is_GenUrtMalYanMuhKod_2 = Replace(CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_2"), "")), "'", " ")
                is_GenUrtMalYanMuhKod_3 = Replace(CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_3"), "")), "'", " ")
                is_GenUrtMalYanMuhKod_4 = Replace(CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_4"), "")), "'", " ")
                is_GenUrtMalYanMuhKod_5 = Replace(CStr(IfDBNull(MyReader.Item("is_GenUrtMalYanMuhKod_5"), "")), "'", " ")
                is_Muhgrup_kodu = Replace(CStr(IfDBNull(MyReader.Item("is_Muhgrup_kodu"), "")), "'", " ")
                is_BagliOlduguIsemri = Replace(CStr(IfDBNull(MyReader.Item("is_BagliOlduguIsemri"), "")), "'", " ")
                is_BaglantiTipi = CByte(IfDBNull(MyReader.Item("is_BaglantiTipi"), 0))
                is_Baglanti_RECID_DBCNO = CInt(IfDBNull(MyReader.Item("is_Baglanti_RECID_DBCNO"), 0))
                is_Baglanti_RECID_RECNO = CLng(IfDBNull(MyReader.Item("is_Baglanti_RECID_RECNO"), 0))

                ' An empty sFilter is taken to mean the table was just emptied, so each row goes
                ' straight to Insert_Local; because the server supplies a nonzero is_RECno,
                ' Insert_Local keeps that number instead of allocating one.
                If sFilter = "" Then
                    'Filtre yoksa local tablo boşaltıldı, doğrudan ekle
                    '** Insert
                    Insert_Local()
                Else
                    'Kayıt yoksa ekle, kayıt varsa güncelle
                    bYeniKayit = True
                    ' A new command is created for every row because the previous one was
                    ' disposed; existence is checked by is_RECno alone, the same key Update_Local
                    ' matches on.
                    cmdSelect_CE = New SqlCeCommand
                    With cmdSelect_CE
                        .Connection = dbConnCE
                        .CommandText = "SELECT is_RECno FROM ISEMIRLERI WHERE is_RECno=" & is_RECno
                        MyReader_CE = .ExecuteReader
                        If MyReader_CE.Read() Then
                            bYeniKayit = False 'Kayıt varmış
                        End If
                        MyReader_CE.Close() : MyReader_CE.Dispose()
                        .Dispose()
                    End With
                    ' Rows already present go to Update_Local, which rewrites all columns,
                    ' including bTransfer with the object's current value.
                    If bYeniKayit Then
                        '** Insert
                        Insert_Local()
                    Else
                        '** Update
                        Update_Local()

                    End If
                End If

                ' DoEvents lets queued UI events run between rows; glb_ProsesCanceled is checked
                ' only after the current row has been written, so a stop keeps everything written
                ' so far.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do
            Loop
            MyReader.Close()
            ' Set even when the loop ended through glb_ProsesCanceled, so True does not mean that
            ' every matching server row was copied.
            Download_All_FromServer = True
        End With
        ' The server connection is closed only when this call opened it.
        If bServerConnected = False Then
            StopDBConn() 'Eğer sunucu bağlantısı bu fonksiyon içinde açıldıysa kapat
        End If
    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA.TABLES lists it, so on a database without the
    ''' table it does nothing; it also returns quietly when dbConnCE is not open. A new object
    ''' constructed afterwards without bNoControl recreates the table.
    ''' </summary>
    Public Sub DropTable()
        Dim cmdTMP_CE As New SqlCeCommand
        Dim MyReader_CE As SqlCeDataReader
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim bExists As Boolean

        bExists = False ' Tablo local DB'de yok.

        With cmdTMP_CE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ISEMIRLERI'"
            MyReader_CE = .ExecuteReader
            ' Any row returned means the table exists; the reader is closed before its command is
            ' disposed.
            If MyReader_CE.Read() Then bExists = True 'Eğer böyle bir tablo varsa
            MyReader_CE.Close() : MyReader_CE.Dispose()
            .Dispose()
        End With

        'Eğer sözkonusu isimde tablo local db'de varsa...
        If bExists Then
            ' A new command is needed because the lookup command was disposed above.
            cmdTMP_CE = New SqlCeCommand
            'Eğer tablo local db'de varsa sil
            With cmdTMP_CE
                .Connection = dbConnCE
                .CommandText = "DROP TABLE ISEMIRLERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Ensures the local table exists before the object is used: it looks the table up in
    ''' INFORMATION_SCHEMA.TABLES and calls CreateTable_Local when it is absent. bNoControl True
    ''' skips the check and touches no database. When the local connection is not open the
    ''' constructor also returns quietly, leaving the fields at their defaults and the table
    ''' unchecked.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then

        Else
            'Local tabloyu açmadan önce bağlantının açık olduğundan emin ol
            If dbConnCE.State <> ConnectionState.Open Then Exit Sub
            Dim cmdTMP_CE As New SqlCeCommand
            Dim MyReader_CE As SqlCeDataReader
            Dim bExists As Boolean

            bExists = False ' Tablo local DB'de yok.

            With cmdTMP_CE
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ISEMIRLERI'"
                MyReader_CE = .ExecuteReader
                ' Any row returned means the table already exists, so CreateTable_Local is skipped
                ' and the existing table is used as is.
                If MyReader_CE.Read() Then bExists = True 'Eğer böyle bir tablo varsa
                MyReader_CE.Close() : MyReader_CE.Dispose()
                .Dispose()
            End With

            'Eğer sözkonusu isimde tablo local db'de yoksa...
            If bExists = False Then
                'Tabloyu local db'de yarat
                CreateTable_Local()
            End If
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo ErrHndl
        Dim stQuery As String
        UploadToServerQuery = ""

        ' Example: is_RECno 0 yields the INSERT, the identity copy into is_RECid_RECno and SELECT
        ' @is_RECno=@@IDENTITY; is_RECno 35 yields the UPDATE ending in WHERE is_RECno = 35,
        ' followed by SELECT @is_RECno=35.
        If is_RECno = 0 Then
            'Not updating timestamp field is_timestamp
            stQuery = "INSERT INTO ISEMIRLERI (is_RECid_DBCno,is_RECid_RECno,is_SpecRecNo,is_iptal,is_fileid,is_hidden,is_kilitli, " & _
              "is_degisti,is_checksum,is_create_user,is_create_date,is_lastup_user,is_lastup_date,is_special1, " & _
              "is_special2,is_special3,is_firmano,is_subeno,is_Kod,is_Ismi,is_Fason_Fl, " & _
              "is_IsemriTipi,is_BaslangicTarihi,is_KapanisTarihi,is_StokBirikMuhKod,is_HizmetBirikMuhKod,is_StokYansitMuhKod,is_HizmetYansitMuhKo, " & _
              "is_yarimamul_birikim_muhkodu,is_yarimamul_yansitma_muhkodu,is_GenMalYanMuhKod_1,is_GenMalYanMuhKod_2,is_GenMalYanMuhKod_3,is_GenMalYanMuhKod_4,is_GenMalYanMuhKod_5, " & _
              "is_MakineMalYanMuhKo,is_ElemanMalYanMuhKo,is_YariMamulMuhKod,is_SiparisNo_Seri,is_SiparisNo_Sira,is_SipSatirno,is_SipSafha, " & _
              "is_SipBatchId,is_EmriDurumu,is_Emri_AktiflesmeTarihi,is_Emri_PlanBaslamaTarihi,is_Emri_PlanBitisTarihi,is_GenUrtMalYanMuhKod_1,is_GenUrtMalYanMuhKod_2, " & _
              "is_GenUrtMalYanMuhKod_3,is_GenUrtMalYanMuhKod_4,is_GenUrtMalYanMuhKod_5,is_Muhgrup_kodu,is_BagliOlduguIsemri,is_BaglantiTipi,is_Baglanti_RECID_DBCNO, " & _
              "is_Baglanti_RECID_RECNO) VALUES (" & _
            is_RECid_DBCno & "," & _
            is_RECid_RECno & "," & _
            is_SpecRecNo & "," & _
            is_iptal & "," & _
            is_fileid & "," & _
            is_hidden & "," & _
            is_kilitli & "," & _
            is_degisti & "," & _
            is_checksum & "," & _
            glb_User_no & ", GETDATE()," & _
            glb_User_no & ",GETDATE(),'" & _
            Replace(Trim(is_special1), "'", " ") & "','" & _
            Replace(Trim(is_special2), "'", " ") & "','" & _
            Replace(Trim(is_special3), "'", " ") & "'," & _
            is_firmano & "," & _
            is_subeno & ",'" & _
            Replace(Trim(is_Kod), "'", " ") & "','" & _
            Replace(Trim(is_Ismi), "'", " ") & "', " & _
            is_Fason_Fl & "," & _
            is_IsemriTipi & "," & _
            SQLDateTime(is_BaslangicTarihi) & "," & _
            SQLDateTime(is_KapanisTarihi) & ",'" & _
            Replace(Trim(is_StokBirikMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_HizmetBirikMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_StokYansitMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_HizmetYansitMuhKo), "'", " ") & "','" & _
            Replace(Trim(is_yarimamul_birikim_muhkodu), "'", " ") & "','" & _
            Replace(Trim(is_yarimamul_yansitma_muhkodu), "'", " ") & "', '" & _
            Replace(Trim(is_GenMalYanMuhKod_1), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_2), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_3), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_4), "'", " ") & "','" & _
            Replace(Trim(is_GenMalYanMuhKod_5), "'", " ") & "','" & _
            Replace(Trim(is_MakineMalYanMuhKo), "'", " ") & "','" & _
            Replace(Trim(is_ElemanMalYanMuhKo), "'", " ") & "','" & _
            Replace(Trim(is_YariMamulMuhKod), "'", " ") & "','" & _
            Replace(Trim(is_SiparisNo_Seri), "'", " ") & "'," & _
            is_SiparisNo_Sira & ", " & _
            is_SipSatirno & ",'" & _
            Replace(Trim(is_SipSafha), "'", " ") & "'," & _
            is_SipBatchId & "," & _
            is_EmriDurumu & "," & _
            SQLDateTime(is_Emri_AktiflesmeTarihi) & "," & _
            SQLDateTime(is_Emri_PlanBaslamaTarihi) & "," & _
            SQLDateTime(is_Emri_PlanBitisTarihi) & ",'" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_1), "'", " ") & "','" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_2), "'", " ") & "', '" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_3), "'", " ") & "','" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_4), "'", " ") & "','" & _
            Replace(Trim(is_GenUrtMalYanMuhKod_5), "'", " ") & "','" & _
            Replace(Trim(is_Muhgrup_kodu), "'", " ") & "','" & _
            Replace(Trim(is_BagliOlduguIsemri), "'", " ") & "'," & _
            is_BaglantiTipi & "," & _
            is_Baglanti_RECID_DBCNO & "," & _
            is_Baglanti_RECID_RECNO & " )" & vbNewLine

            ' This line and the next have to run in the same batch right after the INSERT, so that
            ' @@IDENTITY still refers to the row just inserted.
            stQuery = stQuery & "UPDATE ISEMIRLERI SET is_RECid_RECno=is_RECno WHERE is_RECno=@@IDENTITY" & vbNewLine
            stQuery = stQuery & "SELECT @is_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery = stQuery
        Else
            'Not updating timestamp field is_timestamp
            stQuery = "UPDATE ISEMIRLERI SET is_RECid_DBCno = " & is_RECid_DBCno & _
            ",is_RECid_RECno = " & is_RECid_RECno & _
            ",is_SpecRecNo = " & is_SpecRecNo & _
            ",is_iptal = " & is_iptal & _
            ",is_fileid = " & is_fileid & _
            ",is_hidden = " & is_hidden & _
            ",is_kilitli = " & is_kilitli & _
            ",is_degisti = " & is_degisti & _
            ",is_checksum = " & is_checksum & _
            ",is_create_user = " & is_create_user & _
            ",is_lastup_user = " & is_lastup_user & _
            ",is_lastup_date = GETDATE(),is_special1 = '" & Replace(Trim(is_special1), "'", " ") & _
            "',is_special2 = '" & Replace(Trim(is_special2), "'", " ") & _
            "',is_special3 = '" & Replace(Trim(is_special3), "'", " ") & _
            "',is_firmano = " & is_firmano & _
            ",is_subeno = " & is_subeno & _
            ",is_Kod = '" & Replace(Trim(is_Kod), "'", " ") & _
            "',is_Ismi = '" & Replace(Trim(is_Ismi), "'", " ") & _
            "',is_Fason_Fl = " & is_Fason_Fl & _
            ",is_IsemriTipi = " & is_IsemriTipi & _
            ",is_BaslangicTarihi = " & SQLDateTime(is_BaslangicTarihi) & _
            ",is_KapanisTarihi = " & SQLDateTime(is_KapanisTarihi) & _
            ",is_StokBirikMuhKod = '" & Replace(Trim(is_StokBirikMuhKod), "'", " ") & _
            "',is_HizmetBirikMuhKod = '" & Replace(Trim(is_HizmetBirikMuhKod), "'", " ") & _
            "',is_StokYansitMuhKod = '" & Replace(Trim(is_StokYansitMuhKod), "'", " ") & _
            "',is_HizmetYansitMuhKo = '" & Replace(Trim(is_HizmetYansitMuhKo), "'", " ") & _
            "',is_yarimamul_birikim_muhkodu = '" & Replace(Trim(is_yarimamul_birikim_muhkodu), "'", " ") & _
            "',is_yarimamul_yansitma_muhkodu = '" & Replace(Trim(is_yarimamul_yansitma_muhkodu), "'", " ") & _
            "',is_GenMalYanMuhKod_1 = '" & Replace(Trim(is_GenMalYanMuhKod_1), "'", " ") & _
            "',is_GenMalYanMuhKod_2 = '" & Replace(Trim(is_GenMalYanMuhKod_2), "'", " ") & _
            "',is_GenMalYanMuhKod_3 = '" & Replace(Trim(is_GenMalYanMuhKod_3), "'", " ") & _
            "',is_GenMalYanMuhKod_4 = '" & Replace(Trim(is_GenMalYanMuhKod_4), "'", " ") & _
            "',is_GenMalYanMuhKod_5 = '" & Replace(Trim(is_GenMalYanMuhKod_5), "'", " ") & _
            "',is_MakineMalYanMuhKo = '" & Replace(Trim(is_MakineMalYanMuhKo), "'", " ") & _
            "',is_ElemanMalYanMuhKo = '" & Replace(Trim(is_ElemanMalYanMuhKo), "'", " ") & _
            "',is_YariMamulMuhKod = '" & Replace(Trim(is_YariMamulMuhKod), "'", " ") & _
            "',is_SiparisNo_Seri = '" & Replace(Trim(is_SiparisNo_Seri), "'", " ") & _
            "',is_SiparisNo_Sira = " & is_SiparisNo_Sira & _
            ",is_SipSatirno = " & is_SipSatirno & _
            ",is_SipSafha = '" & Replace(Trim(is_SipSafha), "'", " ") & _
            "',is_SipBatchId = " & is_SipBatchId & _
            ",is_EmriDurumu = " & is_EmriDurumu & _
            ",is_Emri_AktiflesmeTarihi = " & SQLDateTime(is_Emri_AktiflesmeTarihi) & _
            ",is_Emri_PlanBaslamaTarihi = " & SQLDateTime(is_Emri_PlanBaslamaTarihi) & _
            ",is_Emri_PlanBitisTarihi = " & SQLDateTime(is_Emri_PlanBitisTarihi) & _
            ",is_GenUrtMalYanMuhKod_1 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_1), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_2 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_2), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_3 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_3), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_4 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_4), "'", " ") & _
            "',is_GenUrtMalYanMuhKod_5 = '" & Replace(Trim(is_GenUrtMalYanMuhKod_5), "'", " ") & _
            "',is_Muhgrup_kodu = '" & Replace(Trim(is_Muhgrup_kodu), "'", " ") & _
            "',is_BagliOlduguIsemri = '" & Replace(Trim(is_BagliOlduguIsemri), "'", " ") & _
            "',is_BaglantiTipi = " & is_BaglantiTipi & _
            ",is_Baglanti_RECID_DBCNO = " & is_Baglanti_RECID_DBCNO & _
            ",is_Baglanti_RECID_RECNO = " & is_Baglanti_RECID_RECNO & _
            " WHERE is_RECno = " & is_RECno
            ' Returning the known number through the same variable lets the caller read the row
            ' number the same way for both forms.
            stQuery = stQuery & vbNewLine & "SELECT @is_RECno=" & is_RECno & vbNewLine
            UploadToServerQuery = stQuery
        End If

        Exit Function
' On a runtime error the message is shown and the empty string set at the start is returned, so an
' empty result marks failure.
ErrHndl:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

End Class
