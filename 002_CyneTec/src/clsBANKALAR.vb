Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class clsBANKALAR
    Implements IDisposable

    ''' <summary>
    ''' ban_RECno is the row key in every single-row WHERE clause. Zero, which is what "= Nothing"
    ''' tests for a Long, marks a record that has no number yet, and Insert_Local, UploadToServer
    ''' and UploadToServerQuery all take their insert path on it.
    ''' </summary>
    Public ban_RECno As Long
    Public ban_RECid_DBCno As Integer
    ''' <summary>
    ''' After a server insert, UploadToServer and UploadToServerQuery copy the new ban_RECno into
    ''' this column on the server row, so the two columns hold the same number there.
    ''' </summary>
    Public ban_RECid_RECno As Long
    Public ban_SpecRECNo As Long
    Public ban_iptal As Long
    Public ban_fileid As Integer
    Public ban_hidden As Long
    Public ban_kilitli As Long
    Public ban_degisti As Long
    Public ban_CheckSum As Long
    Public ban_create_user As Integer
    ''' <summary>
    ''' The dates default to 1900-01-01 in the constructor and in every reader fallback. Only
    ''' Dispose leaves them at DateTime.MinValue instead.
    ''' </summary>
    Public ban_create_date As DateTime
    Public ban_lastup_user As Integer
    ''' <summary>
    ''' Download_All_FromServer with bOnlyModified uses the local maximum of this column as its
    ''' lower bound. UploadToServerQuery overwrites it on the server with GETDATE().
    ''' </summary>
    Public ban_lastup_date As DateTime
    Public ban_special1 As String
    Public ban_special2 As String
    Public ban_special3 As String
    Public ban_kod As String
    Public ban_ismi As String
    Public ban_sube As String
    Public ban_hesapno As String
    Public ban_firma_no As Long
    ''' <summary>
    ''' The Byte fields are declared as "int" in every field list. A stored value outside 0 to 255
    ''' cannot be assigned back into these fields when a row is read.
    ''' </summary>
    Public ban_hesap_tip As Byte
    Public ban_mevduat_tip As Byte
    Public ban_kredi_tip As Byte
    Public ban_muh_kod As String
    Public ban_ver_cek_muh_kod As String
    Public ban_tah_cek_muh_kod As String
    Public ban_tah_sen_muh_kod As String
    Public ban_tem_cek_muh_kod As String
    Public ban_tem_sen_muh_kod As String
    Public ban_mus_krdrkart_muh_kod As String
    Public ban_frm_krdrkart_muh_kod As String
    Public ban_must_havale_sozu_muh_kodu As String
    Public ban_firma_havale_emri_muh_kodu As String
    Public ban_doviz_cinsi As Byte
    ''' <summary>
    ''' The three Double fields go through CommaToPoint in the hand-built SQL. Concatenating a
    ''' Double with &amp; follows the current culture, and a decimal comma there would split one
    ''' value into two SQL list items.
    ''' </summary>
    Public ban_vade_fark_yuzde As Double
    Public ban_kredi_tavan As Double
    Public ban_risk_tavan As Double
    Public ban_nakakincelenmesi As Long
    Public ban_TCMB_Kodu As String
    Public ban_TCMB_Sube_Kodu As String
    Public ban_TCMB_Il_kodu As String
    Public ban_musteri_no As String
    Public ban_Ayni_banka_tahsil_suresi As Byte
    Public ban_baska_banka_tahsil_suresi As Byte
    Public ban_odul_katkisi_hesap_cinsi As Byte
    Public ban_odul_katkisi_hesabi As String
    Public ban_servis_komisyon_hesap_cinsi As Byte
    Public ban_servis_komisyon_hesabi As String
    Public ban_erken_odm_faiz_hesap_cinsi As Byte
    Public ban_erken_odm_faiz_hesabi As String
    Public ban_pos_tahsilat_cari_hesabi As String

    ''' <summary>
    ''' bTransfer exists only locally. CreateTable_Local adds it with DEFAULT 0 and Insert_Local and
    ''' Update_Local write it, but LoadFieldList and UploadToServerQuery leave it out, so it never
    ''' moves to or from the server.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Set only in the constructor. The generated queries use it, while Update_Local, Delete_Local,
    ''' Select_Local, DropTable, Download_All_FromServer and the hand-written server SQL name
    ''' BANKALAR directly, so the two must agree.
    ''' </summary>
    Private pTABLENAME As String

    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1 " or " WHERE 1 = 1 " in Download_All_FromServer, so
    ''' it must be empty or begin with AND. That method appends its own conditions here and leaves
    ''' them in place after it returns, so a second call builds on the first call's filter.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Resets every public field to its type's default: zero for numbers, Nothing for strings and
    ''' DateTime.MinValue for dates, not the constructor's "" and 1900-01-01. The object holds no
    ''' connection, command or reader, so nothing else is released, and pTABLENAME keeps its value.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        ban_RECno = Nothing
        ban_RECid_DBCno = Nothing
        ban_RECid_RECno = Nothing
        ban_SpecRECNo = Nothing
        ban_iptal = Nothing
        ban_fileid = Nothing
        ban_hidden = Nothing
        ban_kilitli = Nothing
        ban_degisti = Nothing
        ban_CheckSum = Nothing
        ban_create_user = Nothing
        ban_create_date = Nothing
        ban_lastup_user = Nothing
        ban_lastup_date = Nothing
        ban_special1 = Nothing
        ban_special2 = Nothing
        ban_special3 = Nothing
        ban_kod = Nothing
        ban_ismi = Nothing
        ban_sube = Nothing
        ban_hesapno = Nothing
        ban_firma_no = Nothing
        ban_hesap_tip = Nothing
        ban_mevduat_tip = Nothing
        ban_kredi_tip = Nothing
        ban_muh_kod = Nothing
        ban_ver_cek_muh_kod = Nothing
        ban_tah_cek_muh_kod = Nothing
        ban_tah_sen_muh_kod = Nothing
        ban_tem_cek_muh_kod = Nothing
        ban_tem_sen_muh_kod = Nothing
        ban_mus_krdrkart_muh_kod = Nothing
        ban_frm_krdrkart_muh_kod = Nothing
        ban_must_havale_sozu_muh_kodu = Nothing
        ban_firma_havale_emri_muh_kodu = Nothing
        ban_doviz_cinsi = Nothing
        ban_vade_fark_yuzde = Nothing
        ban_kredi_tavan = Nothing
        ban_risk_tavan = Nothing
        ban_nakakincelenmesi = Nothing
        ban_TCMB_Kodu = Nothing
        ban_TCMB_Sube_Kodu = Nothing
        ban_TCMB_Il_kodu = Nothing
        ban_musteri_no = Nothing
        ban_Ayni_banka_tahsil_suresi = Nothing
        ban_baska_banka_tahsil_suresi = Nothing
        ban_odul_katkisi_hesap_cinsi = Nothing
        ban_odul_katkisi_hesabi = Nothing
        ban_servis_komisyon_hesap_cinsi = Nothing
        ban_servis_komisyon_hesabi = Nothing
        ban_erken_odm_faiz_hesap_cinsi = Nothing
        ban_erken_odm_faiz_hesabi = Nothing
        ban_pos_tahsilat_cari_hesabi = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Builds the local table from column metadata read out of sysobjectsce and syscolumnsce, not
    ''' from the class fields, then hands the result to AddColumnsFromDefaultFieldList. It returns
    ''' True only when every step ran and False when any step raised.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0
        Dim ColList As New ArrayList
        Dim cmdCE As New SqlCeCommand
        Dim o As clsSyscolumns
        Dim i As Integer
        Dim iTableID As Long
        Dim drCE As SqlCeDataReader

        With cmdCE
            .Connection = dbConnCE

            ' If no row carries this name, ExecuteScalar gives Nothing, which becomes 0 in the
            ' Long. The column query then looks for id 0.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            iTableID = cmdCE.ExecuteScalar

            'Mevcut alanlar
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & iTableID
            ' Each metadata row becomes a clsSyscolumns holding name, xtype and length. The rows
            ' are kept in read order, and that order becomes the column order of the CREATE TABLE.
            drCE = .ExecuteReader

            Do While drCE.Read
                o = New clsSyscolumns
                o.columnName = drCE.Item("name")
                o.xtype = drCE.Item("xtype")
                o.length = drCE.Item("length")
                ColList.Add(o)
            Loop

            ' The reader is closed before the same command object is reused for the CREATE TABLE
            ' statement.
            drCE.Close()
            drCE.Dispose()


            ' MID is an identity primary key that exists only in the local table and has no
            ' matching field. The statement takes the shape "CREATE TABLE BANKALAR(MID int
            ' IDENTITY(1, 1) PRIMARY KEY,<columns>bTransfer int DEFAULT 0 NULL)".
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"

            ' With no metadata rows, the loop adds nothing and the table gets only MID and
            ' bTransfer.
            For i = 0 To ColList.Count - 1
                o = ColList.Item(i)

                ' Suppose GetADOTypeCE maps the xtype to nvarchar and the length is 25. Then
                ' ban_kod comes out as "ban_kod nvarchar(25) NULL,". Other types get no size.
                .CommandText = .CommandText & o.columnName & " " & GetADOTypeCE(o.xtype)
                'CE - even if max specified- length must be SET
                If UCase(GetADOTypeCE(o.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & o.length & ")"
                End If
                ' Every column is nullable and ends with a comma, which is why the fixed bTransfer
                ' column that follows carries the closing parenthesis.
                .CommandText = .CommandText & " NULL,"
            Next
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"

            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        ' Runs only after the CREATE TABLE succeeded. The helper receives both the
        ' metadata-derived columns and the hard-coded DefaultFieldList with its defaults and
        ' sizes.
        AddColumnsFromDefaultFieldList(pTABLENAME, ColList, DefaultFieldList)

        Return True
' Any error from the metadata reads, the CREATE TABLE or the helper lands here. The reader is
' closed only if it was ever assigned.
L0:
        If drCE IsNot Nothing Then
            drCE.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts the current field values as a new local row through GenerateInsertQuery, first
    ''' numbering the record when ban_RECno is zero. It returns False on an empty generated query or
    ''' on any error.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim dr As SqlCeDataReader
        On Error GoTo L0
        Dim FL As New clsFieldList

        Dim iSonuc As Boolean = False
        Dim sQuery As String
        Dim cmdCE As New SqlCeCommand


        '-20.12.2013-
        If ban_RECno = Nothing Then
            cmdCE.Connection = dbConnCE
            ' "WHERE 1=1" adds no restriction, so this is the maximum over the whole local table.
            cmdCE.CommandText = "SELECT MAX(ban_RECno) as MAXID FROM BANKALAR WHERE 1=1 "
            dr = cmdCE.ExecuteReader
            If dr.Read = True Then
                If IsDBNull(dr("MAXID")) = False Then
                    ban_RECno = dr("MAXID")
                End If
            End If
            dr.Close()
            dr.Dispose()
            ban_RECno = ban_RECno + 1
        End If



        With FL
            ' Every entry here passes True and size 0, with text defaults of "" and date defaults
            ' given as the text "DateSerial(1900,1,1)". LoadFieldList and DefaultFieldList
            ' describe the same columns with different defaults, flags and sizes.
            .Add(New clsFieldL("ban_RECno", "int", ban_RECno, "0", True, 0))
            .Add(New clsFieldL("ban_RECid_DBCno", "int", ban_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("ban_RECid_RECno", "int", ban_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("ban_SpecRECNo", "int", ban_SpecRECNo, "0", True, 0))
            .Add(New clsFieldL("ban_iptal", "int", ban_iptal, "0", True, 0))
            .Add(New clsFieldL("ban_fileid", "int", ban_fileid, "0", True, 0))
            .Add(New clsFieldL("ban_hidden", "int", ban_hidden, "0", True, 0))
            .Add(New clsFieldL("ban_kilitli", "int", ban_kilitli, "0", True, 0))
            .Add(New clsFieldL("ban_degisti", "int", ban_degisti, "0", True, 0))
            .Add(New clsFieldL("ban_CheckSum", "int", ban_CheckSum, "0", True, 0))
            .Add(New clsFieldL("ban_create_user", "int", ban_create_user, "0", True, 0))
            .Add(New clsFieldL("ban_create_date", "datetime", ban_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("ban_lastup_user", "int", ban_lastup_user, "0", True, 0))
            .Add(New clsFieldL("ban_lastup_date", "datetime", ban_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("ban_special1", "nvarchar", ban_special1, "", True, 0))
            .Add(New clsFieldL("ban_special2", "nvarchar", ban_special2, "", True, 0))
            .Add(New clsFieldL("ban_special3", "nvarchar", ban_special3, "", True, 0))
            .Add(New clsFieldL("ban_kod", "nvarchar", ban_kod, "", True, 0))
            .Add(New clsFieldL("ban_ismi", "nvarchar", ban_ismi, "", True, 0))
            .Add(New clsFieldL("ban_sube", "nvarchar", ban_sube, "", True, 0))
            .Add(New clsFieldL("ban_hesapno", "nvarchar", ban_hesapno, "", True, 0))
            .Add(New clsFieldL("ban_firma_no", "int", ban_firma_no, "0", True, 0))
            .Add(New clsFieldL("ban_hesap_tip", "int", ban_hesap_tip, "0", True, 0))
            .Add(New clsFieldL("ban_mevduat_tip", "int", ban_mevduat_tip, "0", True, 0))
            .Add(New clsFieldL("ban_kredi_tip", "int", ban_kredi_tip, "0", True, 0))
            .Add(New clsFieldL("ban_muh_kod", "nvarchar", ban_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_ver_cek_muh_kod", "nvarchar", ban_ver_cek_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_tah_cek_muh_kod", "nvarchar", ban_tah_cek_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_tah_sen_muh_kod", "nvarchar", ban_tah_sen_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_tem_cek_muh_kod", "nvarchar", ban_tem_cek_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_tem_sen_muh_kod", "nvarchar", ban_tem_sen_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_mus_krdrkart_muh_kod", "nvarchar", ban_mus_krdrkart_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_frm_krdrkart_muh_kod", "nvarchar", ban_frm_krdrkart_muh_kod, "", True, 0))
            .Add(New clsFieldL("ban_must_havale_sozu_muh_kodu", "nvarchar", ban_must_havale_sozu_muh_kodu, "", True, 0))
            .Add(New clsFieldL("ban_firma_havale_emri_muh_kodu", "nvarchar", ban_firma_havale_emri_muh_kodu, "", True, 0))
            .Add(New clsFieldL("ban_doviz_cinsi", "int", ban_doviz_cinsi, "0", True, 0))
            .Add(New clsFieldL("ban_vade_fark_yuzde", "float", ban_vade_fark_yuzde, "0", True, 0))
            .Add(New clsFieldL("ban_kredi_tavan", "float", ban_kredi_tavan, "0", True, 0))
            .Add(New clsFieldL("ban_risk_tavan", "float", ban_risk_tavan, "0", True, 0))
            .Add(New clsFieldL("ban_nakakincelenmesi", "int", ban_nakakincelenmesi, "0", True, 0))
            .Add(New clsFieldL("ban_TCMB_Kodu", "nvarchar", ban_TCMB_Kodu, "", True, 0))
            .Add(New clsFieldL("ban_TCMB_Sube_Kodu", "nvarchar", ban_TCMB_Sube_Kodu, "", True, 0))
            .Add(New clsFieldL("ban_TCMB_Il_kodu", "nvarchar", ban_TCMB_Il_kodu, "", True, 0))
            .Add(New clsFieldL("ban_musteri_no", "nvarchar", ban_musteri_no, "", True, 0))
            .Add(New clsFieldL("ban_Ayni_banka_tahsil_suresi", "int", ban_Ayni_banka_tahsil_suresi, "0", True, 0))
            .Add(New clsFieldL("ban_baska_banka_tahsil_suresi", "int", ban_baska_banka_tahsil_suresi, "0", True, 0))
            .Add(New clsFieldL("ban_odul_katkisi_hesap_cinsi", "int", ban_odul_katkisi_hesap_cinsi, "0", True, 0))
            .Add(New clsFieldL("ban_odul_katkisi_hesabi", "nvarchar", ban_odul_katkisi_hesabi, "", True, 0))
            .Add(New clsFieldL("ban_servis_komisyon_hesap_cinsi", "int", ban_servis_komisyon_hesap_cinsi, "0", True, 0))
            .Add(New clsFieldL("ban_servis_komisyon_hesabi", "nvarchar", ban_servis_komisyon_hesabi, "", True, 0))
            .Add(New clsFieldL("ban_erken_odm_faiz_hesap_cinsi", "int", ban_erken_odm_faiz_hesap_cinsi, "0", True, 0))
            .Add(New clsFieldL("ban_erken_odm_faiz_hesabi", "nvarchar", ban_erken_odm_faiz_hesabi, "", True, 0))
            .Add(New clsFieldL("ban_pos_tahsilat_cari_hesabi", "nvarchar", ban_pos_tahsilat_cari_hesabi, "", True, 0))

            ' bTransfer is written by the local insert only. LoadFieldList, which feeds the server
            ' queries, has no entry for it.
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))

        End With

        sQuery = GenerateInsertQuery(pTABLENAME, FL)

        ' An empty generated query counts as failure, and nothing is sent to the database.
        If sQuery = String.Empty Then
            Return iSonuc
        End If

        With cmdCE
            .CommandText = sQuery
            .Connection = dbConnCE
            ' The insert runs on the shared local connection dbConnCE, outside any transaction.
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
L0:
        ' At this point only the numbering reader can be open, because the insert itself uses no
        ' reader.
        If Not dr Is Nothing Then
            dr.Close()
        End If
        Return False
    End Function


    ''' <summary>
    ''' Rewrites every column of the local row whose ban_RECno equals the field, and writes that
    ''' same value back into ban_RECno. There is no error handler, so any exception goes to the
    ''' caller. True comes back whenever the statement ran, even if it matched no row.
    ''' </summary>
    Public Function Update_Local() As Boolean

        Dim iResult As Boolean = False

        Dim cmdCE As New SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            ' Text values are trimmed and each single quote becomes a space, so " O'Neil " is
            ' stored as "O Neil". Dates go through modMain.SQLDateTime and Doubles through
            ' CommaToPoint, and the Byte and Long fields are concatenated as plain numbers.
            .CommandText = "UPDATE BANKALAR SET ban_RECno = " & ban_RECno & ",ban_RECid_DBCno = " & ban_RECid_DBCno & ",ban_RECid_RECno = " & ban_RECid_RECno & ",ban_SpecRECNo = " & ban_SpecRECNo & ",ban_iptal = " & ban_iptal & ",ban_fileid = " & ban_fileid & ",ban_hidden = " & ban_hidden & ",ban_kilitli = " & ban_kilitli & ",ban_degisti = " & ban_degisti & ",ban_CheckSum = " & ban_CheckSum & ",ban_create_user = " & ban_create_user & ",ban_create_date = " & modMain.SQLDateTime(ban_create_date) & ",ban_lastup_user = " & ban_lastup_user & ",ban_lastup_date = " & modMain.SQLDateTime(ban_lastup_date) & ",ban_special1 = '" & Replace(Trim(ban_special1), "'", " ") & "',ban_special2 = '" & Replace(Trim(ban_special2), "'", " ") & "',ban_special3 = '" & Replace(Trim(ban_special3), "'", " ") & "',ban_kod = '" & Replace(Trim(ban_kod), "'", " ") & "',ban_ismi = '" & Replace(Trim(ban_ismi), "'", " ") & "',ban_sube = '" & Replace(Trim(ban_sube), "'", " ") & "',ban_hesapno = '" & Replace(Trim(ban_hesapno), "'", " ") & "',ban_firma_no = " & ban_firma_no & ",ban_hesap_tip = " & ban_hesap_tip & ",ban_mevduat_tip = " & ban_mevduat_tip & ",ban_kredi_tip = " & ban_kredi_tip & ",ban_muh_kod = '" & Replace(Trim(ban_muh_kod), "'", " ") & "',ban_ver_cek_muh_kod = '" & Replace(Trim(ban_ver_cek_muh_kod), "'", " ") & "',ban_tah_cek_muh_kod = '" & Replace(Trim(ban_tah_cek_muh_kod), "'", " ") & "',ban_tah_sen_muh_kod = '" & Replace(Trim(ban_tah_sen_muh_kod), "'", " ") & "',ban_tem_cek_muh_kod = '" & Replace(Trim(ban_tem_cek_muh_kod), "'", " ") & "',ban_tem_sen_muh_kod = '" & Replace(Trim(ban_tem_sen_muh_kod), "'", " ") & "',ban_mus_krdrkart_muh_kod = '" & Replace(Trim(ban_mus_krdrkart_muh_kod), "'", " ") & "',ban_frm_krdrkart_muh_kod = '" & Replace(Trim(ban_frm_krdrkart_muh_kod), "'", " ") & "',ban_must_havale_sozu_muh_kodu = '" & Replace(Trim(ban_must_havale_sozu_muh_kodu), "'", " ") & "',ban_firma_havale_emri_muh_kodu = '" & Replace(Trim(ban_firma_havale_emri_muh_kodu), "'", " ") & "',ban_doviz_cinsi = " & ban_doviz_cinsi & ",ban_vade_fark_yuzde = " & CommaToPoint(ban_vade_fark_yuzde) & ",ban_kredi_tavan = " & CommaToPoint(ban_kredi_tavan) & ",ban_risk_tavan = " & CommaToPoint(ban_risk_tavan) & ",ban_nakakincelenmesi = " & ban_nakakincelenmesi & ",ban_TCMB_Kodu = '" & Replace(Trim(ban_TCMB_Kodu), "'", " ") & "',ban_TCMB_Sube_Kodu = '" & Replace(Trim(ban_TCMB_Sube_Kodu), "'", " ") & "',ban_TCMB_Il_kodu = '" & Replace(Trim(ban_TCMB_Il_kodu), "'", " ") & "',ban_musteri_no = '" & Replace(Trim(ban_musteri_no), "'", " ") & "',ban_Ayni_banka_tahsil_suresi = " & ban_Ayni_banka_tahsil_suresi & ",ban_baska_banka_tahsil_suresi = " & ban_baska_banka_tahsil_suresi & ",ban_odul_katkisi_hesap_cinsi = " & ban_odul_katkisi_hesap_cinsi & ",ban_odul_katkisi_hesabi = '" & Replace(Trim(ban_odul_katkisi_hesabi), "'", " ") & "',ban_servis_komisyon_hesap_cinsi = " & ban_servis_komisyon_hesap_cinsi & ",ban_servis_komisyon_hesabi = '" & Replace(Trim(ban_servis_komisyon_hesabi), "'", " ") & "',ban_erken_odm_faiz_hesap_cinsi = " & ban_erken_odm_faiz_hesap_cinsi & ",ban_erken_odm_faiz_hesabi = '" & Replace(Trim(ban_erken_odm_faiz_hesabi), "'", " ") & "',ban_pos_tahsilat_cari_hesabi = '" & Replace(Trim(ban_pos_tahsilat_cari_hesabi), "'", " ") & "' ,bTransfer = " & bTransfer & " WHERE ban_RECno = " & ban_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        iResult = True

        Return iResult
    End Function

    ''' <summary>
    ''' Deletes the local rows whose ban_RECno equals the field. With the field at zero it targets
    ''' rows numbered 0. Errors go to the caller.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdCE As New SqlCeCommand
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM BANKALAR WHERE ban_RECno = " & ban_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row for ban_RECno into the fields. It returns False only when the local
    ''' connection is not open, and True even if no row matched, in which case the fields keep their
    ''' previous values.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim iResult As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then Return iResult
        Dim cmdCE As SqlCeCommand = New SqlCeCommand

        With cmdCE
            Dim dr As SqlCeDataReader
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM BANKALAR WHERE ban_RECno = " & ban_RECno
            dr = cmdCE.ExecuteReader
            If dr.Read = True Then

                ' NULL columns fall back to 0, "" or 1900-01-01, the same values the constructor
                ' sets. A freshly read object therefore looks like a new one wherever the table
                ' holds NULL.
                ban_RECno = IfDBNull(dr.Item("ban_RECno"), 0)
                ban_RECid_DBCno = IfDBNull(dr.Item("ban_RECid_DBCno"), 0)
                ban_RECid_RECno = IfDBNull(dr.Item("ban_RECid_RECno"), 0)
                ban_SpecRECNo = IfDBNull(dr.Item("ban_SpecRECNo"), 0)
                ban_iptal = IfDBNull(dr.Item("ban_iptal"), 0)
                ban_fileid = IfDBNull(dr.Item("ban_fileid"), 0)
                ban_hidden = IfDBNull(dr.Item("ban_hidden"), 0)
                ban_kilitli = IfDBNull(dr.Item("ban_kilitli"), 0)
                ban_degisti = IfDBNull(dr.Item("ban_degisti"), 0)
                ban_CheckSum = IfDBNull(dr.Item("ban_CheckSum"), 0)
                ban_create_user = IfDBNull(dr.Item("ban_create_user"), 0)
                ban_create_date = IfDBNull(dr.Item("ban_create_date"), DateSerial(1900, 1, 1))
                ban_lastup_user = IfDBNull(dr.Item("ban_lastup_user"), 0)
                ban_lastup_date = IfDBNull(dr.Item("ban_lastup_date"), DateSerial(1900, 1, 1))
                ban_special1 = IfDBNull(dr.Item("ban_special1"), "")
                ban_special2 = IfDBNull(dr.Item("ban_special2"), "")
                ban_special3 = IfDBNull(dr.Item("ban_special3"), "")
                ban_kod = IfDBNull(dr.Item("ban_kod"), "")
                ban_ismi = IfDBNull(dr.Item("ban_ismi"), "")
                ban_sube = IfDBNull(dr.Item("ban_sube"), "")
                ban_hesapno = IfDBNull(dr.Item("ban_hesapno"), "")
                ban_firma_no = IfDBNull(dr.Item("ban_firma_no"), 0)
                ban_hesap_tip = IfDBNull(dr.Item("ban_hesap_tip"), 0)
                ban_mevduat_tip = IfDBNull(dr.Item("ban_mevduat_tip"), 0)
                ban_kredi_tip = IfDBNull(dr.Item("ban_kredi_tip"), 0)
                ban_muh_kod = IfDBNull(dr.Item("ban_muh_kod"), "")
                ban_ver_cek_muh_kod = IfDBNull(dr.Item("ban_ver_cek_muh_kod"), "")
                ban_tah_cek_muh_kod = IfDBNull(dr.Item("ban_tah_cek_muh_kod"), "")
                ban_tah_sen_muh_kod = IfDBNull(dr.Item("ban_tah_sen_muh_kod"), "")
                ban_tem_cek_muh_kod = IfDBNull(dr.Item("ban_tem_cek_muh_kod"), "")
                ban_tem_sen_muh_kod = IfDBNull(dr.Item("ban_tem_sen_muh_kod"), "")
                ban_mus_krdrkart_muh_kod = IfDBNull(dr.Item("ban_mus_krdrkart_muh_kod"), "")
                ban_frm_krdrkart_muh_kod = IfDBNull(dr.Item("ban_frm_krdrkart_muh_kod"), "")
                ban_must_havale_sozu_muh_kodu = IfDBNull(dr.Item("ban_must_havale_sozu_muh_kodu"), "")
                ban_firma_havale_emri_muh_kodu = IfDBNull(dr.Item("ban_firma_havale_emri_muh_kodu"), "")
                ban_doviz_cinsi = IfDBNull(dr.Item("ban_doviz_cinsi"), 0)
                ban_vade_fark_yuzde = IfDBNull(dr.Item("ban_vade_fark_yuzde"), 0)
                ban_kredi_tavan = IfDBNull(dr.Item("ban_kredi_tavan"), 0)
                ban_risk_tavan = IfDBNull(dr.Item("ban_risk_tavan"), 0)
                ban_nakakincelenmesi = IfDBNull(dr.Item("ban_nakakincelenmesi"), 0)
                ban_TCMB_Kodu = IfDBNull(dr.Item("ban_TCMB_Kodu"), "")
                ban_TCMB_Sube_Kodu = IfDBNull(dr.Item("ban_TCMB_Sube_Kodu"), "")
                ban_TCMB_Il_kodu = IfDBNull(dr.Item("ban_TCMB_Il_kodu"), "")
                ban_musteri_no = IfDBNull(dr.Item("ban_musteri_no"), "")
                ban_Ayni_banka_tahsil_suresi = IfDBNull(dr.Item("ban_Ayni_banka_tahsil_suresi"), 0)
                ban_baska_banka_tahsil_suresi = IfDBNull(dr.Item("ban_baska_banka_tahsil_suresi"), 0)
                ban_odul_katkisi_hesap_cinsi = IfDBNull(dr.Item("ban_odul_katkisi_hesap_cinsi"), 0)
                ban_odul_katkisi_hesabi = IfDBNull(dr.Item("ban_odul_katkisi_hesabi"), "")
                ban_servis_komisyon_hesap_cinsi = IfDBNull(dr.Item("ban_servis_komisyon_hesap_cinsi"), 0)
                ban_servis_komisyon_hesabi = IfDBNull(dr.Item("ban_servis_komisyon_hesabi"), "")
                ban_erken_odm_faiz_hesap_cinsi = IfDBNull(dr.Item("ban_erken_odm_faiz_hesap_cinsi"), 0)
                ban_erken_odm_faiz_hesabi = IfDBNull(dr.Item("ban_erken_odm_faiz_hesabi"), "")
                ban_pos_tahsilat_cari_hesabi = IfDBNull(dr.Item("ban_pos_tahsilat_cari_hesabi"), "")
                ' Unlike the other columns, bTransfer is assigned with no NULL fallback. The local
                ' table creates it with DEFAULT 0.
                bTransfer = dr("bTransfer")

            End If

            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        iResult = True

        Return iResult
    End Function

    ''' <summary>
    ''' Reads the server row for ban_RECno into this object. It opens dbConn for the call if the
    ''' connection was not already open, and closes it again only in that case.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim iConnActive As Boolean
        Dim cmdSQLNet As New SqlCommand
        Dim dr As SqlDataReader
        Dim iResult As Boolean = False
        Dim FL As New clsFieldList

        ' iConnActive records whether the server connection was open on entry. The method then
        ' closes only a connection it opened itself and leaves a caller's open connection alone.
        If dbConn.State <> ConnectionState.Open Then
            iConnActive = False
            ' If StartDBConn fails, the user sees a message box and the method returns False
            ' before any query runs.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return iResult
            End If
        Else
            iConnActive = True
        End If

        ' LoadFieldList supplies the column list for GenerateSelectQuery, so bTransfer is never
        ' requested from the server.
        FL = LoadFieldList()

        With cmdSQLNet
            .CommandText = GenerateSelectQuery(pTABLENAME, FL) & _
                            "WHERE ban_RECno = " & ban_RECno
            .Connection = dbConn
            dr = .ExecuteReader
        End With

        ' Each returned row is copied over the fields in turn, so if several rows share the key,
        ' the last one read wins. With no rows the fields stay unchanged and True is still
        ' returned.
        Do While dr.Read = True
            LoadFrom_SQLDataReader(dr, Me)

        Loop

        dr.Close()

        iResult = True

        If Not iConnActive Then
            StopDBConn()
        End If

        Return iResult
