Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' Mirrors one row of the VERI_TABANLARI table in public fields and moves it between a local SQL
''' Server CE database on dbConnCE and a remote SQL Server on dbConn. The constructor creates the
''' local table when it is missing. Insert_Local, Update_Local, Delete_Local and Select_Local work
''' on the local copy keyed by DB_RECno, while Select_Online and UploadToServer read and write the
''' server row. Download_All_FromServer loads each server row into these same fields and then calls
''' Insert_Local or Update_Local, so the row methods share the object's field state and each call
''' overwrites it. The server methods open dbConn when needed and close it again only if they opened
''' it.
''' </summary>
Public Class clsVERI_TABANLARI
    ''' <summary>
    ''' DB_RECno is the key in every local SELECT, UPDATE and DELETE and in the server UPDATE. A
    ''' value of 0 means the row has no number yet: Insert_Local then assigns the local maximum plus
    ''' one, and UploadToServer takes its insert branch.
    ''' </summary>
    Public DB_RECno As Long '[DB_RECno] [int] NOT NULL ,
    Public DB_RECid_DBCno As Integer '[DB_RECid_DBCno] [int] NOT NULL ,
    Public DB_RECid_RECno As Long '[DB_RECid_RECno] [int] NOT NULL ,
    Public DB_SpecRECno As Long '[DB_SpecRECno] [int] NOT NULL ,
    ''' <summary>
    ''' Columns declared as bit on the server are held here as Long and stored as INT locally, so 0
    ''' and 1 are the expected values; the same holds for DB_hidden, DB_kilitli, DB_degisti and the
    ''' three _fl fields.
    ''' </summary>
    Public DB_iptal As Long '[DB_iptal] [bit] NOT NULL ,
    Public DB_fileid As Integer '[DB_fileid] [smallint] NOT NULL ,
    Public DB_hidden As Long '[DB_hidden] [bit] NOT NULL ,
    Public DB_kilitli As Long '[DB_kilitli] [bit] NOT NULL ,
    Public DB_degisti As Long '[DB_degisti] [bit] NOT NULL ,
    Public DB_checksum As Long '[DB_checksum] [int] NOT NULL ,
    ''' <summary>
    ''' On a server insert both user columns are replaced by glb_User_no; on a server update they
    ''' are sent as held in these fields.
    ''' </summary>
    Public DB_create_user As Integer '[DB_create_user] [smallint] NOT NULL ,
    ''' <summary>
    ''' UploadToServer never sends either date field: the server stamps GETDATE() instead. Locally
    ''' they go through SQLDateTime, and when read back as DBNull they take the same DateSerial
    ''' value that New assigns.
    ''' </summary>
    Public DB_create_date As Date '[DB_create_date] [datetime] NOT NULL ,
    Public DB_lastup_user As Integer '[DB_lastup_user] [smallint] NOT NULL ,
    Public DB_lastup_date As Date '[DB_lastup_date] [datetime] NOT NULL ,
    ''' <summary>
    ''' Every string field is trimmed and has each single quote turned into a space before it is
    ''' placed inside a quoted SQL literal, so a value like AB'C is stored as AB C.
    ''' </summary>
    Public DB_special1 As String '[DB_special1] [nvarchar] (4) NOT NULL ,
    Public DB_special2 As String '[DB_special2] [nvarchar] (4) NOT NULL ,
    Public DB_special3 As String '[DB_special3] [nvarchar] (4) NOT NULL ,
    Public DB_kod As String '[DB_kod] [nvarchar] (25) NOT NULL ,
    Public DB_isim As String '[DB_isim] [nvarchar] (50) NOT NULL ,
    Public DB_merkez_server_name As String '[DB_merkez_server_name] [nvarchar] (80) NOT NULL ,
    Public DB_merkez_db_kodu As String '[DB_merkez_db_kodu] [nvarchar] (25) NOT NULL ,
    ''' <summary>
    ''' Held as Byte although the column is int, so only values from 0 to 255 can be read into it;
    ''' the same applies to DB_alternatif_doviz and DB_maliyil_baslangic_ayi.
    ''' </summary>
    Public DB_yerli_doviz_cins As Byte '[DB_yerli_doviz_cins] [int] NOT NULL ,
    Public DB_alternatif_doviz As Byte '[DB_alternatif_doviz] [int] NOT NULL ,
    Public DB_online_fl As Long '[DB_online_fl] [bit] NOT NULL ,
    Public DB_sube_fl As Long '[DB_sube_fl] [bit] NOT NULL ,
    Public DB_gizli_fl As Long '[DB_gizli_fl] [bit] NOT NULL ,
    Public DB_maliyil_baslangic_ayi As Byte '[DB_maliyil_baslangic_ayi] [int] NOT NULL ,
    Public DB_MCeki_seri As String '[DB_MCeki_seri] [nvarchar] (2) NOT NULL ,
    Public DB_MSen_seri As String '[DB_MSen_seri] [nvarchar] (2) NOT NULL ,
    Public DB_KnCek_seri As String '[DB_KnCek_seri] [nvarchar] (2) NOT NULL ,
    Public DB_KnSen_seri As String '[DB_KnSen_seri] [nvarchar] (2) NOT NULL ,
    Public DB_MHavSoz_seri As String '[DB_MHavSoz_seri] [nvarchar] (2) NOT NULL ,
    Public DB_MOdSoz_seri As String '[DB_MOdSoz_seri] [nvarchar] (2) NOT NULL ,
    Public DB_MKrKrt_seri As String '[DB_MKrKrt_seri] [nvarchar] (2) NOT NULL ,

    ''' <summary>
    ''' Local-only column: Insert_Local and Update_Local write it and Select_Local reads it, but no
    ''' server query in this class touches it. Downloaded rows therefore keep whatever value the
    ''' object already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' SQL condition appended right after "WHERE 1=1", so it must start with AND, for example " AND
    ''' DB_sube_fl=1". Download_All_FromServer applies it to the local MAX(DB_lastup_date) query and
    ''' to both server queries.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Builds the local table with an extra MID identity column as primary key and a local
    ''' bTransfer column, mapping each server column to INT, DATETIME or nVARCHAR with a default,
    ''' bit columns included. DB_RECno carries no unique constraint here; its uniqueness rests on
    ''' Insert_Local's numbering and the download's existence check. New calls this only when
    ''' INFORMATION_SCHEMA shows no VERI_TABANLARI table, because CREATE TABLE raises an error on an
    ''' existing table.
    ''' </summary>
    Function CreateTable_Local()
        Dim com As New SqlCeCommand
        With com
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE VERI_TABANLARI" & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",DB_RECno INT DEFAULT 0  " & _
            ",DB_RECid_DBCno INT DEFAULT 0 " & _
            ",DB_RECid_RECno INT DEFAULT 0 " & _
            ",DB_SpecRECno INT DEFAULT 0 " & _
            ",DB_iptal INT DEFAULT 0 " & _
            ",DB_fileid INT DEFAULT 0 " & _
            ",DB_hidden INT DEFAULT 0 " & _
            ",DB_kilitli INT DEFAULT 0  " & _
            ",DB_degisti INT DEFAULT 0 " & _
            ",DB_checksum INT DEFAULT 0 " & _
            ",DB_create_user INT DEFAULT 0 " & _
            ",DB_create_date DATETIME DEFAULT 0 " & _
            ",DB_lastup_user INT DEFAULT 0 " & _
            ",DB_lastup_date DATETIME DEFAULT 0 " & _
            ",DB_special1 nVARCHAR(4) " & _
            " DEFAULT '' " & _
            ",DB_special2 nVARCHAR(4) " & _
            " DEFAULT ''" & _
            ",DB_special3 nVARCHAR(4) " & _
            " DEFAULT ''" & _
            ",DB_kod nVARCHAR(25) " & _
            " DEFAULT ''" & _
            ",DB_isim nVARCHAR(50) " & _
            " DEFAULT ''" & _
            ",DB_merkez_server_name nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",DB_merkez_db_kodu nVARCHAR(25) " & _
            " DEFAULT ''" & _
            ",DB_yerli_doviz_cins INT DEFAULT 0  " & _
            ",DB_alternatif_doviz INT DEFAULT 0 " & _
            ",DB_online_fl INT DEFAULT 0 " & _
            ",DB_sube_fl INT DEFAULT 0 " & _
            ",DB_gizli_fl INT DEFAULT 0 " & _
            ",DB_maliyil_baslangic_ayi INT DEFAULT 0 " & _
            ",DB_MCeki_seri nVARCHAR(2) " & _
            " DEFAULT ''" & _
            ",DB_MSen_seri nVARCHAR(2) " & _
            " DEFAULT '' " & _
            ",DB_KnCek_seri nVARCHAR(2) " & _
            " DEFAULT ''" & _
            ",DB_KnSen_seri nVARCHAR(2) " & _
            " DEFAULT ''" & _
            ",DB_MHavSoz_seri nVARCHAR(2) " & _
            " DEFAULT ''" & _
            ",DB_MOdSoz_seri nVARCHAR(2) " & _
            " DEFAULT ''" & _
            ",DB_MKrKrt_seri nVARCHAR(2) " & _
            " DEFAULT ''" & _
            ",bTransfer INT DEFAULT 0" & _
            ")"

            ' dbConnCE must already be open; New checks that before calling here.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Appends the current fields as one new local row. A zero DB_RECno is first replaced by the
    ''' highest local DB_RECno plus one. A non-zero DB_RECno, such as one copied from the server
    ''' during a download, is stored unchanged and is not checked against existing rows.
    ''' </summary>
    Function Insert_Local()

        ' Two commands are used: com only for the numbering query, and comM for the INSERT.
        Dim comM As New SqlCeCommand
        Dim com As New SqlCeCommand
        Dim dr As SqlCeDataReader
        ' Example: a local maximum of 7 gives DB_RECno 8. On an empty table MAX returns NULL, the
        ' field stays 0 and then becomes 1.
        If Me.DB_RECno = 0 Then
            With com
                .Connection = dbConnCE
                ' The maximum is taken over the whole local table; sFilter is not applied here.
                .CommandText = "SELECT MAX(DB_RECno) as MAXID FROM VERI_TABANLARI WHERE 1=1 "
                dr = .ExecuteReader
                ' The nested single-line If skips the assignment for a NULL maximum, so the Long
                ' field never receives DBNull.
                If dr.Read Then If IsDBNull(dr("MAXID")) = False Then Me.DB_RECno = dr("MAXID")
                dr.Close()
                dr.Dispose()
                .Dispose()
                ' The increment sits outside the read test, so it also applies when the table was
                ' empty.
                Me.DB_RECno = Me.DB_RECno + 1
            End With
        End If
        With comM
            .Connection = dbConnCE


            ' Values are concatenated as SQL text: numbers as written, dates through SQLDateTime,
            ' and strings trimmed with quotes replaced. Column and value lists must line up one to
            ' one, so adding a field means adding it to both lists and to CreateTable_Local.
            .CommandText = "INSERT INTO VERI_TABANLARI " & _
            "(DB_RECno, " & _
            "DB_RECid_DBCno," & _
            "DB_RECid_RECno," & _
            "DB_SpecRECno," & _
            "DB_iptal," & _
            "DB_fileid," & _
            "DB_hidden," & _
            "DB_kilitli, " & _
            "DB_degisti," & _
            "DB_checksum," & _
            "DB_create_user," & _
            "DB_create_date," & _
            "DB_lastup_user," & _
            "DB_lastup_date," & _
            "DB_special1, " & _
            "DB_special2," & _
            "DB_special3," & _
            "DB_kod," & _
            "DB_isim," & _
            "DB_merkez_server_name," & _
            "DB_merkez_db_kodu," & _
            "DB_yerli_doviz_cins, " & _
            "DB_alternatif_doviz," & _
            "DB_online_fl," & _
            "DB_sube_fl," & _
            "DB_gizli_fl," & _
            "DB_maliyil_baslangic_ayi," & _
            "DB_MCeki_seri," & _
            "DB_MSen_seri, " & _
            "DB_KnCek_seri," & _
            "DB_KnSen_seri," & _
            "DB_MHavSoz_seri," & _
            "DB_MOdSoz_seri," & _
            "DB_MKrKrt_seri," & _
            "bTransfer" & _
            ") VALUES (" & _
            Me.DB_RECno & ", " & _
            Me.DB_RECid_DBCno & "," & _
            Me.DB_RECid_RECno & "," & _
            Me.DB_SpecRECno & "," & _
            Me.DB_iptal & "," & _
            Me.DB_fileid & "," & _
            Me.DB_hidden & "," & _
            Me.DB_kilitli & ", " & _
            Me.DB_degisti & "," & _
            Me.DB_checksum & "," & _
           Me.DB_create_user & "," & _
               SQLDateTime(Me.DB_create_date) & "," & _
               Me.DB_lastup_user & "," & _
               SQLDateTime(Me.DB_lastup_date) & ",'" & _
                Replace(Trim(Me.DB_special1), "'", " ") & "', '" & _
                Replace(Trim(Me.DB_special2), "'", " ") & "','" & _
                Replace(Trim(Me.DB_special3), "'", " ") & "','" & _
                Replace(Trim(Me.DB_kod), "'", " ") & "','" & _
                Replace(Trim(Me.DB_isim), "'", " ") & "','" & _
                Replace(Trim(Me.DB_merkez_server_name), "'", " ") & "','" & _
                Replace(Trim(Me.DB_merkez_db_kodu), "'", " ") & "'," & _
                Me.DB_yerli_doviz_cins & ", " & _
                Me.DB_alternatif_doviz & "," & _
                Me.DB_online_fl & "," & _
                Me.DB_sube_fl & "," & _
                Me.DB_gizli_fl & "," & _
                Me.DB_maliyil_baslangic_ayi & ",'" & _
                Replace(Trim(Me.DB_MCeki_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MSen_seri), "'", " ") & "', '" & _
                Replace(Trim(Me.DB_KnCek_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_KnSen_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MHavSoz_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MOdSoz_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MKrKrt_seri), "'", " ") & "'," & Me.bTransfer & _
                ")"

            ' There is no error handler, so an exception from the database reaches the caller and
            ' the command is not disposed.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every local row whose DB_RECno equals the field, including DB_RECno itself and
    ''' bTransfer. When no row matches, nothing is written and no row is added, so a caller that may
    ''' hold a new row must check for it first, as Download_All_FromServer does.
    ''' </summary>
    Function Update_Local()

        Dim com As New SqlCeCommand
        With com
            .Connection = dbConnCE
            .CommandText = "UPDATE VERI_TABANLARI SET " & _
                    "DB_RECno = " & Me.DB_RECno & ",DB_RECid_DBCno = " & Me.DB_RECid_DBCno & ",DB_RECid_RECno = " & Me.DB_RECid_RECno & ",DB_SpecRECno = " & Me.DB_SpecRECno & ",DB_iptal = " & Me.DB_iptal & ",DB_fileid = " & Me.DB_fileid & ",DB_hidden = " & Me.DB_hidden & ",DB_kilitli = " & Me.DB_kilitli & ",DB_degisti = " & Me.DB_degisti & ",DB_checksum = " & Me.DB_checksum & ",DB_create_user = " & Me.DB_create_user & ",DB_create_date = " & _
            SQLDateTime(Me.DB_create_date) & _
            ",DB_lastup_user = " & Me.DB_lastup_user & ",DB_lastup_date = " & SQLDateTime(Me.DB_lastup_date) & ",DB_special1 = '" & Replace(Trim(Me.DB_special1), "'", " ") & "',DB_special2 = '" & Replace(Trim(Me.DB_special2), "'", " ") & "',DB_special3 = '" & Replace(Trim(Me.DB_special3), "'", " ") & "',DB_kod = '" & Replace(Trim(Me.DB_kod), "'", " ") & "',DB_isim = '" & Replace(Trim(Me.DB_isim), "'", " ") & "',DB_merkez_server_name = '" & Replace(Trim(Me.DB_merkez_server_name), "'", " ") & "',DB_merkez_db_kodu = '" & Replace(Trim(Me.DB_merkez_db_kodu), "'", " ") & "',DB_yerli_doviz_cins = " & Me.DB_yerli_doviz_cins & ",DB_alternatif_doviz = " & Me.DB_alternatif_doviz & ",DB_online_fl = " & Me.DB_online_fl & ",DB_sube_fl = " & Me.DB_sube_fl & ",DB_gizli_fl = " & Me.DB_gizli_fl & ",DB_maliyil_baslangic_ayi = " & Me.DB_maliyil_baslangic_ayi & ",DB_MCeki_seri = '" & Replace(Trim(Me.DB_MCeki_seri), "'", " ") & "',DB_MSen_seri = '" & Replace(Trim(Me.DB_MSen_seri), "'", " ") & "',DB_KnCek_seri = '" & Replace(Trim(Me.DB_KnCek_seri), "'", " ") & "',DB_KnSen_seri = '" & Replace(Trim(Me.DB_KnSen_seri), "'", " ") & "',DB_MHavSoz_seri = '" & Replace(Trim(Me.DB_MHavSoz_seri), "'", " ") & "',DB_MOdSoz_seri = '" & Replace(Trim(Me.DB_MOdSoz_seri), "'", " ") & "',DB_MKrKrt_seri = '" & Replace(Trim(Me.DB_MKrKrt_seri), "'", " ") & "' ,bTransfer = " & Me.bTransfer & " WHERE DB_RECno = " & Me.DB_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with the current DB_RECno. The field values stay in the object, so a
    ''' later Insert_Local with the same non-zero DB_RECno writes the row back.
    ''' </summary>
    Sub Delete_Local()
        Dim com As New SqlCeCommand
        With com
            .Connection = dbConnCE
            .CommandText = "DELETE FROM VERI_TABANLARI WHERE DB_RECno = " & Me.DB_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row with the current DB_RECno into the fields. It returns False only when
    ''' dbConnCE is not open. After the query it returns True whether or not a row matched; when
    ''' none matched, the fields keep their previous values.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim com As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bRet As Boolean = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With com
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM VERI_TABANLARI WHERE DB_RECno = " & Me.DB_RECno
            dr = .ExecuteReader()
            If dr.Read Then
                ' Each column is passed to IfDBNull with a fallback of 0, empty text or the
                ' DateSerial default that New also uses.
                Me.DB_RECno = IfDBNull(dr("DB_RECno"), 0)
                Me.DB_RECid_DBCno = IfDBNull(dr("DB_RECid_DBCno"), 0)
                Me.DB_RECid_RECno = IfDBNull(dr("DB_RECid_RECno"), 0)
                Me.DB_SpecRECno = IfDBNull(dr("DB_SpecRECno"), 0)
                Me.DB_iptal = IfDBNull(dr("DB_iptal"), 0)
                Me.DB_fileid = IfDBNull(dr("DB_fileid"), 0)
                Me.DB_hidden = IfDBNull(dr("DB_hidden"), 0)
                Me.DB_kilitli = IfDBNull(dr("DB_kilitli"), 0)
                Me.DB_degisti = IfDBNull(dr("DB_degisti"), 0)
                Me.DB_checksum = IfDBNull(dr("DB_checksum"), 0)
                Me.DB_create_user = IfDBNull(dr("DB_create_user"), 0)
                Me.DB_create_date = IfDBNull(dr("DB_create_date"), DateSerial(1900, 1, 1))
                Me.DB_lastup_user = IfDBNull(dr("DB_lastup_user"), 0)
                Me.DB_lastup_date = IfDBNull(dr("DB_lastup_date"), DateSerial(1900, 1, 1))
                Me.DB_special1 = IfDBNull(dr("DB_special1"), "")
                Me.DB_special2 = IfDBNull(dr("DB_special2"), "")
                Me.DB_special3 = IfDBNull(dr("DB_special3"), "")
                Me.DB_kod = IfDBNull(dr("DB_kod"), "")
                Me.DB_isim = IfDBNull(dr("DB_isim"), "")
                Me.DB_merkez_server_name = IfDBNull(dr("DB_merkez_server_name"), "")
                Me.DB_merkez_db_kodu = IfDBNull(dr("DB_merkez_db_kodu"), "")
                Me.DB_yerli_doviz_cins = IfDBNull(dr("DB_yerli_doviz_cins"), 0)
                Me.DB_alternatif_doviz = IfDBNull(dr("DB_alternatif_doviz"), 0)
                Me.DB_online_fl = IfDBNull(dr("DB_online_fl"), 0)
                Me.DB_sube_fl = IfDBNull(dr("DB_sube_fl"), 0)
                Me.DB_gizli_fl = IfDBNull(dr("DB_gizli_fl"), 0)
                Me.DB_maliyil_baslangic_ayi = IfDBNull(dr("DB_maliyil_baslangic_ayi"), 0)
                Me.DB_MCeki_seri = IfDBNull(dr("DB_MCeki_seri"), "")
                Me.DB_MSen_seri = IfDBNull(dr("DB_MSen_seri"), "")
                Me.DB_KnCek_seri = IfDBNull(dr("DB_KnCek_seri"), "")
                Me.DB_KnSen_seri = IfDBNull(dr("DB_KnSen_seri"), "")
                Me.DB_MHavSoz_seri = IfDBNull(dr("DB_MHavSoz_seri"), "")
                Me.DB_MOdSoz_seri = IfDBNull(dr("DB_MOdSoz_seri"), "")
                Me.DB_MKrKrt_seri = IfDBNull(dr("DB_MKrKrt_seri"), "")
                ' bTransfer is the one column read without IfDBNull; CreateTable_Local gives it
                ' DEFAULT 0.
                Me.bTransfer = dr("bTransfer")
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
            bRet = True
        End With

        Return bRet
    End Function

    ''' <summary>
    ''' Reads the server row with the current DB_RECno the same way Select_Local reads the local
    ''' one, but without bTransfer. It returns False, after a message box, only when no connection
    ''' can be made; otherwise it returns True even if no row matched.
    ''' </summary>
    Function Select_Online() As Boolean

        Dim com As New SqlCommand
        Dim dr As SqlDataReader
        Dim bRet As Boolean = False
        Dim bWASopen As Boolean

        ' bWASopen records whether the caller already had dbConn open, so the connection is
        ' stopped at the end only when this call opened it.
        If dbConn.State <> ConnectionState.Open Then
            bWASopen = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWASopen = True
        End If

        With com
            .Connection = dbConn
            .CommandText = "SELECT DB_RECno, " & _
                "DB_RECid_DBCno," & _
                "DB_RECid_RECno," & _
                "DB_SpecRECno," & _
                "DB_iptal," & _
                "DB_fileid," & _
                "DB_hidden," & _
                "DB_kilitli, " & _
                "DB_degisti," & _
                "DB_checksum," & _
                "DB_create_user," & _
                "DB_create_date," & _
                "DB_lastup_user," & _
                "DB_lastup_date," & _
                "DB_special1, " & _
                "DB_special2," & _
                "DB_special3," & _
                "DB_kod," & _
                "DB_isim," & _
                "DB_merkez_server_name," & _
                "DB_merkez_db_kodu," & _
                "DB_yerli_doviz_cins, " & _
                "DB_alternatif_doviz," & _
                "DB_online_fl," & _
                "DB_sube_fl," & _
                "DB_gizli_fl," & _
                "DB_maliyil_baslangic_ayi," & _
                "DB_MCeki_seri," & _
                "DB_MSen_seri, " & _
                "DB_KnCek_seri," & _
                "DB_KnSen_seri," & _
                "DB_MHavSoz_seri," & _
                "DB_MOdSoz_seri," & _
                "DB_MKrKrt_seri" & _
                " FROM VERI_TABANLARI WHERE DB_RECno = " & Me.DB_RECno
            dr = .ExecuteReader()
            If dr.Read Then
                Me.DB_RECno = IfDBNull(dr("DB_RECno"), 0)
                Me.DB_RECid_DBCno = IfDBNull(dr("DB_RECid_DBCno"), 0)
                Me.DB_RECid_RECno = IfDBNull(dr("DB_RECid_RECno"), 0)
                Me.DB_SpecRECno = IfDBNull(dr("DB_SpecRECno"), 0)
                Me.DB_iptal = IfDBNull(dr("DB_iptal"), 0)
                Me.DB_fileid = IfDBNull(dr("DB_fileid"), 0)
                Me.DB_hidden = IfDBNull(dr("DB_hidden"), 0)
                Me.DB_kilitli = IfDBNull(dr("DB_kilitli"), 0)
                Me.DB_degisti = IfDBNull(dr("DB_degisti"), 0)
                Me.DB_checksum = IfDBNull(dr("DB_checksum"), 0)
                Me.DB_create_user = IfDBNull(dr("DB_create_user"), 0)
                Me.DB_create_date = IfDBNull(dr("DB_create_date"), DateSerial(1900, 1, 1))
                Me.DB_lastup_user = IfDBNull(dr("DB_lastup_user"), 0)
                Me.DB_lastup_date = IfDBNull(dr("DB_lastup_date"), DateSerial(1900, 1, 1))
                Me.DB_special1 = IfDBNull(dr("DB_special1"), "")
                Me.DB_special2 = IfDBNull(dr("DB_special2"), "")
                Me.DB_special3 = IfDBNull(dr("DB_special3"), "")
                Me.DB_kod = IfDBNull(dr("DB_kod"), "")
                Me.DB_isim = IfDBNull(dr("DB_isim"), "")
                Me.DB_merkez_server_name = IfDBNull(dr("DB_merkez_server_name"), "")
                Me.DB_merkez_db_kodu = IfDBNull(dr("DB_merkez_db_kodu"), "")
                Me.DB_yerli_doviz_cins = IfDBNull(dr("DB_yerli_doviz_cins"), 0)
                Me.DB_alternatif_doviz = IfDBNull(dr("DB_alternatif_doviz"), 0)
                Me.DB_online_fl = IfDBNull(dr("DB_online_fl"), 0)
                Me.DB_sube_fl = IfDBNull(dr("DB_sube_fl"), 0)
                Me.DB_gizli_fl = IfDBNull(dr("DB_gizli_fl"), 0)
                Me.DB_maliyil_baslangic_ayi = IfDBNull(dr("DB_maliyil_baslangic_ayi"), 0)
                Me.DB_MCeki_seri = IfDBNull(dr("DB_MCeki_seri"), "")
                Me.DB_MSen_seri = IfDBNull(dr("DB_MSen_seri"), "")
                Me.DB_KnCek_seri = IfDBNull(dr("DB_KnCek_seri"), "")
                Me.DB_KnSen_seri = IfDBNull(dr("DB_KnSen_seri"), "")
                Me.DB_MHavSoz_seri = IfDBNull(dr("DB_MHavSoz_seri"), "")
                Me.DB_MOdSoz_seri = IfDBNull(dr("DB_MOdSoz_seri"), "")
                Me.DB_MKrKrt_seri = IfDBNull(dr("DB_MKrKrt_seri"), "")
            End If
            ' The reader is closed before StopDBConn, so the connection is not stopped while a
            ' reader on it is still open.
            dr.Close()
            bRet = True
            If bWASopen = False Then StopDBConn()
        End With

        Return bRet
    End Function

    ''' <summary>
    ''' Writes the current fields to the server inside the caller's transaction: it inserts when
    ''' DB_RECno is 0 and otherwise updates the row with that DB_RECno. After an insert, the
    ''' server-assigned identity is copied into DB_RECid_RECno on the server and into the DB_RECno
    ''' field here, so a second call updates instead of inserting again. On success it returns True;
    ''' a runtime error jumps to Err_Renamed, which cleans up, shows the error and returns the
    ''' Boolean default False.
    ''' </summary>
    Function UploadToServer(ByVal trans As System.Data.SqlClient.SqlTransaction) As Boolean
        On Error GoTo Err_Renamed
        Dim bdbWASopen As Boolean
        Dim bInsert As Boolean
        Dim com As SqlCommand
        Dim drm As SqlDataReader

        Dim bRet As Boolean = False

        com = New SqlCommand

        ' The local connection has to be open even though this method writes only to the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bdbWASopen = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bdbWASopen = True
        End If

        com.Connection = dbConn
        ' The command joins the caller's transaction, so trans has to have been started on dbConn
        ' for the commands to run.
        com.Transaction = trans

        ' Only DB_RECno decides the branch. For example, 0 inserts, and 42 updates server row 42;
        ' if that row is absent on the server, no row changes and no error is raised.
        bInsert = True
        If Me.DB_RECno = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If
        If bInsert Then
            With com
                ' DB_RECno is left out so the server assigns it. Both user columns get glb_User_no
                ' and both dates get GETDATE(), so the field values for those four columns are
                ' ignored on insert; bTransfer is not sent.
                .CommandText = "INSERT INTO VERI_TABANLARI " & _
                "(DB_RECid_DBCno, " & _
                "DB_RECid_RECno, " & _
                "DB_SpecRECno, " & _
                "DB_iptal, " & _
                "DB_fileid, " & _
                "DB_hidden, " & _
                "DB_kilitli, " & _
                "DB_degisti, " & _
                "DB_checksum, " & _
                "DB_create_user, " & _
                "DB_create_date, " & _
                "DB_lastup_user, " & _
                "DB_lastup_date, " & _
                "DB_special1, " & _
                "DB_special2, " & _
                "DB_special3, " & _
                "DB_kod, " & _
                "DB_isim, " & _
                "DB_merkez_server_name, " & _
                "DB_merkez_db_kodu, " & _
                "DB_yerli_doviz_cins, " & _
                "DB_alternatif_doviz, " & _
                "DB_online_fl, " & _
                "DB_sube_fl, " & _
                "DB_gizli_fl, " & _
                "DB_maliyil_baslangic_ayi, " & _
                "DB_MCeki_seri, " & _
                "DB_MSen_seri, " & _
                "DB_KnCek_seri, " & _
                "DB_KnSen_seri, " & _
                "DB_MHavSoz_seri, " & _
                "DB_MOdSoz_seri, " & _
                "DB_MKrKrt_seri " & _
                ") VALUES (" & _
                Me.DB_RECid_DBCno & "," & _
                Me.DB_RECid_RECno & "," & _
                Me.DB_SpecRECno & "," & _
                Me.DB_iptal & "," & _
                Me.DB_fileid & "," & _
                Me.DB_hidden & "," & _
                Me.DB_kilitli & "," & _
                Me.DB_degisti & "," & _
                Me.DB_checksum & "," & _
                glb_User_no & ", GETDATE()," & _
                glb_User_no & ",GETDATE(),'" & _
                Replace(Trim(Me.DB_special1), "'", " ") & "','" & _
                Replace(Trim(Me.DB_special2), "'", " ") & "','" & _
                Replace(Trim(Me.DB_special3), "'", " ") & "','" & _
                Replace(Trim(Me.DB_kod), "'", " ") & "','" & _
                Replace(Trim(Me.DB_isim), "'", " ") & "','" & _
                Replace(Trim(Me.DB_merkez_server_name), "'", " ") & "','" & _
                Replace(Trim(Me.DB_merkez_db_kodu), "'", " ") & "', " & _
                Me.DB_yerli_doviz_cins & "," & _
                Me.DB_alternatif_doviz & "," & _
                Me.DB_online_fl & "," & _
                Me.DB_sube_fl & "," & _
                Me.DB_gizli_fl & "," & _
                Me.DB_maliyil_baslangic_ayi & ",'" & _
                Replace(Trim(Me.DB_MCeki_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MSen_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_KnCek_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_KnSen_seri), "'", " ") & "', '" & _
                Replace(Trim(Me.DB_MHavSoz_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MOdSoz_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MKrKrt_seri), "'", " ") & "' )"

                .ExecuteNonQuery()
            End With

            'server id yi DB_RECid_RECno içine set et
            com.CommandText = "UPDATE VERI_TABANLARI SET DB_RECid_RECno=DB_RECno" & " WHERE DB_RECno=@@IDENTITY"
            ' An UPDATE creates no identity value, so @@IDENTITY still holds the value from the
            ' INSERT, both here and in the SELECT below. A new statement placed between them that
            ' inserts into an identity table would change it.
            com.ExecuteNonQuery()

            com.CommandText = "select @@IDENTITY as RECid"
            ' The reader uses the same command and is closed right after the read, so the
            ' connection is free for later commands in the transaction.
            drm = com.ExecuteReader
            If drm.Read Then
                ' Example: if the server numbers the new row 120, the server's DB_RECid_RECno
                ' becomes 120 and the DB_RECno field here becomes 120.
                Me.DB_RECno = drm("RECid")
            End If
            drm.Close()

        Else
            With com
                ' The update leaves the server's DB_create_date as it is, stamps DB_lastup_date
                ' with GETDATE() and takes both user columns from the fields. DB_RECno appears
                ' only in the WHERE clause.
                .CommandText = "UPDATE VERI_TABANLARI SET " & _
                "DB_RECid_DBCno = " & Me.DB_RECid_DBCno & "," & _
                "DB_RECid_RECno = " & Me.DB_RECid_RECno & "," & _
                "DB_SpecRECno = " & Me.DB_SpecRECno & "," & _
                "DB_iptal = " & Me.DB_iptal & "," & _
                "DB_fileid = " & Me.DB_fileid & "," & _
                "DB_hidden = " & Me.DB_hidden & "," & _
                "DB_kilitli = " & Me.DB_kilitli & "," & _
                "DB_degisti = " & Me.DB_degisti & "," & _
                "DB_checksum = " & Me.DB_checksum & "," & _
                "DB_create_user = " & Me.DB_create_user & "," & _
                "DB_lastup_user = " & Me.DB_lastup_user & "," & _
                "DB_lastup_date = GETDATE()," & _
                "DB_special1 = '" & Replace(Trim(Me.DB_special1), "'", " ") & "'," & _
                "DB_special2 = '" & Replace(Trim(Me.DB_special2), "'", " ") & "'," & _
                "DB_special3 = '" & Replace(Trim(Me.DB_special3), "'", " ") & "'," & _
                "DB_kod = '" & Replace(Trim(Me.DB_kod), "'", " ") & "'," & _
                "DB_isim = '" & Replace(Trim(Me.DB_isim), "'", " ") & "'," & _
                "DB_merkez_server_name = '" & Replace(Trim(Me.DB_merkez_server_name), "'", " ") & "'," & _
                "DB_merkez_db_kodu = '" & Replace(Trim(Me.DB_merkez_db_kodu), "'", " ") & "'," & _
                "DB_yerli_doviz_cins = " & Me.DB_yerli_doviz_cins & "," & _
                "DB_alternatif_doviz = " & Me.DB_alternatif_doviz & "," & _
                "DB_online_fl = " & Me.DB_online_fl & "," & _
                "DB_sube_fl = " & Me.DB_sube_fl & "," & _
                "DB_gizli_fl = " & Me.DB_gizli_fl & "," & _
                "DB_maliyil_baslangic_ayi = " & Me.DB_maliyil_baslangic_ayi & "," & _
                "DB_MCeki_seri = '" & Replace(Trim(Me.DB_MCeki_seri), "'", " ") & "'," & _
                "DB_MSen_seri = '" & Replace(Trim(Me.DB_MSen_seri), "'", " ") & "'," & _
                "DB_KnCek_seri = '" & Replace(Trim(Me.DB_KnCek_seri), "'", " ") & "'," & _
                "DB_KnSen_seri = '" & Replace(Trim(Me.DB_KnSen_seri), "'", " ") & "'," & _
                "DB_MHavSoz_seri = '" & Replace(Trim(Me.DB_MHavSoz_seri), "'", " ") & "'," & _
                "DB_MOdSoz_seri = '" & Replace(Trim(Me.DB_MOdSoz_seri), "'", " ") & "'," & _
                "DB_MKrKrt_seri = '" & Replace(Trim(Me.DB_MKrKrt_seri), "'", " ") & "' " & _
                " WHERE DB_RECno = " & Me.DB_RECno

                .ExecuteNonQuery()

            End With
        End If

        ' The transaction is neither committed nor rolled back here; that is left to the caller.
        If bdbWASopen = False Then
            StopDBConn()
        End If
        ' Returning before the label keeps the success path from running the error handler below.
        Return True