' Errors only write a line to the debug output that includes ban_RECno. The caller sees False, and
' the connection is closed if this call opened it.
L0:
        If Not iConnActive Then
            StopDBConn()
        End If
        Debug.WriteLine("clsBANKALAR - Select_Online ERR - " & ban_RECno & " - " & Err.Description)
        Return iResult

    End Function

    ''' <summary>
    ''' Sends this record to the server inside the caller's transaction. A zero ban_RECno means
    ''' insert; any other value means update of that server row. Both dbConnCE and dbConn must be
    ''' usable. It returns True on success, and on failure shows a message box and returns False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo L1
        Dim iConnActive As Boolean
        Dim cmdSQLNet As New SqlCommand
        Dim bInsertMi As Boolean
        Dim dr As SqlDataReader
        Dim sQuery As String

        Dim iSonuc As Boolean = False
        ' Starts as True, so an exit before the server connection is checked leaves a caller's
        ' open connection alone.
        iConnActive = True

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return iSonuc
        End If

        If dbConn.State <> ConnectionState.Open Then
            iConnActive = False
            ' A connection opened here is closed again before the method returns, on both the
            ' success and the error path.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return iSonuc
            End If
        Else
            iConnActive = True
        End If

        cmdSQLNet.Connection = dbConn
        ' Every statement below runs in the caller's transaction, so committing or rolling back
        ' stays with the caller.
        cmdSQLNet.Transaction = trans

        '-30.04.2012-
        bInsertMi = True

        ' This overrides the earlier assignment. The choice between insert and update depends only
        ' on whether ban_RECno is zero.
        If ban_RECno = Nothing Then
            bInsertMi = True
        Else
            bInsertMi = False
        End If

        If bInsertMi Then

            ' The insert text is built from LoadFieldList with the "ban_" prefix. The statements
            ' after it rely on the server assigning ban_RECno as an identity value.
            sQuery = GenerateInsertQueryOnline(pTABLENAME, "ban_", LoadFieldList)

            If sQuery = String.Empty Then
                GoTo L1
            End If

            With cmdSQLNet
                .CommandText = sQuery
                .ExecuteNonQuery()
            End With

            With cmdSQLNet
                ' @@IDENTITY still refers to the row just inserted on this connection. The new
                ' ban_RECno is therefore copied into ban_RECid_RECno before the same value is read
                ' back.
                .CommandText = "UPDATE BANKALAR SET ban_RECid_RECno=ban_RECno WHERE ban_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                dr = .ExecuteReader
            End With

            If dr.Read = True Then
                ' From here on the object carries the server number, so a second call takes the
                ' update path instead of inserting again.
                ban_RECno = dr("RECid")
            End If

            dr.Close()

        Else

            ' The generated update text has no WHERE clause, so one is appended here with the
            ' current ban_RECno.
            sQuery = GenerateUpdateQueryOnline(pTABLENAME, "ban_", LoadFieldList)

            If sQuery = String.Empty Then
                GoTo L1
            End If

            With cmdSQLNet
                .CommandText = sQuery & _
                    " WHERE ban_RECno = " & ban_RECno
                .ExecuteNonQuery()
            End With

        End If

        If Not iConnActive Then
            StopDBConn()
        End If

        Return True

' Reached on any error and also when a generated query is empty. The reader is closed only if the
' insert path opened it.
L1:
        If Not IsNothing(dr) Then
            dr.Close()
        End If
        If Not iConnActive Then
            StopDBConn()
        End If
        iSonuc = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return iSonuc
    End Function

    ''' <summary>
    ''' Copies server BANKALAR rows into the local table one at a time. Along the way it maintains
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord for progress display and stops early once
    ''' glb_ProsesCanceled is set. There are three modes: full reload (the default), resume after
    ''' the highest local ban_RECno (bKaldigiYerdenDevanEt), or modified rows only (bOnlyModified,
    ''' which takes precedence).
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, _
                                            Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0
        Dim iConnActive As Boolean
        Dim bNewOne As Boolean
        Dim cmdSQLNet As New SqlCommand
        Dim cmdCE As New SqlCeCommand
        Dim cmdCE_1 As New SqlCeCommand
        Dim drSQLNet As SqlDataReader
        Dim drCE As SqlCeDataReader
        Dim drrCE As SqlCeDataReader
        Dim tmpClass As clsBANKALAR
        Dim FL As New clsFieldList

        Dim iSonuc As Boolean = False


        If dbConn.State <> ConnectionState.Open Then
            iConnActive = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return iSonuc
            End If
        Else
            iConnActive = True
        End If

        ' A full reload empties the local table first, so every downloaded row can be inserted
        ' without a lookup.
        If Not bOnlyModified Then
            With cmdCE
                .Connection = dbConnCE

                If bKaldigiYerdenDevanEt = False Then
                    ' The delete is not undone if the download later fails, so an interrupted full
                    ' reload leaves only the rows copied so far.
                    .CommandText = "DELETE FROM BANKALAR"
                    .ExecuteNonQuery()
                Else
                    ' In resume mode, a local maximum of 120 makes the filter gain "AND ban_RECno
                    ' > 120". On an empty table the NULL falls back to 0, giving "> 0".
                    .CommandText = "SELECT MAX(ban_RECno) as MAX_RECno FROM BANKALAR WHERE 1=1 "
                    drCE = .ExecuteReader
                    If drCE.Read = True Then
                        sFilter = sFilter & _
                        "AND ban_RECno > " & IfDBNull(drCE.Item("MAX_RECno"), 0)
                    End If
                    drCE.Close()
                    drCE.Dispose()

                End If

                .Dispose()

            End With
        Else
            With cmdCE
                .Connection = dbConnCE
                ' The local maximum is taken under the same sFilter that will later be sent to the
                ' server.
                .CommandText = "SELECT MAX(ban_lastup_date) as MAX_EditDate FROM BANKALAR WHERE 1=1 " & sFilter
                drCE = .ExecuteReader
                If drCE.Read = True Then
                    If IsDBNull(drCE.Item("MAX_EditDate")) = False Then
                        ' The bound uses >=, so rows sharing the latest local timestamp are
                        ' fetched again. They already exist locally, so they are updated rather
                        ' than duplicated. With no local dates, the filter is left as it was.
                        sFilter = sFilter & " AND ban_lastup_date>=" & SQLDateTime(drCE.Item("MAX_EditDate")) & " "
                    End If
                End If
                drCE.Close()
                drCE.Dispose()
                .Dispose()
            End With
        End If

        ' The row count and the data query reuse one SqlCommand. The count reader is closed before
        ' the data query runs.
        With cmdSQLNet
            .Connection = dbConn
            ' The count uses the same filter as the data query, so glb_ProsesMaxRecord matches the
            ' number of rows the loop can process. WITH (NOLOCK) lets it read without waiting on
            ' server locks.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM BANKALAR WITH (NOLOCK) WHERE 1=1 " & sFilter
            drSQLNet = .ExecuteReader
        End With

        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If drSQLNet.Read = True Then
            ' A missing count leaves the maximum at 0.
            glb_ProsesMaxRecord = IfDBNull(drSQLNet.Item("ToplamKayit"), 0)
        End If
        drSQLNet.Close()

        FL = LoadFieldList()

        With cmdSQLNet
            .CommandText = GenerateSelectQuery(pTABLENAME, FL) & _
                            " WHERE 1 = 1 " & _
                            sFilter
            ' Modified rows arrive in ascending ban_lastup_date, then ban_RECno. The other modes
            ' go in ban_RECno order, which is what lets the next resume start after the highest
            ' local number.
            If bOnlyModified Then
                .CommandText = .CommandText & _
                            "  ORDER BY ban_lastup_date,ban_RECno "
            Else
                .CommandText = .CommandText & _
                            " ORDER BY ban_RECno "
            End If
            drSQLNet = .ExecuteReader
        End With

        Do While drSQLNet.Read = True
            ' The progress counter advances before each row is stored, so it counts rows read,
            ' including one whose store fails.
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            ' Passing True skips the table check in the constructor, so no schema query runs per
            ' row.
            tmpClass = New clsBANKALAR(True)

            ' Fields the reader cannot supply keep the constructor defaults, because
            ' LoadFrom_SQLDataReader suppresses errors.
            LoadFrom_SQLDataReader(drSQLNet, tmpClass)

            ' And binds tighter than Or, so this reads as sFilter = "" Or (resume mode And not
            ' modified mode). An empty filter or plain resume mode inserts directly; everything
            ' else looks the row up first. In modified mode against an empty local table the date
            ' query finds nothing, so an initially empty filter stays empty and rows are inserted
            ' directly.
            If sFilter = "" Or bKaldigiYerdenDevanEt And bOnlyModified = False Then
                tmpClass.Insert_Local()
            Else
                bNewOne = True
                cmdCE = New SqlCeCommand
                With cmdCE
                    .Connection = dbConnCE
                    ' Existence is judged by ban_RECno alone. A match is overwritten through
                    ' Update_Local; otherwise Insert_Local adds the row with the server's number.
                    .CommandText = "SELECT ban_RECno FROM BANKALAR WHERE ban_RECno=" & tmpClass.ban_RECno
                    drrCE = .ExecuteReader
                    If drrCE.Read = True Then
                        bNewOne = False
                    End If
                    drrCE.Close()
                    drrCE.Dispose()
                    .Dispose()
                End With
                If bNewOne Then
                    tmpClass.Insert_Local()
                Else
                    tmpClass.Update_Local()
                End If
            End If

            ' DoEvents lets the user interface repaint and handle a cancel request between rows.
            ' The flag is checked right after, so cancelling keeps the rows already written and
            ' still returns True.
            Application.DoEvents()

            If glb_ProsesCanceled Then
                Exit Do
            End If

        Loop

        drSQLNet.Close()

        ' True means the loop ended normally or was cancelled. Failures of individual Insert_Local
        ' calls, which return False, are not checked here.
        iSonuc = True

        If Not iConnActive Then
            StopDBConn()
        End If


        Return iSonuc
' Any error closes whichever readers were opened and releases the server connection if this call
' opened it, then returns False. Local rows written before the error stay in place.
L0:
        If Not IsNothing(drSQLNet) Then
            drSQLNet.Close()
        End If
        If Not IsNothing(drrCE) Then
            drrCE.Close()
        End If
        If Not IsNothing(drCE) Then
            drCE.Close()
        End If
        If Not iConnActive Then
            StopDBConn()
        End If
        Return iSonuc

    End Function

    ''' <summary>
    ''' Drops the local BANKALAR table if INFORMATION_SCHEMA lists it. It does nothing when the
    ''' local connection is closed, and other errors go to the caller.
    ''' </summary>
    Public Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim bTableFound As Boolean
        Dim cmdCE As New SqlCeCommand
        Dim dr As SqlCeDataReader

        bTableFound = False
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='BANKALAR'"
            dr = .ExecuteReader
            If dr.Read Then
                bTableFound = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        If bTableFound = True Then
            cmdCE = New SqlCeCommand
            With cmdCE
                .Connection = dbConnCE
                .CommandText = "DROP TABLE BANKALAR"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Sets every field to the values the readers also fall back to (0, "", 1900-01-01). Unless
    ''' bNoControl is True, it then makes sure the local table exists. With bNoControl True the
    ''' object is a plain value holder and the constructor touches no database.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, _
                   Optional ByVal bDownloadSysObjects As Boolean = False)

        ban_RECno = 0
        ban_RECid_DBCno = 0
        ban_RECid_RECno = 0
        ban_SpecRECNo = 0
        ban_iptal = 0
        ban_fileid = 0
        ban_hidden = 0
        ban_kilitli = 0
        ban_degisti = 0
        ban_CheckSum = 0
        ban_create_user = 0
        ban_create_date = DateSerial(1900, 1, 1)
        ban_lastup_user = 0
        ban_lastup_date = DateSerial(1900, 1, 1)
        ban_special1 = ""
        ban_special2 = ""
        ban_special3 = ""
        ban_kod = ""
        ban_ismi = ""
        ban_sube = ""
        ban_hesapno = ""
        ban_firma_no = 0
        ban_hesap_tip = 0
        ban_mevduat_tip = 0
        ban_kredi_tip = 0
        ban_muh_kod = ""
        ban_ver_cek_muh_kod = ""
        ban_tah_cek_muh_kod = ""
        ban_tah_sen_muh_kod = ""
        ban_tem_cek_muh_kod = ""
        ban_tem_sen_muh_kod = ""
        ban_mus_krdrkart_muh_kod = ""
        ban_frm_krdrkart_muh_kod = ""
        ban_must_havale_sozu_muh_kodu = ""
        ban_firma_havale_emri_muh_kodu = ""
        ban_doviz_cinsi = 0
        ban_vade_fark_yuzde = 0
        ban_kredi_tavan = 0
        ban_risk_tavan = 0
        ban_nakakincelenmesi = 0
        ban_TCMB_Kodu = ""
        ban_TCMB_Sube_Kodu = ""
        ban_TCMB_Il_kodu = ""
        ban_musteri_no = ""
        ban_Ayni_banka_tahsil_suresi = 0
        ban_baska_banka_tahsil_suresi = 0
        ban_odul_katkisi_hesap_cinsi = 0
        ban_odul_katkisi_hesabi = ""
        ban_servis_komisyon_hesap_cinsi = 0
        ban_servis_komisyon_hesabi = ""
        ban_erken_odm_faiz_hesap_cinsi = 0
        ban_erken_odm_faiz_hesabi = ""
        ban_pos_tahsilat_cari_hesabi = ""

        ' pTABLENAME is fixed here and never changed afterwards. Every method that uses it depends
        ' on this assignment.
        pTABLENAME = "BANKALAR"
        sFilter = ""

        ' Objects built only to carry values, such as the per-row copies in
        ' Download_All_FromServer, stop here.
        If bNoControl Then Exit Sub

        Dim cmdCE As New SqlCeCommand
        Dim bTableFound As Boolean
        Dim drCE As SqlCeDataReader

        ' With the local connection closed the object is still usable, but neither the table check
        ' nor the metadata download runs.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        bTableFound = False

        With cmdCE
            .Connection = dbConnCE
            ' The existence check reads the standard INFORMATION_SCHEMA view by table name. Column
            ' differences are not examined, so an existing table is kept as it is.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            drCE = .ExecuteReader
            If drCE.Read Then
                bTableFound = True


            End If
            drCE.Close()
            drCE.Dispose()
            .Dispose()

        End With

        ' DownloadSysObjects runs whether or not the table exists, and it runs before
        ' CreateTable_Local, which reads sysobjectsce and syscolumnsce.
        If bDownloadSysObjects Then
            DownloadSysObjects()
        End If

        ' The Boolean result of CreateTable_Local is ignored, so a failed creation still leaves a
        ' normally constructed object.
        If bTableFound = False Then
            CreateTable_Local()
        End If

    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo L0

        Dim SonucQuery As String = ""

        If ban_RECno = Nothing Then
            ' The insert leaves ban_RECno out of its column list. It writes glb_User_no into both
            ' user columns and GETDATE() into ban_lastup_date, whatever the matching fields hold,
            ' while ban_create_date comes from the field. Statements are separated by CRLF.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO BANKALAR (ban_RECid_DBCno,ban_RECid_RECno,ban_SpecRECNo,ban_iptal,ban_fileid,ban_hidden,ban_kilitli, ban_degisti,ban_CheckSum,ban_create_user,ban_create_date,ban_lastup_user,ban_lastup_date,ban_special1, ban_special2,ban_special3,ban_kod,ban_ismi,ban_sube,ban_hesapno,ban_firma_no, ban_hesap_tip,ban_mevduat_tip,ban_kredi_tip,ban_muh_kod,ban_ver_cek_muh_kod,ban_tah_cek_muh_kod,ban_tah_sen_muh_kod, ban_tem_cek_muh_kod,ban_tem_sen_muh_kod,ban_mus_krdrkart_muh_kod,ban_frm_krdrkart_muh_kod,ban_must_havale_sozu_muh_kodu,ban_firma_havale_emri_muh_kodu,ban_doviz_cinsi, ban_vade_fark_yuzde,ban_kredi_tavan,ban_risk_tavan,ban_nakakincelenmesi,ban_TCMB_Kodu,ban_TCMB_Sube_Kodu,ban_TCMB_Il_kodu, ban_musteri_no,ban_Ayni_banka_tahsil_suresi,ban_baska_banka_tahsil_suresi,ban_odul_katkisi_hesap_cinsi,ban_odul_katkisi_hesabi,ban_servis_komisyon_hesap_cinsi,ban_servis_komisyon_hesabi, ban_erken_odm_faiz_hesap_cinsi,ban_erken_odm_faiz_hesabi,ban_pos_tahsilat_cari_hesabi) VALUES (" & ban_RECid_DBCno & "," & ban_RECid_RECno & "," & ban_SpecRECNo & "," & ban_iptal & "," & ban_fileid & "," & ban_hidden & "," & ban_kilitli & "," & ban_degisti & "," & ban_CheckSum & "," & glb_User_no & ", " & modMain.SQLDateTime(ban_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim(ban_special1), "'", " ") & "','" & Replace(Trim(ban_special2), "'", " ") & "','" & Replace(Trim(ban_special3), "'", " ") & "','" & Replace(Trim(ban_kod), "'", " ") & "','" & Replace(Trim(ban_ismi), "'", " ") & "','" & Replace(Trim(ban_sube), "'", " ") & "','" & Replace(Trim(ban_hesapno), "'", " ") & "', " & ban_firma_no & "," & ban_hesap_tip & "," & ban_mevduat_tip & "," & ban_kredi_tip & ",'" & Replace(Trim(ban_muh_kod), "'", " ") & "','" & Replace(Trim(ban_ver_cek_muh_kod), "'", " ") & "','" & Replace(Trim(ban_tah_cek_muh_kod), "'", " ") & "','" & Replace(Trim(ban_tah_sen_muh_kod), "'", " ") & "','" & Replace(Trim(ban_tem_cek_muh_kod), "'", " ") & "','" & Replace(Trim(ban_tem_sen_muh_kod), "'", " ") & "', '" & Replace(Trim(ban_mus_krdrkart_muh_kod), "'", " ") & "','" & Replace(Trim(ban_frm_krdrkart_muh_kod), "'", " ") & "','" & Replace(Trim(ban_must_havale_sozu_muh_kodu), "'", " ") & "','" & Replace(Trim(ban_firma_havale_emri_muh_kodu), "'", " ") & "'," & ban_doviz_cinsi & "," & modMain.CommaToPoint(ban_vade_fark_yuzde) & "," & modMain.CommaToPoint(ban_kredi_tavan) & "," & modMain.CommaToPoint(ban_risk_tavan) & "," & ban_nakakincelenmesi & ",'" & Replace(Trim(ban_TCMB_Kodu), "'", " ") & "', '" & Replace(Trim(ban_TCMB_Sube_Kodu), "'", " ") & "','" & Replace(Trim(ban_TCMB_Il_kodu), "'", " ") & "','" & Replace(Trim(ban_musteri_no), "'", " ") & "'," & ban_Ayni_banka_tahsil_suresi & "," & ban_baska_banka_tahsil_suresi & "," & ban_odul_katkisi_hesap_cinsi & ",'" & Replace(Trim(ban_odul_katkisi_hesabi), "'", " ") & "'," & ban_servis_komisyon_hesap_cinsi & ",'" & Replace(Trim(ban_servis_komisyon_hesabi), "'", " ") & "'," & ban_erken_odm_faiz_hesap_cinsi & ", '" & Replace(Trim(ban_erken_odm_faiz_hesabi), "'", " ") & "','" & Replace(Trim(ban_pos_tahsilat_cari_hesabi), "'", " ") & "' )" & vbCrLf
            ' @@IDENTITY in these two lines refers to the row from the INSERT above.
            ' ban_RECid_RECno is set equal to the new ban_RECno, and the number is placed in
            ' @ban_RECno.
            UploadToServerQuery = UploadToServerQuery & _
                         "UPDATE BANKALAR SET ban_RECid_RECno=ban_RECno WHERE ban_RECno=@@IDENTITY" & vbCrLf
            UploadToServerQuery = UploadToServerQuery & _
                         "SELECT @ban_RECno=@@IDENTITY" & vbCrLf
        Else
            ' The update path leaves ban_create_date untouched and sets ban_lastup_date to
            ' GETDATE(). It then puts the already known number into @ban_RECno, so the caller
            ' reads the result the same way in both branches.
            UploadToServerQuery = "UPDATE BANKALAR SET ban_RECid_DBCno = " & ban_RECid_DBCno & ",ban_RECid_RECno = " & ban_RECid_RECno & ",ban_SpecRECNo = " & ban_SpecRECNo & ",ban_iptal = " & ban_iptal & ",ban_fileid = " & ban_fileid & ",ban_hidden = " & ban_hidden & ",ban_kilitli = " & ban_kilitli & ",ban_degisti = " & ban_degisti & ",ban_CheckSum = " & ban_CheckSum & ",ban_create_user = " & ban_create_user & ",ban_lastup_user = " & ban_lastup_user & ",ban_lastup_date = GETDATE(),ban_special1 = '" & Replace(Trim(ban_special1), "'", " ") & "',ban_special2 = '" & Replace(Trim(ban_special2), "'", " ") & "',ban_special3 = '" & Replace(Trim(ban_special3), "'", " ") & "',ban_kod = '" & Replace(Trim(ban_kod), "'", " ") & "',ban_ismi = '" & Replace(Trim(ban_ismi), "'", " ") & "',ban_sube = '" & Replace(Trim(ban_sube), "'", " ") & "',ban_hesapno = '" & Replace(Trim(ban_hesapno), "'", " ") & "',ban_firma_no = " & ban_firma_no & ",ban_hesap_tip = " & ban_hesap_tip & ",ban_mevduat_tip = " & ban_mevduat_tip & ",ban_kredi_tip = " & ban_kredi_tip & ",ban_muh_kod = '" & Replace(Trim(ban_muh_kod), "'", " ") & "',ban_ver_cek_muh_kod = '" & Replace(Trim(ban_ver_cek_muh_kod), "'", " ") & "',ban_tah_cek_muh_kod = '" & Replace(Trim(ban_tah_cek_muh_kod), "'", " ") & "',ban_tah_sen_muh_kod = '" & Replace(Trim(ban_tah_sen_muh_kod), "'", " ") & "',ban_tem_cek_muh_kod = '" & Replace(Trim(ban_tem_cek_muh_kod), "'", " ") & "',ban_tem_sen_muh_kod = '" & Replace(Trim(ban_tem_sen_muh_kod), "'", " ") & "',ban_mus_krdrkart_muh_kod = '" & Replace(Trim(ban_mus_krdrkart_muh_kod), "'", " ") & "',ban_frm_krdrkart_muh_kod = '" & Replace(Trim(ban_frm_krdrkart_muh_kod), "'", " ") & "',ban_must_havale_sozu_muh_kodu = '" & Replace(Trim(ban_must_havale_sozu_muh_kodu), "'", " ") & "',ban_firma_havale_emri_muh_kodu = '" & Replace(Trim(ban_firma_havale_emri_muh_kodu), "'", " ") & "',ban_doviz_cinsi = " & ban_doviz_cinsi & ",ban_vade_fark_yuzde = " & modMain.CommaToPoint(ban_vade_fark_yuzde) & ",ban_kredi_tavan = " & modMain.CommaToPoint(ban_kredi_tavan) & ",ban_risk_tavan = " & modMain.CommaToPoint(ban_risk_tavan) & ",ban_nakakincelenmesi = " & ban_nakakincelenmesi & ",ban_TCMB_Kodu = '" & Replace(Trim(ban_TCMB_Kodu), "'", " ") & "',ban_TCMB_Sube_Kodu = '" & Replace(Trim(ban_TCMB_Sube_Kodu), "'", " ") & "',ban_TCMB_Il_kodu = '" & Replace(Trim(ban_TCMB_Il_kodu), "'", " ") & "',ban_musteri_no = '" & Replace(Trim(ban_musteri_no), "'", " ") & "',ban_Ayni_banka_tahsil_suresi = " & ban_Ayni_banka_tahsil_suresi & ",ban_baska_banka_tahsil_suresi = " & ban_baska_banka_tahsil_suresi & ",ban_odul_katkisi_hesap_cinsi = " & ban_odul_katkisi_hesap_cinsi & ",ban_odul_katkisi_hesabi = '" & Replace(Trim(ban_odul_katkisi_hesabi), "'", " ") & "',ban_servis_komisyon_hesap_cinsi = " & ban_servis_komisyon_hesap_cinsi & ",ban_servis_komisyon_hesabi = '" & Replace(Trim(ban_servis_komisyon_hesabi), "'", " ") & "',ban_erken_odm_faiz_hesap_cinsi = " & ban_erken_odm_faiz_hesap_cinsi & ",ban_erken_odm_faiz_hesabi = '" & Replace(Trim(ban_erken_odm_faiz_hesabi), "'", " ") & "',ban_pos_tahsilat_cari_hesabi = '" & Replace(Trim(ban_pos_tahsilat_cari_hesabi), "'", " ") & "' WHERE ban_RECno = " & ban_RECno
            UploadToServerQuery = UploadToServerQuery & vbCrLf & _
                         "SELECT @ban_RECno=" & ban_RECno & vbCrLf
        End If

        ' Exit Function returns whatever text has accumulated in the function name. SonucQuery is
        ' used only by the error path.
        Exit Function

L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return SonucQuery
    End Function

    ''' <summary>
    ''' Passes this object's table name to modDatabase.DownloadSysObjs.
    ''' </summary>
    Public Sub DownloadSysObjects()

        modDatabase.DownloadSysObjs(pTABLENAME)

    End Sub


    ''' <summary>
    ''' Column list used for server reads and writes by GenerateSelectQuery,
    ''' GenerateInsertQueryOnline and GenerateUpdateQueryOnline. It has the same columns as the
    ''' local insert minus bTransfer, each with flag False and size 0, and the values come from the
    ''' fields at the time of the call.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim fList As New clsFieldList
        With fList
            .Add(New clsFieldL("ban_RECno", "int", ban_RECno, 0, False, 0))
            .Add(New clsFieldL("ban_RECid_DBCno", "int", ban_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("ban_RECid_RECno", "int", ban_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("ban_SpecRECNo", "int", ban_SpecRECNo, 0, False, 0))
            .Add(New clsFieldL("ban_iptal", "int", ban_iptal, 0, False, 0))
            .Add(New clsFieldL("ban_fileid", "int", ban_fileid, 0, False, 0))
            .Add(New clsFieldL("ban_hidden", "int", ban_hidden, 0, False, 0))
            .Add(New clsFieldL("ban_kilitli", "int", ban_kilitli, 0, False, 0))
            .Add(New clsFieldL("ban_degisti", "int", ban_degisti, 0, False, 0))
            .Add(New clsFieldL("ban_CheckSum", "int", ban_CheckSum, 0, False, 0))
            .Add(New clsFieldL("ban_create_user", "int", ban_create_user, 0, False, 0))
            .Add(New clsFieldL("ban_create_date", "datetime", ban_create_date, 0, False, 0))
            .Add(New clsFieldL("ban_lastup_user", "int", ban_lastup_user, 0, False, 0))
            .Add(New clsFieldL("ban_lastup_date", "datetime", ban_lastup_date, 0, False, 0))
            .Add(New clsFieldL("ban_special1", "nvarchar", ban_special1, "", False, 0))
            .Add(New clsFieldL("ban_special2", "nvarchar", ban_special2, "", False, 0))
            .Add(New clsFieldL("ban_special3", "nvarchar", ban_special3, "", False, 0))
            .Add(New clsFieldL("ban_kod", "nvarchar", ban_kod, "", False, 0))
            .Add(New clsFieldL("ban_ismi", "nvarchar", ban_ismi, "", False, 0))
            .Add(New clsFieldL("ban_sube", "nvarchar", ban_sube, "", False, 0))
            .Add(New clsFieldL("ban_hesapno", "nvarchar", ban_hesapno, "", False, 0))
            .Add(New clsFieldL("ban_firma_no", "int", ban_firma_no, 0, False, 0))
            .Add(New clsFieldL("ban_hesap_tip", "int", ban_hesap_tip, 0, False, 0))
            .Add(New clsFieldL("ban_mevduat_tip", "int", ban_mevduat_tip, 0, False, 0))
            .Add(New clsFieldL("ban_kredi_tip", "int", ban_kredi_tip, 0, False, 0))
            .Add(New clsFieldL("ban_muh_kod", "nvarchar", ban_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_ver_cek_muh_kod", "nvarchar", ban_ver_cek_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_tah_cek_muh_kod", "nvarchar", ban_tah_cek_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_tah_sen_muh_kod", "nvarchar", ban_tah_sen_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_tem_cek_muh_kod", "nvarchar", ban_tem_cek_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_tem_sen_muh_kod", "nvarchar", ban_tem_sen_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_mus_krdrkart_muh_kod", "nvarchar", ban_mus_krdrkart_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_frm_krdrkart_muh_kod", "nvarchar", ban_frm_krdrkart_muh_kod, "", False, 0))
            .Add(New clsFieldL("ban_must_havale_sozu_muh_kodu", "nvarchar", ban_must_havale_sozu_muh_kodu, "", False, 0))
            .Add(New clsFieldL("ban_firma_havale_emri_muh_kodu", "nvarchar", ban_firma_havale_emri_muh_kodu, "", False, 0))
            .Add(New clsFieldL("ban_doviz_cinsi", "int", ban_doviz_cinsi, 0, False, 0))
            .Add(New clsFieldL("ban_vade_fark_yuzde", "float", ban_vade_fark_yuzde, 0, False, 0))
            .Add(New clsFieldL("ban_kredi_tavan", "float", ban_kredi_tavan, 0, False, 0))
            .Add(New clsFieldL("ban_risk_tavan", "float", ban_risk_tavan, 0, False, 0))
            .Add(New clsFieldL("ban_nakakincelenmesi", "int", ban_nakakincelenmesi, 0, False, 0))
            .Add(New clsFieldL("ban_TCMB_Kodu", "nvarchar", ban_TCMB_Kodu, "", False, 0))
            .Add(New clsFieldL("ban_TCMB_Sube_Kodu", "nvarchar", ban_TCMB_Sube_Kodu, "", False, 0))
            .Add(New clsFieldL("ban_TCMB_Il_kodu", "nvarchar", ban_TCMB_Il_kodu, "", False, 0))
            .Add(New clsFieldL("ban_musteri_no", "nvarchar", ban_musteri_no, "", False, 0))
            .Add(New clsFieldL("ban_Ayni_banka_tahsil_suresi", "int", ban_Ayni_banka_tahsil_suresi, 0, False, 0))
            .Add(New clsFieldL("ban_baska_banka_tahsil_suresi", "int", ban_baska_banka_tahsil_suresi, 0, False, 0))
            .Add(New clsFieldL("ban_odul_katkisi_hesap_cinsi", "int", ban_odul_katkisi_hesap_cinsi, 0, False, 0))
            .Add(New clsFieldL("ban_odul_katkisi_hesabi", "nvarchar", ban_odul_katkisi_hesabi, "", False, 0))
            .Add(New clsFieldL("ban_servis_komisyon_hesap_cinsi", "int", ban_servis_komisyon_hesap_cinsi, 0, False, 0))
            .Add(New clsFieldL("ban_servis_komisyon_hesabi", "nvarchar", ban_servis_komisyon_hesabi, "", False, 0))
            .Add(New clsFieldL("ban_erken_odm_faiz_hesap_cinsi", "int", ban_erken_odm_faiz_hesap_cinsi, 0, False, 0))
            .Add(New clsFieldL("ban_erken_odm_faiz_hesabi", "nvarchar", ban_erken_odm_faiz_hesabi, "", False, 0))
            .Add(New clsFieldL("ban_pos_tahsilat_cari_hesabi", "nvarchar", ban_pos_tahsilat_cari_hesabi, "", False, 0))

        End With
        Return fList
    End Function


    ''' <summary>
    ''' Column description passed to AddColumnsFromDefaultFieldList when the local table is created.
    ''' Here the last argument varies per column (4, 2, 16, 25, 40 and so on), text defaults are the
    ''' SQL literal "''", and the flag is True.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim DFL As New clsFieldList
        With DFL
            .Add(New clsFieldL("ban_RECno", "int", ban_RECno, 0, True, 4))
            .Add(New clsFieldL("ban_RECid_DBCno", "int", ban_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("ban_RECid_RECno", "int", ban_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("ban_SpecRECNo", "int", ban_SpecRECNo, 0, True, 4))
            .Add(New clsFieldL("ban_iptal", "int", ban_iptal, 0, True, 2))
            .Add(New clsFieldL("ban_fileid", "int", ban_fileid, 0, True, 2))
            .Add(New clsFieldL("ban_hidden", "int", ban_hidden, 0, True, 2))
            .Add(New clsFieldL("ban_kilitli", "int", ban_kilitli, 0, True, 2))
            .Add(New clsFieldL("ban_degisti", "int", ban_degisti, 0, True, 2))
            .Add(New clsFieldL("ban_CheckSum", "int", ban_CheckSum, 0, True, 4))
            .Add(New clsFieldL("ban_create_user", "int", ban_create_user, 0, True, 2))
            .Add(New clsFieldL("ban_create_date", "datetime", ban_create_date, 0, True, 16))
            .Add(New clsFieldL("ban_lastup_user", "int", ban_lastup_user, 0, True, 2))
            .Add(New clsFieldL("ban_lastup_date", "datetime", ban_lastup_date, 0, True, 16))
            .Add(New clsFieldL("ban_special1", "nvarchar", ban_special1, "''", True, 4))
            .Add(New clsFieldL("ban_special2", "nvarchar", ban_special2, "''", True, 4))
            .Add(New clsFieldL("ban_special3", "nvarchar", ban_special3, "''", True, 4))
            .Add(New clsFieldL("ban_kod", "nvarchar", ban_kod, "''", True, 25))
            .Add(New clsFieldL("ban_ismi", "nvarchar", ban_ismi, "''", True, 50))
            .Add(New clsFieldL("ban_sube", "nvarchar", ban_sube, "''", True, 50))
            .Add(New clsFieldL("ban_hesapno", "nvarchar", ban_hesapno, "''", True, 30))
            .Add(New clsFieldL("ban_firma_no", "int", ban_firma_no, 0, True, 4))
            .Add(New clsFieldL("ban_hesap_tip", "int", ban_hesap_tip, 0, True, 1))
            .Add(New clsFieldL("ban_mevduat_tip", "int", ban_mevduat_tip, 0, True, 1))
            .Add(New clsFieldL("ban_kredi_tip", "int", ban_kredi_tip, 0, True, 1))
            .Add(New clsFieldL("ban_muh_kod", "nvarchar", ban_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_ver_cek_muh_kod", "nvarchar", ban_ver_cek_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_tah_cek_muh_kod", "nvarchar", ban_tah_cek_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_tah_sen_muh_kod", "nvarchar", ban_tah_sen_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_tem_cek_muh_kod", "nvarchar", ban_tem_cek_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_tem_sen_muh_kod", "nvarchar", ban_tem_sen_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_mus_krdrkart_muh_kod", "nvarchar", ban_mus_krdrkart_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_frm_krdrkart_muh_kod", "nvarchar", ban_frm_krdrkart_muh_kod, "''", True, 40))
            .Add(New clsFieldL("ban_must_havale_sozu_muh_kodu", "nvarchar", ban_must_havale_sozu_muh_kodu, "''", True, 40))
            .Add(New clsFieldL("ban_firma_havale_emri_muh_kodu", "nvarchar", ban_firma_havale_emri_muh_kodu, "''", True, 40))
            .Add(New clsFieldL("ban_doviz_cinsi", "int", ban_doviz_cinsi, 0, True, 1))
            .Add(New clsFieldL("ban_vade_fark_yuzde", "float", ban_vade_fark_yuzde, 0, True, 8))
            .Add(New clsFieldL("ban_kredi_tavan", "float", ban_kredi_tavan, 0, True, 8))
            .Add(New clsFieldL("ban_risk_tavan", "float", ban_risk_tavan, 0, True, 8))
            .Add(New clsFieldL("ban_nakakincelenmesi", "int", ban_nakakincelenmesi, 0, True, 2))
            .Add(New clsFieldL("ban_TCMB_Kodu", "nvarchar", ban_TCMB_Kodu, "''", True, 4))
            .Add(New clsFieldL("ban_TCMB_Sube_Kodu", "nvarchar", ban_TCMB_Sube_Kodu, "''", True, 8))
            .Add(New clsFieldL("ban_TCMB_Il_kodu", "nvarchar", ban_TCMB_Il_kodu, "''", True, 3))
            .Add(New clsFieldL("ban_musteri_no", "nvarchar", ban_musteri_no, "''", True, 30))
            .Add(New clsFieldL("ban_Ayni_banka_tahsil_suresi", "int", ban_Ayni_banka_tahsil_suresi, 0, True, 1))
            .Add(New clsFieldL("ban_baska_banka_tahsil_suresi", "int", ban_baska_banka_tahsil_suresi, 0, True, 1))
            .Add(New clsFieldL("ban_odul_katkisi_hesap_cinsi", "int", ban_odul_katkisi_hesap_cinsi, 0, True, 1))
            .Add(New clsFieldL("ban_odul_katkisi_hesabi", "nvarchar", ban_odul_katkisi_hesabi, "''", True, 25))
            .Add(New clsFieldL("ban_servis_komisyon_hesap_cinsi", "int", ban_servis_komisyon_hesap_cinsi, 0, True, 1))
            .Add(New clsFieldL("ban_servis_komisyon_hesabi", "nvarchar", ban_servis_komisyon_hesabi, "''", True, 25))
            .Add(New clsFieldL("ban_erken_odm_faiz_hesap_cinsi", "int", ban_erken_odm_faiz_hesap_cinsi, 0, True, 1))
            .Add(New clsFieldL("ban_erken_odm_faiz_hesabi", "nvarchar", ban_erken_odm_faiz_hesabi, "''", True, 25))
            .Add(New clsFieldL("ban_pos_tahsilat_cari_hesabi", "nvarchar", ban_pos_tahsilat_cari_hesabi, "''", True, 25))


        End With
        Return DFL
    End Function

    ''' <summary>
    ''' Copies the current reader row into the given object, with the same fallbacks as
    ''' Select_Local. Because of On Error Resume Next, a missing column or a failed conversion
    ''' leaves that one field unchanged while the rest are still copied, and the caller receives no
    ''' error signal.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cBANKALAR As clsBANKALAR)
        On Error Resume Next
        With cBANKALAR

            .ban_RECno = IfDBNull(dr.Item("ban_RECno"), 0)
            .ban_RECid_DBCno = IfDBNull(dr.Item("ban_RECid_DBCno"), 0)
            .ban_RECid_RECno = IfDBNull(dr.Item("ban_RECid_RECno"), 0)
            .ban_SpecRECNo = IfDBNull(dr.Item("ban_SpecRECNo"), 0)
            .ban_iptal = IfDBNull(dr.Item("ban_iptal"), 0)
            .ban_fileid = IfDBNull(dr.Item("ban_fileid"), 0)
            .ban_hidden = IfDBNull(dr.Item("ban_hidden"), 0)
            .ban_kilitli = IfDBNull(dr.Item("ban_kilitli"), 0)
            .ban_degisti = IfDBNull(dr.Item("ban_degisti"), 0)
            .ban_CheckSum = IfDBNull(dr.Item("ban_CheckSum"), 0)
            .ban_create_user = IfDBNull(dr.Item("ban_create_user"), 0)
            .ban_create_date = IfDBNull(dr.Item("ban_create_date"), DateSerial(1900, 1, 1))
            .ban_lastup_user = IfDBNull(dr.Item("ban_lastup_user"), 0)
            .ban_lastup_date = IfDBNull(dr.Item("ban_lastup_date"), DateSerial(1900, 1, 1))
            .ban_special1 = IfDBNull(dr.Item("ban_special1"), "")
            .ban_special2 = IfDBNull(dr.Item("ban_special2"), "")
            .ban_special3 = IfDBNull(dr.Item("ban_special3"), "")
            .ban_kod = IfDBNull(dr.Item("ban_kod"), "")
            .ban_ismi = IfDBNull(dr.Item("ban_ismi"), "")
            .ban_sube = IfDBNull(dr.Item("ban_sube"), "")
            .ban_hesapno = IfDBNull(dr.Item("ban_hesapno"), "")
            .ban_firma_no = IfDBNull(dr.Item("ban_firma_no"), 0)
            .ban_hesap_tip = IfDBNull(dr.Item("ban_hesap_tip"), 0)
            .ban_mevduat_tip = IfDBNull(dr.Item("ban_mevduat_tip"), 0)
            .ban_kredi_tip = IfDBNull(dr.Item("ban_kredi_tip"), 0)
            .ban_muh_kod = IfDBNull(dr.Item("ban_muh_kod"), "")
            .ban_ver_cek_muh_kod = IfDBNull(dr.Item("ban_ver_cek_muh_kod"), "")
            .ban_tah_cek_muh_kod = IfDBNull(dr.Item("ban_tah_cek_muh_kod"), "")
            .ban_tah_sen_muh_kod = IfDBNull(dr.Item("ban_tah_sen_muh_kod"), "")
            .ban_tem_cek_muh_kod = IfDBNull(dr.Item("ban_tem_cek_muh_kod"), "")
            .ban_tem_sen_muh_kod = IfDBNull(dr.Item("ban_tem_sen_muh_kod"), "")
            .ban_mus_krdrkart_muh_kod = IfDBNull(dr.Item("ban_mus_krdrkart_muh_kod"), "")
            .ban_frm_krdrkart_muh_kod = IfDBNull(dr.Item("ban_frm_krdrkart_muh_kod"), "")
            .ban_must_havale_sozu_muh_kodu = IfDBNull(dr.Item("ban_must_havale_sozu_muh_kodu"), "")
            .ban_firma_havale_emri_muh_kodu = IfDBNull(dr.Item("ban_firma_havale_emri_muh_kodu"), "")
            .ban_doviz_cinsi = IfDBNull(dr.Item("ban_doviz_cinsi"), 0)
            .ban_vade_fark_yuzde = IfDBNull(dr.Item("ban_vade_fark_yuzde"), 0)
            .ban_kredi_tavan = IfDBNull(dr.Item("ban_kredi_tavan"), 0)
            .ban_risk_tavan = IfDBNull(dr.Item("ban_risk_tavan"), 0)
            .ban_nakakincelenmesi = IfDBNull(dr.Item("ban_nakakincelenmesi"), 0)
            .ban_TCMB_Kodu = IfDBNull(dr.Item("ban_TCMB_Kodu"), "")
            .ban_TCMB_Sube_Kodu = IfDBNull(dr.Item("ban_TCMB_Sube_Kodu"), "")
            .ban_TCMB_Il_kodu = IfDBNull(dr.Item("ban_TCMB_Il_kodu"), "")
            .ban_musteri_no = IfDBNull(dr.Item("ban_musteri_no"), "")
            .ban_Ayni_banka_tahsil_suresi = IfDBNull(dr.Item("ban_Ayni_banka_tahsil_suresi"), 0)
            .ban_baska_banka_tahsil_suresi = IfDBNull(dr.Item("ban_baska_banka_tahsil_suresi"), 0)
            .ban_odul_katkisi_hesap_cinsi = IfDBNull(dr.Item("ban_odul_katkisi_hesap_cinsi"), 0)
            .ban_odul_katkisi_hesabi = IfDBNull(dr.Item("ban_odul_katkisi_hesabi"), "")
            .ban_servis_komisyon_hesap_cinsi = IfDBNull(dr.Item("ban_servis_komisyon_hesap_cinsi"), 0)
            .ban_servis_komisyon_hesabi = IfDBNull(dr.Item("ban_servis_komisyon_hesabi"), "")
            .ban_erken_odm_faiz_hesap_cinsi = IfDBNull(dr.Item("ban_erken_odm_faiz_hesap_cinsi"), 0)
            .ban_erken_odm_faiz_hesabi = IfDBNull(dr.Item("ban_erken_odm_faiz_hesabi"), "")
            .ban_pos_tahsilat_cari_hesabi = IfDBNull(dr.Item("ban_pos_tahsilat_cari_hesabi"), "")
        End With

    End Sub

End Class