Err_Renamed:
        bRet = False
        ' drm is assigned only in the insert branch, so it is tested for Nothing before being
        ' closed.
        If Not drm Is Nothing Then If Not drm.IsClosed Then drm.Close()
        If bdbWASopen = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table one at a time, passing each through the object's own
    ''' fields and then Insert_Local or Update_Local. With bOnlyModified False the local table is
    ''' emptied first. With True, only server rows whose DB_lastup_date is at or after the newest
    ''' local one are fetched and merged. It returns False, after a message box, only when dbConn
    ''' cannot be opened; a cancelled run still returns True.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        'Server dan verileri yerel db ye indir
        Dim bInsert As Boolean
        Dim com As New SqlCommand
        Dim dr As SqlDataReader
        Dim comLocal As New SqlCeCommand
        Dim drm As SqlCeDataReader
        Dim bdbWASopen As Boolean
        ' sDownloadFilter starts as sFilter and, in incremental mode, gains a date bound below; it
        ' is used for both server queries.
        Dim sDownloadFilter As String = sFilter

        Dim bRet As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            bdbWASopen = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bdbWASopen = True
        End If

        ' Full mode deletes every local row, not only those matching sFilter, before anything is
        ' fetched.
        If bOnlyModified = False Then
            'yerel tabloyu temizle
            comLocal.Connection = dbConnCE
            comLocal.CommandText = "DELETE FROM VERI_TABANLARI"
            comLocal.ExecuteNonQuery()
            comLocal.Dispose()
        Else
            comLocal.Connection = dbConnCE
            ' In incremental mode the newest local DB_lastup_date within sFilter becomes the lower
            ' bound. Example: a local maximum of T adds " AND DB_lastup_date>=T", so rows stamped
            ' exactly T are fetched again and go through the update path. A local table with no
            ' matching rows returns NULL, and the filter stays equal to sFilter.
            comLocal.CommandText = "SELECT MAX(DB_lastup_date) as MAX_EditDate FROM VERI_TABANLARI WHERE 1=1 " & sFilter
            drm = comLocal.ExecuteReader
            If drm.Read Then If IsDBNull(drm("MAX_EditDate")) = False Then sDownloadFilter = sDownloadFilter & " AND DB_lastup_date>=" & SQLDateTime(drm("MAX_EditDate")) & " "
            drm.Close()
            drm.Dispose()
            comLocal.Dispose()
        End If
        'serverdaki verileri tek tek indir
        com.Connection = dbConn
        ' The row count feeds glb_ProsesMaxRecord, and both progress globals are reset first. The
        ' server table is named with a database prefix here and in the SELECT below.
        com.CommandText = "SELECT COUNT(*) ToplamKayit FROM MikroDB_V12..VERI_TABANLARI WHERE 1=1 " & sDownloadFilter
        dr = com.ExecuteReader()
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dr.Read Then glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
        ' The count reader is closed before the same command is given the row query.
        dr.Close()
        com.CommandText = "SELECT DB_RECno, " & _
                "DB_RECid_DBCno," & _
                "DB_RECid_RECno," & _
                "DB_SpecRECno," & _
                "DB_iptal," & _
                "DB_fileid," & _
                "DB_hidden," & _
                "DB_kilitli, " & _
                "DB_degisti," & _
                "DB_checksum," & _
                "DB_create_user," & _
                "DB_create_date," & _
                "DB_lastup_user," & _
                "DB_lastup_date," & _
                "DB_special1, " & _
                "DB_special2," & _
                "DB_special3," & _
                "DB_kod," & _
                "DB_isim," & _
                "DB_merkez_server_name," & _
                "DB_merkez_db_kodu," & _
                "DB_yerli_doviz_cins, " & _
                "DB_alternatif_doviz," & _
                "DB_online_fl," & _
                "DB_sube_fl," & _
                "DB_gizli_fl," & _
                "DB_maliyil_baslangic_ayi," & _
                "DB_MCeki_seri," & _
                "DB_MSen_seri, " & _
                "DB_KnCek_seri," & _
                "DB_KnSen_seri," & _
                "DB_MHavSoz_seri," & _
                "DB_MOdSoz_seri," & _
                "DB_MKrKrt_seri" & _
                " FROM MikroDB_V12..VERI_TABANLARI " & _
                " WHERE 1=1 " & sDownloadFilter
        ' Because rows arrive in ascending DB_lastup_date order, a run stopped part way leaves the
        ' local maximum at the last stored row, and the next incremental run resumes from there
        ' with the >= bound.
        com.CommandText &= "  ORDER BY DB_lastup_date,DB_RECno "
        dr = com.ExecuteReader()

        Do While dr.Read
            glb_ProsesActiveRecord += 1

            ' Each row overwrites the object's fields. bTransfer is not among the columns read, so
            ' its value from before the loop is written into every stored row.
            Me.DB_RECno = IfDBNull(dr("DB_RECno"), 0)
            Me.DB_RECid_DBCno = IfDBNull(dr("DB_RECid_DBCno"), 0)
            Me.DB_RECid_RECno = IfDBNull(dr("DB_RECid_RECno"), 0)
            Me.DB_SpecRECno = IfDBNull(dr("DB_SpecRECno"), 0)
            Me.DB_iptal = IfDBNull(dr("DB_iptal"), 0)
            Me.DB_fileid = IfDBNull(dr("DB_fileid"), 0)
            Me.DB_hidden = IfDBNull(dr("DB_hidden"), 0)
            Me.DB_kilitli = IfDBNull(dr("DB_kilitli"), 0)
            Me.DB_degisti = IfDBNull(dr("DB_degisti"), 0)
            Me.DB_checksum = IfDBNull(dr("DB_checksum"), 0)
            Me.DB_create_user = IfDBNull(dr("DB_create_user"), 0)
            Me.DB_create_date = IfDBNull(dr("DB_create_date"), DateSerial(1900, 1, 1))
            Me.DB_lastup_user = IfDBNull(dr("DB_lastup_user"), 0)
            Me.DB_lastup_date = IfDBNull(dr("DB_lastup_date"), DateSerial(1900, 1, 1))
            ' Quotes are already turned into spaces on read, and Insert_Local and Update_Local do
            ' the same again, so the stored text is unchanged by the second pass.
            Me.DB_special1 = Replace(IfDBNull(dr("DB_special1"), ""), "'", " ")
            Me.DB_special2 = Replace(IfDBNull(dr("DB_special2"), ""), "'", " ")
            Me.DB_special3 = Replace(IfDBNull(dr("DB_special3"), ""), "'", " ")
            Me.DB_kod = Replace(IfDBNull(dr("DB_kod"), ""), "'", " ")
            Me.DB_isim = Replace(IfDBNull(dr("DB_isim"), ""), "'", " ")
            Me.DB_merkez_server_name = Replace(IfDBNull(dr("DB_merkez_server_name"), ""), "'", " ")
            Me.DB_merkez_db_kodu = Replace(IfDBNull(dr("DB_merkez_db_kodu"), ""), "'", " ")
            Me.DB_yerli_doviz_cins = IfDBNull(dr("DB_yerli_doviz_cins"), 0)
            Me.DB_alternatif_doviz = IfDBNull(dr("DB_alternatif_doviz"), 0)
            Me.DB_online_fl = IfDBNull(dr("DB_online_fl"), 0)
            Me.DB_sube_fl = IfDBNull(dr("DB_sube_fl"), 0)
            Me.DB_gizli_fl = IfDBNull(dr("DB_gizli_fl"), 0)
            Me.DB_maliyil_baslangic_ayi = IfDBNull(dr("DB_maliyil_baslangic_ayi"), 0)
            Me.DB_MCeki_seri = Replace(IfDBNull(dr("DB_MCeki_seri"), ""), "'", " ")
            Me.DB_MSen_seri = Replace(IfDBNull(dr("DB_MSen_seri"), ""), "'", " ")
            Me.DB_KnCek_seri = Replace(IfDBNull(dr("DB_KnCek_seri"), ""), "'", " ")
            Me.DB_KnSen_seri = Replace(IfDBNull(dr("DB_KnSen_seri"), ""), "'", " ")
            Me.DB_MHavSoz_seri = Replace(IfDBNull(dr("DB_MHavSoz_seri"), ""), "'", " ")
            Me.DB_MOdSoz_seri = Replace(IfDBNull(dr("DB_MOdSoz_seri"), ""), "'", " ")
            Me.DB_MKrKrt_seri = Replace(IfDBNull(dr("DB_MKrKrt_seri"), ""), "'", " ")

            ' An empty filter means full mode without sFilter, where the table was just emptied,
            ' or incremental mode on a table with no dated rows. In both cases rows are inserted
            ' without an existence check.
            If sDownloadFilter = "" Then
                Insert_Local()
            Else
                ' With any filter, local rows may already exist, so a lookup by DB_RECno picks
                ' Insert_Local for new numbers and Update_Local for known ones. Insert_Local keeps
                ' a non-zero server DB_RECno as it is.
                bInsert = True
                comLocal = New SqlCeCommand
                comLocal.Connection = dbConnCE
                comLocal.CommandText = "SELECT DB_RECno FROM VERI_TABANLARI WHERE DB_RECno=" & Me.DB_RECno
                drm = comLocal.ExecuteReader()
                If drm.Read Then
                    bInsert = False
                End If
                drm.Close()
                drm.Dispose()
                comLocal.Dispose()
                If bInsert = True Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If

            ' DoEvents processes pending window messages on each row, and glb_ProsesCanceled is
            ' checked right after it. Rows stored before a cancel stay in the local table.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled Then
                Exit Do
            End If
        Loop
        ' The server reader is closed whether the loop ended normally or by cancel.
        dr.Close()
        bRet = True
        If bdbWASopen = False Then
            StopDBConn()
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Drops the local VERI_TABANLARI table if it exists. It does nothing when dbConnCE is closed
    ''' or the table is missing, so it can be called more than once.
    ''' </summary>
    Sub DropTable()
        Dim bTableExists As Boolean
        Dim com As SqlCeCommand
        Dim drM As SqlCeDataReader

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        com = New SqlCeCommand
        bTableExists = False
        With com
            .Connection = dbConnCE
            ' The lookup by name in INFORMATION_SCHEMA.TABLES avoids the error DROP TABLE raises
            ' on a missing table.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='VERI_TABANLARI'"
            drM = .ExecuteReader
            If drM.Read Then bTableExists = True
            drM.Close()
            drM.Dispose()
            .Dispose()

            If bTableExists Then
                com = New SqlCeCommand
                com.Connection = dbConnCE
                com.CommandText = "DROP TABLE VERI_TABANLARI"
                com.ExecuteNonQuery()
                com.Dispose()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resets every field to its default and sFilter to empty; bTransfer keeps the Long default of
    ''' 0. Unless bNoControl is True or dbConnCE is closed, it also makes sure the local table
    ''' exists, which runs an INFORMATION_SCHEMA query on each construction.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        Me.DB_RECno = 0 '[DB_RECno] [int] NOT NULL ,
        Me.DB_RECid_DBCno = 0 '[DB_RECid_DBCno] [int] NOT NULL ,
        Me.DB_RECid_RECno = 0 '[DB_RECid_RECno] [int] NOT NULL ,
        Me.DB_SpecRECno = 0 '[DB_SpecRECno] [int] NOT NULL ,
        Me.DB_iptal = 0 '[DB_iptal] [bit] NOT NULL ,
        Me.DB_fileid = 0 '[DB_fileid] [smallint] NOT NULL ,
        Me.DB_hidden = 0 '[DB_hidden] [bit] NOT NULL ,
        Me.DB_kilitli = 0 '[DB_kilitli] [bit] NOT NULL ,
        Me.DB_degisti = 0 '[DB_degisti] [bit] NOT NULL ,
        Me.DB_checksum = 0 '[DB_checksum] [int] NOT NULL ,
        Me.DB_create_user = 0 '[DB_create_user] [smallint] NOT NULL ,
        Me.DB_create_date = DateSerial(1900, 1, 1) '[DB_create_date] [datetime] NOT NULL ,
        Me.DB_lastup_user = 0 '[DB_lastup_user] [smallint] NOT NULL ,
        Me.DB_lastup_date = DateSerial(1900, 1, 1) '[DB_lastup_date] [datetime] NOT NULL ,
        Me.DB_special1 = "" '[DB_special1] [nvarchar] (4) NOT NULL ,
        Me.DB_special2 = "" '[DB_special2] [nvarchar] (4) NOT NULL ,
        Me.DB_special3 = "" '[DB_special3] [nvarchar] (4) NOT NULL ,
        Me.DB_kod = "" '[DB_kod] [nvarchar] (25) NOT NULL ,
        Me.DB_isim = "" '[DB_isim] [nvarchar] (50) NOT NULL ,
        Me.DB_merkez_server_name = "" '[DB_merkez_server_name] [nvarchar] (80) NOT NULL ,
        Me.DB_merkez_db_kodu = "" '[DB_merkez_db_kodu] [nvarchar] (25) NOT NULL ,
        Me.DB_yerli_doviz_cins = 0 '[DB_yerli_doviz_cins] [int] NOT NULL ,
        Me.DB_alternatif_doviz = 0 '[DB_alternatif_doviz] [int] NOT NULL ,
        Me.DB_online_fl = 0 '[DB_online_fl] [bit] NOT NULL ,
        Me.DB_sube_fl = 0 '[DB_sube_fl] [bit] NOT NULL ,
        Me.DB_gizli_fl = 0 '[DB_gizli_fl] [bit] NOT NULL ,
        Me.DB_maliyil_baslangic_ayi = 0 '[DB_maliyil_baslangic_ayi] [int] NOT NULL ,
        Me.DB_MCeki_seri = "" '[DB_MCeki_seri] [nvarchar] (2) NOT NULL ,
        Me.DB_MSen_seri = "" '[DB_MSen_seri] [nvarchar] (2) NOT NULL ,
        Me.DB_KnCek_seri = "" '[DB_KnCek_seri] [nvarchar] (2) NOT NULL ,
        Me.DB_KnSen_seri = "" '[DB_KnSen_seri] [nvarchar] (2) NOT NULL ,
        Me.DB_MHavSoz_seri = "" '[DB_MHavSoz_seri] [nvarchar] (2) NOT NULL ,
        Me.DB_MOdSoz_seri = "" '[DB_MOdSoz_seri] [nvarchar] (2) NOT NULL ,
        Me.DB_MKrKrt_seri = "" '[DB_MKrKrt_seri] [nvarchar] (2) NOT NULL ,

        sFilter = ""

        ' With bNoControl True, the object only carries field values, and no local query runs.
        If bNoControl Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim com As SqlCeCommand
        Dim bTableExists As Boolean
        Dim drM As SqlCeDataReader

        com = New SqlCeCommand
        bTableExists = False
        With com
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='VERI_TABANLARI'"
            drM = .ExecuteReader
            If drM.Read Then bTableExists = True
            drM.Close()
            drM.Dispose()
            .Dispose()

            ' CreateTable_Local runs only when the lookup returns no row, since creating an
            ' existing table raises an error.
            If bTableExists = False Then
                CreateTable_Local()
            End If
        End With

    End Sub

    Function UploadToServerQuery() As String
        On Error GoTo Err_Renamed
        Dim sQuery As String
        sQuery = ""
        sQuery = "INSERT INTO VERI_TABANLARI " & _
                "(DB_RECid_DBCno, " & _
                "DB_RECid_RECno, " & _
                "DB_SpecRECno, " & _
                "DB_iptal, " & _
                "DB_fileid, " & _
                "DB_hidden, " & _
                "DB_kilitli, " & _
                "DB_degisti, " & _
                "DB_checksum, " & _
                "DB_create_user, " & _
                "DB_create_date, " & _
                "DB_lastup_user, " & _
                "DB_lastup_date, " & _
                "DB_special1, " & _
                "DB_special2, " & _
                "DB_special3, " & _
                "DB_kod, " & _
                "DB_isim, " & _
                "DB_merkez_server_name, " & _
                "DB_merkez_db_kodu, " & _
                "DB_yerli_doviz_cins, " & _
                "DB_alternatif_doviz, " & _
                "DB_online_fl, " & _
                "DB_sube_fl, " & _
                "DB_gizli_fl, " & _
                "DB_maliyil_baslangic_ayi, " & _
                "DB_MCeki_seri, " & _
                "DB_MSen_seri, " & _
                "DB_KnCek_seri, " & _
                "DB_KnSen_seri, " & _
                "DB_MHavSoz_seri, " & _
                "DB_MOdSoz_seri, " & _
                "DB_MKrKrt_seri " & _
                ") VALUES (" & _
                Me.DB_RECid_DBCno & "," & _
                Me.DB_RECid_RECno & "," & _
                Me.DB_SpecRECno & "," & _
                Me.DB_iptal & "," & _
                Me.DB_fileid & "," & _
                Me.DB_hidden & "," & _
                Me.DB_kilitli & "," & _
                Me.DB_degisti & "," & _
                Me.DB_checksum & "," & _
                glb_User_no & ", GETDATE()," & _
                glb_User_no & ",GETDATE(),'" & _
                Replace(Trim(Me.DB_special1), "'", " ") & "','" & _
                Replace(Trim(Me.DB_special2), "'", " ") & "','" & _
                Replace(Trim(Me.DB_special3), "'", " ") & "','" & _
                Replace(Trim(Me.DB_kod), "'", " ") & "','" & _
                Replace(Trim(Me.DB_isim), "'", " ") & "','" & _
                Replace(Trim(Me.DB_merkez_server_name), "'", " ") & "','" & _
                Replace(Trim(Me.DB_merkez_db_kodu), "'", " ") & "', " & _
                Me.DB_yerli_doviz_cins & "," & _
                Me.DB_alternatif_doviz & "," & _
                Me.DB_online_fl & "," & _
                Me.DB_sube_fl & "," & _
                Me.DB_gizli_fl & "," & _
                Me.DB_maliyil_baslangic_ayi & ",'" & _
                Replace(Trim(Me.DB_MCeki_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MSen_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_KnCek_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_KnSen_seri), "'", " ") & "', '" & _
                Replace(Trim(Me.DB_MHavSoz_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MOdSoz_seri), "'", " ") & "','" & _
                Replace(Trim(Me.DB_MKrKrt_seri), "'", " ") & "' )" & vbCrLf

        'server id yi DB_RECid_RECno içine set et
        sQuery &= "UPDATE VERI_TABANLARI SET DB_RECid_RECno=DB_RECno" & " WHERE DB_RECno=@@IDENTITY" & vbCrLf

        ' Unlike UploadToServer, this leaves the object's DB_RECno unchanged; the new number
        ' exists only in @DB_RECno after the batch runs.
        sQuery &= "SELECT @DB_RECno=@@IDENTITY" & vbCrLf

        Return sQuery

Err_Renamed:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
