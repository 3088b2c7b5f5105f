Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
''' <summary>
''' Each instance holds one IHRACAT_DOSYALARI row in public fields and moves it between those fields
''' and two copies of the table. One copy is a local SQL Server CE table reached through dbConnCE;
''' the other is a server table reached through dbConn with SqlClient. ihr_RECno is the number every
''' local and server statement uses to find a row. Zero in that field sends Insert_Local,
''' UploadToServer and UploadToServerQuery down their insert paths. All SQL is built by joining
''' strings from the fields, so text values are trimmed and their single quotes turned into spaces
''' before they are placed between quotes.
''' </summary>
Public Class clsIHRACAT_DOSYALARI
    Implements IDisposable

    ''' <summary>
    ''' Called first in the error handlers: writes the failing record and the error to the debug
    ''' output, as clsBANKALAR does. It leaves Err as it is for the handler's own message.
    ''' </summary>
    Private Sub Info()
        Debug.WriteLine("clsIHRACAT_DOSYALARI ERR - " & ihr_RECno & " - " & Err.Number & " - " & Err.Description)
    End Sub


    'TABLE BASED FIELDS

    Public ihr_RECno As Long
    ''' <summary>
    ''' ihr_RECid_DBCno and ihr_RECid_RECno pass through every statement as plain numbers. On a
    ''' server insert, the follow-up UPDATE sets the server's ihr_RECid_RECno equal to the new
    ''' ihr_RECno, replacing the value that was sent.
    ''' </summary>
    Public ihr_RECid_DBCno As Int32
    Public ihr_RECid_RECno As Long
    Public ihr_SpecRecNo As Long
    ''' <summary>
    ''' ihr_iptal, ihr_hidden, ihr_kilitli and ihr_degisti are Long here but INT in the local table,
    ''' so a value written locally must fit in a 32-bit integer.
    ''' </summary>
    Public ihr_iptal As Long
    ''' <summary>
    ''' ihr_fileid and ihr_SpecRecNo are copied unchanged by every read and write; no method here
    ''' derives or checks them.
    ''' </summary>
    Public ihr_fileid As Int32
    Public ihr_hidden As Long
    Public ihr_kilitli As Long
    Public ihr_degisti As Long
    ''' <summary>
    ''' Passed through unchanged by every method; nothing in this class computes or verifies it.
    ''' </summary>
    Public ihr_checksum As Long
    ''' <summary>
    ''' Local writes take both user fields from the instance. Server inserts replace both with
    ''' glb_User_no, and server updates send the instance values.
    ''' </summary>
    Public ihr_create_user As Int32
    ''' <summary>
    ''' The constructor and every DBNull fallback use 1 Jan 1900 as the empty date. Dispose instead
    ''' resets dates to Nothing, which for a DateTime is 1 Jan 0001.
    ''' </summary>
    Public ihr_create_date As DateTime
    Public ihr_lastup_user As Int32
    ''' <summary>
    ''' The server stamps this with GETDATE() on each upload. Download_All_FromServer's incremental
    ''' mode uses the largest local value as its lower bound, so this field decides which rows are
    ''' fetched again.
    ''' </summary>
    Public ihr_lastup_date As DateTime
    ''' <summary>
    ''' The three special fields are nVARCHAR(4) locally, the same width as ihr_UlkeKodu,
    ''' ihr_GumrukKodu, ihr_Cikis_ulkekodu and ihr_Mense_ulkekodu.
    ''' </summary>
    Public ihr_special1 As String
    Public ihr_special2 As String
    Public ihr_special3 As String
    ''' <summary>
    ''' ihr_firmano and ihr_subeno are Long here and INT in the local table.
    ''' </summary>
    Public ihr_firmano As Long
    Public ihr_subeno As Long
    ''' <summary>
    ''' ihr_kodu is nVARCHAR(25) locally and ihr_ismi is nVARCHAR(40); these widths are the longest
    ''' text each column takes.
    ''' </summary>
    Public ihr_kodu As String
    Public ihr_ismi As String
    Public ihr_Satici As String
    ''' <summary>
    ''' The Byte fields hold 0 to 255, while their columns are INT. These are this one,
    ''' ihr_TeslimSekli, ihr_OdemeSekli, ihr_carigrupno, ihr_DovizCinsi, ihr_Tasima and the two
    ''' other UlkeTipi fields. Reading a stored value such as 300 into one of them fails the Byte
    ''' conversion and raises an error.
    ''' </summary>
    Public ihr_UlkeTipi As Byte
    Public ihr_UlkeKodu As String
    Public ihr_GumrukKodu As String
    Public ihr_TeslimSekli As Byte
    Public ihr_OdemeSekli As Byte
    Public ihr_carigrupno As Byte
    Public ihr_DovizCinsi As Byte
    ''' <summary>
    ''' ihr_AraciBanka, ihr_Satici, ihr_Nakliyeci, ihr_GumrukMusaviri, ihr_Araci_CariKodu and
    ''' ihr_Akreditif are each nVARCHAR(25) locally.
    ''' </summary>
    Public ihr_AraciBanka As String
    ''' <summary>
    ''' Written through SQLDateTime on every local and server write, like ihr_Intac_Tarihi. The
    ''' server never replaces it with GETDATE(), unlike the create and last-update dates.
    ''' </summary>
    Public ihr_GCB_Tarihi As DateTime
    ''' <summary>
    ''' ihr_GCB_No is nVARCHAR(15) locally and ihr_VasitaNo is nVARCHAR(20).
    ''' </summary>
    Public ihr_GCB_No As String
    Public ihr_Tasima As Byte
    Public ihr_VasitaNo As String
    Public ihr_Nakliyeci As String
    Public ihr_GumrukMusaviri As String
    Public ihr_Intac_Tarihi As DateTime
    Public ihr_Cikis_UlkeTipi As Byte
    Public ihr_Cikis_ulkekodu As String
    Public ihr_Mense_UlkeTipi As Byte
    Public ihr_Mense_ulkekodu As String
    Public ihr_Araci_CariKodu As String
    Public ihr_Akreditif As String


    'EXTRA STANDART FIELDS
    Public bTransfer As Int64
    ''' <summary>
    ''' Download_All_FromServer appends this text verbatim after "WHERE 1=1 ", so it must be empty
    ''' or hold conditions joined by AND, for example " AND ihr_firmano = 3". It is used against the
    ''' server table and, in incremental mode, against the local table too. That method adds its own
    ''' conditions here and does not clear them, so a second call on the same instance stacks them.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Only clears the fields; the instance keeps no connection, command or reader between calls,
    ''' so there is nothing else to release. Numbers become 0 and strings Nothing, which the
    ''' string-building methods join as empty text. DateTime fields become 1 Jan 0001 rather than
    ''' the 1900 default set in New.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        'dispose managed resources

        ihr_RECno = 0
        ihr_RECid_DBCno = 0
        ihr_RECid_RECno = 0
        ihr_SpecRecNo = 0
        ihr_iptal = 0
        ihr_fileid = 0
        ihr_hidden = 0
        ihr_kilitli = 0
        ihr_degisti = 0
        ihr_checksum = 0
        ihr_create_user = 0
        ihr_create_date = Nothing
        ihr_lastup_user = 0
        ihr_lastup_date = Nothing
        ihr_special1 = Nothing
        ihr_special2 = Nothing
        ihr_special3 = Nothing
        ihr_firmano = 0
        ihr_subeno = 0
        ihr_kodu = Nothing
        ihr_ismi = Nothing
        ihr_Satici = Nothing
        ihr_UlkeTipi = 0
        ihr_UlkeKodu = Nothing
        ihr_GumrukKodu = Nothing
        ihr_TeslimSekli = 0
        ihr_OdemeSekli = 0
        ihr_carigrupno = 0
        ihr_DovizCinsi = 0
        ihr_AraciBanka = Nothing
        ihr_GCB_Tarihi = Nothing
        ihr_GCB_No = Nothing
        ihr_Tasima = 0
        ihr_VasitaNo = Nothing
        ihr_Nakliyeci = Nothing
        ihr_GumrukMusaviri = Nothing
        ihr_Intac_Tarihi = Nothing
        ihr_Cikis_UlkeTipi = 0
        ihr_Cikis_ulkekodu = Nothing
        ihr_Mense_UlkeTipi = 0
        ihr_Mense_ulkekodu = Nothing
        ihr_Araci_CariKodu = Nothing
        ihr_Akreditif = Nothing

        ' Nothing assigned to an Int64 gives 0.
        bTransfer = Nothing
        sFilter = Nothing
    End Sub


    ''' <summary>
    ''' Creates the local table on dbConnCE, with MID as an identity primary key. ihr_RECno, which
    ''' every other method uses to find rows, has no key or unique constraint here, so its
    ''' uniqueness rests on Insert_Local's numbering and on downloads checking before inserting.
    ''' CREATE TABLE fails if the table already exists; New calls this only after finding it
    ''' missing. The Function has no return type or value, so it returns Nothing.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim sqlCmd As New SqlCeCommand
        With sqlCmd
            .Connection = dbConnCE

            ' Byte and Long fields and the Int64 bTransfer are all stored as INT. DATETIME columns
            ' default to 0, and text columns default to an empty string.
            .CommandText = "CREATE TABLE IHRACAT_DOSYALARI" & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",ihr_RECno INT DEFAULT 0  " & _
            ",ihr_RECid_DBCno INT DEFAULT 0 " & _
            ",ihr_RECid_RECno INT DEFAULT 0 " & _
            ",ihr_SpecRecNo INT DEFAULT 0 " & _
            ",ihr_iptal INT DEFAULT 0 " & _
            ",ihr_fileid INT DEFAULT 0 " & _
            ",ihr_hidden INT DEFAULT 0 " & _
            ",ihr_kilitli INT DEFAULT 0  " & _
            ",ihr_degisti INT DEFAULT 0 " & _
            ",ihr_checksum INT DEFAULT 0 " & _
            ",ihr_create_user INT DEFAULT 0 " & _
            ",ihr_create_date DATETIME DEFAULT 0 " & _
            ",ihr_lastup_user INT DEFAULT 0 " & _
            ",ihr_lastup_date DATETIME DEFAULT 0 " & _
            ",ihr_special1 nVARCHAR(4)  DEFAULT '' " & _
            ",ihr_special2 nVARCHAR(4)  DEFAULT ''" & _
            ",ihr_special3 nVARCHAR(4)  DEFAULT ''" & _
            ",ihr_firmano INT DEFAULT 0 " & _
            ",ihr_subeno INT DEFAULT 0 " & _
            ",ihr_kodu nVARCHAR(25)  DEFAULT ''" & _
            ",ihr_ismi nVARCHAR(40)  DEFAULT ''" & _
            ",ihr_Satici nVARCHAR(25)  DEFAULT '' " & _
            ",ihr_UlkeTipi INT DEFAULT 0 " & _
            ",ihr_UlkeKodu nVARCHAR(4)  DEFAULT ''" & _
            ",ihr_GumrukKodu nVARCHAR(4)  DEFAULT ''" & _
            ",ihr_TeslimSekli INT DEFAULT 0 " & _
            ",ihr_OdemeSekli INT DEFAULT 0 " & _
            ",ihr_carigrupno INT DEFAULT 0 " & _
            ",ihr_DovizCinsi INT DEFAULT 0  " & _
            ",ihr_AraciBanka nVARCHAR(25)  DEFAULT ''" & _
            ",ihr_GCB_Tarihi DATETIME DEFAULT 0 " & _
            ",ihr_GCB_No nVARCHAR(15)  DEFAULT ''" & _
            ",ihr_Tasima INT DEFAULT 0 " & _
            ",ihr_VasitaNo nVARCHAR(20)  DEFAULT ''" & _
            ",ihr_Nakliyeci nVARCHAR(25)  DEFAULT ''" & _
            ",ihr_GumrukMusaviri nVARCHAR(25)  DEFAULT '' " & _
            ",ihr_Intac_Tarihi DATETIME DEFAULT 0 " & _
            ",ihr_Cikis_UlkeTipi INT DEFAULT 0 " & _
            ",ihr_Cikis_ulkekodu nVARCHAR(4)  DEFAULT ''" & _
            ",ihr_Mense_UlkeTipi INT DEFAULT 0 " & _
            ",ihr_Mense_ulkekodu nVARCHAR(4)  DEFAULT ''" & _
            ",ihr_Araci_CariKodu nVARCHAR(25)  DEFAULT ''" & _
            ",ihr_Akreditif nVARCHAR(25)  DEFAULT '' " & _
            ",bTransfer INT DEFAULT 0)"
            ' dbConnCE must already be open; this method does not check its state, and an error
            ' from the statement reaches the caller.
            .ExecuteNonQuery()
            .Dispose()

        End With


    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row. When ihr_RECno is 0 it first takes
    ''' MAX(ihr_RECno)+1 over the local table: with rows numbered 5, 9 and 41 the new row gets 42. A
    ''' non-zero ihr_RECno is written as given, which is how Download_All_FromServer keeps server
    ''' numbers locally. Text is trimmed and each single quote becomes a space, so "ab'c" is stored
    ''' as "ab c".
    ''' </summary>
    Public Function Insert_Local()
        Dim sqlCmd As New SqlCeCommand
        Dim sqlCmdGetMaxID As New SqlCeCommand
        Dim sqlDR As SqlCeDataReader

        ' Zero is the only value that triggers numbering. Download_All_FromServer relies on a
        ' non-zero server number skipping this block so that number is kept.
        If Me.ihr_RECno = 0 Then
            'get max index
            With sqlCmdGetMaxID
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(ihr_RECno) as MAXID FROM IHRACAT_DOSYALARI WHERE 1=1 "
                ' Both readers and both commands in this method use the one shared dbConnCE. The
                ' reader is closed and disposed before the INSERT below runs on it.
                sqlDR = .ExecuteReader
                If sqlDR.Read Then
                    ' MAX returns NULL only when the table has no rows; the field then keeps its
                    ' 0.
                    If IsDBNull(sqlDR.Item("MAXID")) Then

                    Else
                        Me.ihr_RECno = sqlDR.Item("MAXID")
                    End If
                End If
                sqlDR.Close()
                sqlDR.Dispose()
                .Dispose()
            End With
            ' Runs after the reader block, so an empty table also gets an increment and its first
            ' row is numbered 1.
            Me.ihr_RECno = Me.ihr_RECno + 1
        End If


        With sqlCmd
            .Connection = dbConnCE

            ' The column list and the VALUES list must stay in the same order when a column is
            ' added or removed. Numbers are joined as text, text values sit between single quotes
            ' after Replace, and dates go through SQLDateTime.
            .CommandText = "INSERT INTO IHRACAT_DOSYALARI" & _
            " (ihr_RECno" & _
            ", ihr_RECid_DBCno" & _
            ",ihr_RECid_RECno" & _
            ",ihr_SpecRecNo" & _
            ",ihr_iptal" & _
            ",ihr_fileid" & _
            ",ihr_hidden" & _
            ",ihr_kilitli" & _
            ", ihr_degisti" & _
            ",ihr_checksum" & _
            ",ihr_create_user" & _
            ",ihr_create_date" & _
            ",ihr_lastup_user" & _
            ",ihr_lastup_date" & _
            ",ihr_special1" & _
            ", ihr_special2" & _
            ",ihr_special3" & _
            ",ihr_firmano" & _
            ",ihr_subeno" & _
            ",ihr_kodu" & _
            ",ihr_ismi" & _
            ",ihr_Satici" & _
            ", ihr_UlkeTipi" & _
            ",ihr_UlkeKodu" & _
            ",ihr_GumrukKodu" & _
            ",ihr_TeslimSekli" & _
            ",ihr_OdemeSekli" & _
            ",ihr_carigrupno" & _
            ",ihr_DovizCinsi" & _
            ", ihr_AraciBanka" & _
            ",ihr_GCB_Tarihi" & _
            ",ihr_GCB_No" & _
            ",ihr_Tasima" & _
            ",ihr_VasitaNo" & _
            ",ihr_Nakliyeci" & _
            ",ihr_GumrukMusaviri" & _
            ", ihr_Intac_Tarihi" & _
            ",ihr_Cikis_UlkeTipi" & _
            ",ihr_Cikis_ulkekodu" & _
            ",ihr_Mense_UlkeTipi" & _
            ",ihr_Mense_ulkekodu" & _
            ",ihr_Araci_CariKodu" & _
            ",ihr_Akreditif " & _
            ",bTransfer) " & _
            "VALUES (" & _
            Me.ihr_RECno & _
            ", " & Me.ihr_RECid_DBCno & _
            "," & Me.ihr_RECid_RECno & _
            "," & Me.ihr_SpecRecNo & _
            "," & Me.ihr_iptal & _
            "," & Me.ihr_fileid & _
            "," & Me.ihr_hidden & _
            "," & Me.ihr_kilitli & _
            ", " & Me.ihr_degisti & _
            "," & Me.ihr_checksum & _
            "," & Me.ihr_create_user & _
            "," & SQLDateTime(Me.ihr_create_date) & _
            "," & Me.ihr_lastup_user & _
            "," & SQLDateTime(Me.ihr_lastup_date) & _
            ",'" & Replace(Trim(Me.ihr_special1), "'", " ") & _
            "', '" & Replace(Trim(Me.ihr_special2), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_special3), "'", " ") & _
            "'," & Me.ihr_firmano & _
            "," & Me.ihr_subeno & _
            ",'" & Replace(Trim(Me.ihr_kodu), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_ismi), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_Satici), "'", " ") & _
            "', " & Me.ihr_UlkeTipi & _
            ",'" & Replace(Trim(Me.ihr_UlkeKodu), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_GumrukKodu), "'", " ") & _
            "'," & Me.ihr_TeslimSekli & _
            "," & Me.ihr_OdemeSekli & _
            "," & Me.ihr_carigrupno & _
            "," & Me.ihr_DovizCinsi & _
            ", '" & Replace(Trim(Me.ihr_AraciBanka), "'", " ") & _
            "'," & SQLDateTime(Me.ihr_GCB_Tarihi) & _
            ",'" & Replace(Trim(Me.ihr_GCB_No), "'", " ") & _
            "'," & Me.ihr_Tasima & _
            ",'" & Replace(Trim(Me.ihr_VasitaNo), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_Nakliyeci), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_GumrukMusaviri), "'", " ") & _
            "', " & SQLDateTime(Me.ihr_Intac_Tarihi) & _
            "," & Me.ihr_Cikis_UlkeTipi & _
            ",'" & Replace(Trim(Me.ihr_Cikis_ulkekodu), "'", " ") & _
            "'," & Me.ihr_Mense_UlkeTipi & _
            ",'" & Replace(Trim(Me.ihr_Mense_ulkekodu), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_Araci_CariKodu), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_Akreditif), "'", " ") & _
            "' ," & Me.bTransfer & _
            ")"

            ' No error handler here. A failing INSERT, such as text longer than its column, raises
            ' to the caller, which in Download_All_FromServer is that method's err_ handler.
            .ExecuteNonQuery()
            .Dispose()

        End With


    End Function

    ''' <summary>
    ''' Overwrites every local column of each row whose ihr_RECno matches the field, including
    ''' bTransfer and both dates as held in the instance. If no row matches, nothing changes and no
    ''' error is raised, so a caller that needs an existing row checks first, as
    ''' Download_All_FromServer does.
    ''' </summary>
    Public Function Update_Local()
        Dim sqlCmd As New SqlCeCommand

        With sqlCmd
            .Connection = dbConnCE

            .CommandText = "UPDATE IHRACAT_DOSYALARI SET " & _
            "ihr_RECno = " & Me.ihr_RECno & _
            ",ihr_RECid_DBCno = " & Me.ihr_RECid_DBCno & _
            ",ihr_RECid_RECno = " & Me.ihr_RECid_RECno & _
            ",ihr_SpecRecNo = " & Me.ihr_SpecRecNo & _
            ",ihr_iptal = " & Me.ihr_iptal & _
            ",ihr_fileid = " & Me.ihr_fileid & _
            ",ihr_hidden = " & Me.ihr_hidden & _
            ",ihr_kilitli = " & Me.ihr_kilitli & _
            ",ihr_degisti = " & Me.ihr_degisti & _
            ",ihr_checksum = " & Me.ihr_checksum & _
            ",ihr_create_user = " & Me.ihr_create_user & _
            ",ihr_create_date = " & SQLDateTime(Me.ihr_create_date) & _
            ",ihr_lastup_user = " & Me.ihr_lastup_user & _
            ",ihr_lastup_date = " & SQLDateTime(Me.ihr_lastup_date) & _
            ",ihr_special1 = '" & Replace(Trim(Me.ihr_special1), "'", " ") & _
            "',ihr_special2 = '" & Replace(Trim(Me.ihr_special2), "'", " ") & _
            "',ihr_special3 = '" & Replace(Trim(Me.ihr_special3), "'", " ") & _
            "',ihr_firmano = " & Me.ihr_firmano & _
            ",ihr_subeno = " & Me.ihr_subeno & _
            ",ihr_kodu = '" & Replace(Trim(Me.ihr_kodu), "'", " ") & _
            "',ihr_ismi = '" & Replace(Trim(Me.ihr_ismi), "'", " ") & _
            "',ihr_Satici = '" & Replace(Trim(Me.ihr_Satici), "'", " ") & _
            "',ihr_UlkeTipi = " & Me.ihr_UlkeTipi & _
            ",ihr_UlkeKodu = '" & Replace(Trim(Me.ihr_UlkeKodu), "'", " ") & _
            "',ihr_GumrukKodu = '" & Replace(Trim(Me.ihr_GumrukKodu), "'", " ") & _
            "',ihr_TeslimSekli = " & Me.ihr_TeslimSekli & _
            ",ihr_OdemeSekli = " & Me.ihr_OdemeSekli & _
            ",ihr_carigrupno = " & Me.ihr_carigrupno & _
            ",ihr_DovizCinsi = " & Me.ihr_DovizCinsi & _
            ",ihr_AraciBanka = '" & Replace(Trim(Me.ihr_AraciBanka), "'", " ") & _
            "',ihr_GCB_Tarihi = " & SQLDateTime(Me.ihr_GCB_Tarihi) & _
            ",ihr_GCB_No = '" & Replace(Trim(Me.ihr_GCB_No), "'", " ") & _
            "',ihr_Tasima = " & Me.ihr_Tasima & _
            ",ihr_VasitaNo = '" & Replace(Trim(Me.ihr_VasitaNo), "'", " ") & _
            "',ihr_Nakliyeci = '" & Replace(Trim(Me.ihr_Nakliyeci), "'", " ") & _
            "',ihr_GumrukMusaviri = '" & Replace(Trim(Me.ihr_GumrukMusaviri), "'", " ") & _
            "',ihr_Intac_Tarihi = " & SQLDateTime(Me.ihr_Intac_Tarihi) & _
            ",ihr_Cikis_UlkeTipi = " & Me.ihr_Cikis_UlkeTipi & _
            ",ihr_Cikis_ulkekodu = '" & Replace(Trim(Me.ihr_Cikis_ulkekodu), "'", " ") & _
            "',ihr_Mense_UlkeTipi = " & Me.ihr_Mense_UlkeTipi & _
            ",ihr_Mense_ulkekodu = '" & Replace(Trim(Me.ihr_Mense_ulkekodu), "'", " ") & _
            "',ihr_Araci_CariKodu = '" & Replace(Trim(Me.ihr_Araci_CariKodu), "'", " ") & _
            "',ihr_Akreditif = '" & Replace(Trim(Me.ihr_Akreditif), "'", " ") & _
            "' ,bTransfer = " & Me.bTransfer & _
            " WHERE ihr_RECno = " & Me.ihr_RECno

            ' Like Insert_Local, it needs dbConnCE open and passes any error to the caller.
            .ExecuteNonQuery()
            .Dispose()

        End With


    End Function


    ''' <summary>
    ''' Removes every local row with the current ihr_RECno; the fields keep their values afterwards.
    ''' With ihr_RECno 0 it matches only rows stored as 0, which Insert_Local does not produce.
    ''' </summary>
    Public Sub Delete_Local()
        Dim sqlCmd As New SqlCeCommand

        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM IHRACAT_DOSYALARI WHERE ihr_RECno = " & Me.ihr_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row with the current ihr_RECno into the fields. Returns False only when
    ''' dbConnCE is not open; otherwise it returns True whether or not a row was found. On a miss
    ''' every field keeps its previous value, so the result alone does not tell a miss from a hit.
    ''' NULL columns fall back through IfDBNull to 0, "" or 1 Jan 1900.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim sqlCmd As New SqlCeCommand
        Dim sqlDR As SqlCeDataReader

        Select_Local = False

        ' A closed connection ends the call with False before any command is built; it is not
        ' opened here.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With sqlCmd
            .Connection = dbConnCE

            ' SELECT * also returns MID, which is not read. Columns are taken by name, so column
            ' order does not matter.
            .CommandText = "SELECT * FROM IHRACAT_DOSYALARI WHERE ihr_RECno = " & Me.ihr_RECno
            sqlDR = .ExecuteReader
            If sqlDR.Read Then
                'TABLE BASED FIELDS
                Me.ihr_RECno = IfDBNull(sqlDR.Item("ihr_RECno"), 0)
                Me.ihr_RECid_DBCno = IfDBNull(sqlDR.Item("ihr_RECid_DBCno"), 0)
                Me.ihr_RECid_RECno = IfDBNull(sqlDR.Item("ihr_RECid_RECno"), 0)
                Me.ihr_SpecRecNo = IfDBNull(sqlDR.Item("ihr_SpecRecNo"), 0)
                Me.ihr_iptal = IfDBNull(sqlDR.Item("ihr_iptal"), 0)
                Me.ihr_fileid = IfDBNull(sqlDR.Item("ihr_fileid"), 0)
                Me.ihr_hidden = IfDBNull(sqlDR.Item("ihr_hidden"), 0)
                Me.ihr_kilitli = IfDBNull(sqlDR.Item("ihr_kilitli"), 0)
                Me.ihr_degisti = IfDBNull(sqlDR.Item("ihr_degisti"), 0)
                Me.ihr_checksum = IfDBNull(sqlDR.Item("ihr_checksum"), 0)
                Me.ihr_create_user = IfDBNull(sqlDR.Item("ihr_create_user"), 0)
                Me.ihr_create_date = IfDBNull(sqlDR.Item("ihr_create_date"), #01/01/1900#)
                Me.ihr_lastup_user = IfDBNull(sqlDR.Item("ihr_lastup_user"), 0)
                Me.ihr_lastup_date = IfDBNull(sqlDR.Item("ihr_lastup_date"), #01/01/1900#)
                Me.ihr_special1 = IfDBNull(sqlDR.Item("ihr_special1"), "")
                Me.ihr_special2 = IfDBNull(sqlDR.Item("ihr_special2"), "")
                Me.ihr_special3 = IfDBNull(sqlDR.Item("ihr_special3"), "")
                Me.ihr_firmano = IfDBNull(sqlDR.Item("ihr_firmano"), 0)
                Me.ihr_subeno = IfDBNull(sqlDR.Item("ihr_subeno"), 0)

                Me.ihr_kodu = IfDBNull(sqlDR.Item("ihr_kodu"), "")
                Me.ihr_ismi = IfDBNull(sqlDR.Item("ihr_ismi"), "")
                Me.ihr_Satici = IfDBNull(sqlDR.Item("ihr_Satici"), "")
                Me.ihr_UlkeTipi = IfDBNull(sqlDR.Item("ihr_UlkeTipi"), 0)
                Me.ihr_UlkeKodu = IfDBNull(sqlDR.Item("ihr_UlkeKodu"), "")
                Me.ihr_GumrukKodu = IfDBNull(sqlDR.Item("ihr_GumrukKodu"), "")
                Me.ihr_TeslimSekli = IfDBNull(sqlDR.Item("ihr_TeslimSekli"), 0)
                Me.ihr_OdemeSekli = IfDBNull(sqlDR.Item("ihr_OdemeSekli"), 0)
                Me.ihr_carigrupno = IfDBNull(sqlDR.Item("ihr_carigrupno"), 0)
                Me.ihr_DovizCinsi = IfDBNull(sqlDR.Item("ihr_DovizCinsi"), 0)
                Me.ihr_AraciBanka = IfDBNull(sqlDR.Item("ihr_AraciBanka"), "")
                Me.ihr_GCB_Tarihi = IfDBNull(sqlDR.Item("ihr_GCB_Tarihi"), #01/01/1900#)
                Me.ihr_GCB_No = IfDBNull(sqlDR.Item("ihr_GCB_No"), "")
                Me.ihr_Tasima = IfDBNull(sqlDR.Item("ihr_Tasima"), 0)
                Me.ihr_VasitaNo = IfDBNull(sqlDR.Item("ihr_VasitaNo"), "")
                Me.ihr_Nakliyeci = IfDBNull(sqlDR.Item("ihr_Nakliyeci"), "")
                Me.ihr_GumrukMusaviri = IfDBNull(sqlDR.Item("ihr_GumrukMusaviri"), "")
                Me.ihr_Intac_Tarihi = IfDBNull(sqlDR.Item("ihr_Intac_Tarihi"), #01/01/1900#)
                Me.ihr_Cikis_UlkeTipi = IfDBNull(sqlDR.Item("ihr_Cikis_UlkeTipi"), 0)
                Me.ihr_Cikis_ulkekodu = IfDBNull(sqlDR.Item("ihr_Cikis_ulkekodu"), "")
                Me.ihr_Mense_UlkeTipi = IfDBNull(sqlDR.Item("ihr_Mense_UlkeTipi"), 0)
                Me.ihr_Mense_ulkekodu = IfDBNull(sqlDR.Item("ihr_Mense_ulkekodu"), "")
                Me.ihr_Araci_CariKodu = IfDBNull(sqlDR.Item("ihr_Araci_CariKodu"), "")
                Me.ihr_Akreditif = IfDBNull(sqlDR.Item("ihr_Akreditif"), "")

                ' Read without the IfDBNull fallback used above. Insert_Local writes this column
                ' on every insert, and the table gives it a default of 0.
                Me.bTransfer = sqlDR.Item("bTransfer")

            End If

            sqlDR.Close()
            sqlDR.Dispose()
            .Dispose()
            ' Set after cleanup on every path that reached the query, whether or not a row was
            ' read.
            Select_Local = True
        End With

    End Function

    ''' <summary>
    ''' Looks up the server row with the current ihr_RECno, like Select_Local does locally. If
    ''' dbConn is closed it opens it with StartDBConn and closes it at the end; an already open
    ''' connection is left open. The column list leaves out bTransfer, so that field keeps its
    ''' current value. Returns False when the connection cannot be started, otherwise True, found or
    ''' not.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim sqlCmd As New SqlCommand
        Dim sqlDR As SqlDataReader
        Dim bOnlineOpen As Boolean

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bOnlineOpen = False
            ' When StartDBConn returns False a message box is shown and the function ends with its
            ' result still False.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOnlineOpen = True
        End If

        With sqlCmd
            .Connection = dbConn
            .CommandText = "SELECT ihr_RECno, ihr_RECid_DBCno,ihr_RECid_RECno,ihr_SpecRecNo,ihr_iptal,ihr_fileid,ihr_hidden,ihr_kilitli, " & _
            "ihr_degisti,ihr_checksum,ihr_create_user,ihr_create_date,ihr_lastup_user,ihr_lastup_date,ihr_special1, " & _
            "ihr_special2,ihr_special3,ihr_firmano,ihr_subeno,ihr_kodu,ihr_ismi,ihr_Satici, " & _
            "ihr_UlkeTipi,ihr_UlkeKodu,ihr_GumrukKodu,ihr_TeslimSekli,ihr_OdemeSekli,ihr_carigrupno,ihr_DovizCinsi, " & _
            "ihr_AraciBanka,ihr_GCB_Tarihi,ihr_GCB_No,ihr_Tasima,ihr_VasitaNo,ihr_Nakliyeci,ihr_GumrukMusaviri, " & _
            "ihr_Intac_Tarihi,ihr_Cikis_UlkeTipi,ihr_Cikis_ulkekodu,ihr_Mense_UlkeTipi,ihr_Mense_ulkekodu,ihr_Araci_CariKodu,ihr_Akreditif  " & _
            "FROM IHRACAT_DOSYALARI WHERE ihr_RECno = " & Me.ihr_RECno

            sqlDR = .ExecuteReader

            If sqlDR.Read Then

                'TABLE BASED FIELDS
                Me.ihr_RECno = IfDBNull(sqlDR.Item("ihr_RECno"), 0)
                Me.ihr_RECid_DBCno = IfDBNull(sqlDR.Item("ihr_RECid_DBCno"), 0)
                Me.ihr_RECid_RECno = IfDBNull(sqlDR.Item("ihr_RECid_RECno"), 0)
                Me.ihr_SpecRecNo = IfDBNull(sqlDR.Item("ihr_SpecRecNo"), 0)
                Me.ihr_iptal = IfDBNull(sqlDR.Item("ihr_iptal"), 0)
                Me.ihr_fileid = IfDBNull(sqlDR.Item("ihr_fileid"), 0)
                Me.ihr_hidden = IfDBNull(sqlDR.Item("ihr_hidden"), 0)
                Me.ihr_kilitli = IfDBNull(sqlDR.Item("ihr_kilitli"), 0)
                Me.ihr_degisti = IfDBNull(sqlDR.Item("ihr_degisti"), 0)
                Me.ihr_checksum = IfDBNull(sqlDR.Item("ihr_checksum"), 0)
                Me.ihr_create_user = IfDBNull(sqlDR.Item("ihr_create_user"), 0)
                Me.ihr_create_date = IfDBNull(sqlDR.Item("ihr_create_date"), #01/01/1900#)
                Me.ihr_lastup_user = IfDBNull(sqlDR.Item("ihr_lastup_user"), 0)
                Me.ihr_lastup_date = IfDBNull(sqlDR.Item("ihr_lastup_date"), #01/01/1900#)
                Me.ihr_special1 = IfDBNull(sqlDR.Item("ihr_special1"), "")
                Me.ihr_special2 = IfDBNull(sqlDR.Item("ihr_special2"), "")
                Me.ihr_special3 = IfDBNull(sqlDR.Item("ihr_special3"), "")
                Me.ihr_firmano = IfDBNull(sqlDR.Item("ihr_firmano"), 0)
                Me.ihr_subeno = IfDBNull(sqlDR.Item("ihr_subeno"), 0)

                Me.ihr_kodu = IfDBNull(sqlDR.Item("ihr_kodu"), "")
                Me.ihr_ismi = IfDBNull(sqlDR.Item("ihr_ismi"), "")
                Me.ihr_Satici = IfDBNull(sqlDR.Item("ihr_Satici"), "")
                Me.ihr_UlkeTipi = IfDBNull(sqlDR.Item("ihr_UlkeTipi"), 0)
                Me.ihr_UlkeKodu = IfDBNull(sqlDR.Item("ihr_UlkeKodu"), "")
                Me.ihr_GumrukKodu = IfDBNull(sqlDR.Item("ihr_GumrukKodu"), "")
                Me.ihr_TeslimSekli = IfDBNull(sqlDR.Item("ihr_TeslimSekli"), 0)
                Me.ihr_OdemeSekli = IfDBNull(sqlDR.Item("ihr_OdemeSekli"), 0)
                Me.ihr_carigrupno = IfDBNull(sqlDR.Item("ihr_carigrupno"), 0)
                Me.ihr_DovizCinsi = IfDBNull(sqlDR.Item("ihr_DovizCinsi"), 0)
                Me.ihr_AraciBanka = IfDBNull(sqlDR.Item("ihr_AraciBanka"), "")
                Me.ihr_GCB_Tarihi = IfDBNull(sqlDR.Item("ihr_GCB_Tarihi"), #01/01/1900#)
                Me.ihr_GCB_No = IfDBNull(sqlDR.Item("ihr_GCB_No"), "")
                Me.ihr_Tasima = IfDBNull(sqlDR.Item("ihr_Tasima"), 0)
                Me.ihr_VasitaNo = IfDBNull(sqlDR.Item("ihr_VasitaNo"), "")
                Me.ihr_Nakliyeci = IfDBNull(sqlDR.Item("ihr_Nakliyeci"), "")
                Me.ihr_GumrukMusaviri = IfDBNull(sqlDR.Item("ihr_GumrukMusaviri"), "")
                Me.ihr_Intac_Tarihi = IfDBNull(sqlDR.Item("ihr_Intac_Tarihi"), #01/01/1900#)
                Me.ihr_Cikis_UlkeTipi = IfDBNull(sqlDR.Item("ihr_Cikis_UlkeTipi"), 0)
                Me.ihr_Cikis_ulkekodu = IfDBNull(sqlDR.Item("ihr_Cikis_ulkekodu"), "")
                Me.ihr_Mense_UlkeTipi = IfDBNull(sqlDR.Item("ihr_Mense_UlkeTipi"), 0)
                Me.ihr_Mense_ulkekodu = IfDBNull(sqlDR.Item("ihr_Mense_ulkekodu"), "")
                Me.ihr_Araci_CariKodu = IfDBNull(sqlDR.Item("ihr_Araci_CariKodu"), "")
                Me.ihr_Akreditif = IfDBNull(sqlDR.Item("ihr_Akreditif"), "")

            End If

            ' The reader is closed before StopDBConn may close the connection. The command is not
            ' disposed here.
            sqlDR.Close()
            Select_Online = True
            If bOnlineOpen = False Then
                'means is opened just now
                StopDBConn()
            End If
        End With
    End Function

    ''' <summary>
    ''' Sends the current fields to the server table inside the caller's transaction. ihr_RECno 0
    ''' inserts a new row and copies the number the server assigns back into ihr_RECno; any other
    ''' value updates the server row with that number. trans must belong to dbConn, since the
    ''' command runs on that connection, and the caller decides commit or rollback. Returns True on
    ''' success; any error goes to err_, which logs, shows a message and returns False.
    ''' </summary>
    Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo err_

        Dim bOnlineOpen As Boolean
        Dim bInsert As Boolean

        Dim sqlCmd As SqlCommand
        Dim sqlDR As SqlDataReader
        UploadToServer = False

        sqlCmd = New SqlClient.SqlCommand

        ' Ends with a message and False when the local connection is closed, before the server
        ' connection is touched.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' As in Select_Online, bOnlineOpen records whether this call opened dbConn, so only that
        ' case is closed again at the end.
        If dbConn.State <> ConnectionState.Open Then
            bOnlineOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOnlineOpen = True
        End If

        sqlCmd.Connection = dbConn
        ' Every statement below runs in this transaction, including the @@IDENTITY reads.
        sqlCmd.Transaction = trans

        bInsert = True
        ' Zero selects the INSERT branch. Any other value is treated as an existing server row and
        ' updated by number, with no check that the row exists.
        If Me.ihr_RECno = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If

        If bInsert = True Then
            With sqlCmd
                ' ihr_RECno is left out of the column list; the statements that follow read the
                ' new number through @@IDENTITY. Both user columns get glb_User_no and both dates
                ' get the server's GETDATE(), whatever the instance holds, and bTransfer is not
                ' sent.
                .CommandText = "INSERT INTO IHRACAT_DOSYALARI (" & _
                "ihr_RECid_DBCno" & _
                ",ihr_RECid_RECno" & _
                ",ihr_SpecRecNo" & _
                ",ihr_iptal" & _
                ",ihr_fileid" & _
                ",ihr_hidden" & _
                ",ihr_kilitli" & _
                ", ihr_degisti" & _
                ",ihr_checksum" & _
                ",ihr_create_user" & _
                ",ihr_create_date" & _
                ",ihr_lastup_user" & _
                ",ihr_lastup_date" & _
                ",ihr_special1" & _
                ", ihr_special2" & _
                ",ihr_special3" & _
                ",ihr_firmano" & _
                ",ihr_subeno" & _
                ",ihr_kodu" & _
                ",ihr_ismi" & _
                ",ihr_Satici" & _
                ", ihr_UlkeTipi" & _
                ",ihr_UlkeKodu" & _
                ",ihr_GumrukKodu" & _
                ",ihr_TeslimSekli" & _
                ",ihr_OdemeSekli" & _
                ",ihr_carigrupno" & _
                ",ihr_DovizCinsi" & _
                ", ihr_AraciBanka" & _
                ",ihr_GCB_Tarihi" & _
                ",ihr_GCB_No" & _
                ",ihr_Tasima" & _
                ",ihr_VasitaNo" & _
                ",ihr_Nakliyeci" & _
                ",ihr_GumrukMusaviri" & _
                ", ihr_Intac_Tarihi" & _
                ",ihr_Cikis_UlkeTipi" & _
                ",ihr_Cikis_ulkekodu" & _
                ",ihr_Mense_UlkeTipi" & _
                ",ihr_Mense_ulkekodu" & _
                ",ihr_Araci_CariKodu" & _
                ",ihr_Akreditif " & _
                ") " & _
                "VALUES (" & _
                "" & Me.ihr_RECid_DBCno & _
                "," & Me.ihr_RECid_RECno & _
                "," & Me.ihr_SpecRecNo & _
                "," & Me.ihr_iptal & _
                "," & Me.ihr_fileid & _
                "," & Me.ihr_hidden & _
                "," & Me.ihr_kilitli & _
                "," & Me.ihr_degisti & _
                "," & Me.ihr_checksum & _
                "," & glb_User_no & _
                ", GETDATE()," & _
                glb_User_no & _
                ",GETDATE()" & _
                ",'" & Replace(Trim(Me.ihr_special1), "'", " ") & _
                "','" & Replace(Trim(Me.ihr_special2), "'", " ") & _
                "','" & Replace(Trim(Me.ihr_special3), "'", " ") & _
                "'," & Me.ihr_firmano & _
                "," & Me.ihr_subeno & _
                ",'" & Replace(Trim(Me.ihr_kodu), "'", " ") & _
                "','" & Replace(Trim(Me.ihr_ismi), "'", " ") & _
                "', '" & Replace(Trim(Me.ihr_Satici), "'", " ") & _
                "'," & Me.ihr_UlkeTipi & _
                ",'" & Replace(Trim(Me.ihr_UlkeKodu), "'", " ") & _
                "','" & Replace(Trim(Me.ihr_GumrukKodu), "'", " ") & _
                "'," & Me.ihr_TeslimSekli & _
                "," & Me.ihr_OdemeSekli & _
                "," & Me.ihr_carigrupno & _
                "," & Me.ihr_DovizCinsi & _
                ",'" & Replace(Trim(Me.ihr_AraciBanka), "'", " ") & _
                "'," & SQLDateTime(Me.ihr_GCB_Tarihi) & _
                ", '" & Replace(Trim(Me.ihr_GCB_No), "'", " ") & _
                "'," & Me.ihr_Tasima & _
                ",'" & Replace(Trim(Me.ihr_VasitaNo), "'", " ") & _
                "','" & Replace(Trim(Me.ihr_Nakliyeci), "'", " ") & _
                "','" & Replace(Trim(Me.ihr_GumrukMusaviri), "'", " ") & _
                "'," & SQLDateTime(Me.ihr_Intac_Tarihi) & _
                "," & Me.ihr_Cikis_UlkeTipi & _
                ",'" & Replace(Trim(Me.ihr_Cikis_ulkekodu), "'", " ") & _
                "'," & Me.ihr_Mense_UlkeTipi & _
                ",'" & Replace(Trim(Me.ihr_Mense_ulkekodu), "'", " ") & _
                "', '" & Replace(Trim(Me.ihr_Araci_CariKodu), "'", " ") & _
                "','" & Replace(Trim(Me.ihr_Akreditif), "'", " ") & _
                "' )"
                ' If the INSERT fails, control jumps to err_ and the follow-up statements do not
                ' run.
                .ExecuteNonQuery()
            End With


            With sqlCmd
                ' @@IDENTITY gives the last identity value created on this connection's session,
                ' so these statements must follow the INSERT directly on the same connection. This
                ' UPDATE makes the new row's ihr_RECid_RECno equal to its ihr_RECno.
                .CommandText = "UPDATE IHRACAT_DOSYALARI SET ihr_RECid_RECno=ihr_RECno WHERE ihr_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                sqlDR = .ExecuteReader


                If sqlDR.Read Then
                    ' The new server number replaces 0, so a later call on the same instance takes
                    ' the UPDATE branch. The instance's ihr_RECid_RECno is not refreshed and still
                    ' holds the value that was sent.
                    Me.ihr_RECno = sqlDR.Item("RECid")
                End If
                sqlDR.Close()
            End With

        Else

            With sqlCmd
                ' ihr_create_date is left as stored on the server, ihr_lastup_date is stamped with
                ' GETDATE(), and the user fields come from the instance. A number with no server
                ' row changes nothing and raises no error.
                .CommandText = "UPDATE IHRACAT_DOSYALARI SET " & _
                "ihr_RECid_DBCno = " & Me.ihr_RECid_DBCno & _
                ",ihr_RECid_RECno = " & Me.ihr_RECid_RECno & _
                ",ihr_SpecRecNo = " & Me.ihr_SpecRecNo & _
                ",ihr_iptal = " & Me.ihr_iptal & _
                ",ihr_fileid = " & Me.ihr_fileid & _
                ",ihr_hidden = " & Me.ihr_hidden & _
                ",ihr_kilitli = " & Me.ihr_kilitli & _
                ",ihr_degisti = " & Me.ihr_degisti & _
                ",ihr_checksum = " & Me.ihr_checksum & _
                ",ihr_create_user = " & Me.ihr_create_user & _
                ",ihr_lastup_user = " & Me.ihr_lastup_user & _
                ",ihr_lastup_date = GETDATE()" & _
                ",ihr_special1 = '" & Replace(Trim(Me.ihr_special1), "'", " ") & _
                "',ihr_special2 = '" & Replace(Trim(Me.ihr_special2), "'", " ") & _
                "',ihr_special3 = '" & Replace(Trim(Me.ihr_special3), "'", " ") & _
                "',ihr_firmano = " & Me.ihr_firmano & _
                ",ihr_subeno = " & Me.ihr_subeno & _
                ",ihr_kodu = '" & Replace(Trim(Me.ihr_kodu), "'", " ") & _
                "',ihr_ismi = '" & Replace(Trim(Me.ihr_ismi), "'", " ") & _
                "',ihr_Satici = '" & Replace(Trim(Me.ihr_Satici), "'", " ") & _
                "',ihr_UlkeTipi = " & Me.ihr_UlkeTipi & _
                ",ihr_UlkeKodu = '" & Replace(Trim(Me.ihr_UlkeKodu), "'", " ") & _
                "',ihr_GumrukKodu = '" & Replace(Trim(Me.ihr_GumrukKodu), "'", " ") & _
                "',ihr_TeslimSekli = " & Me.ihr_TeslimSekli & _
                ",ihr_OdemeSekli = " & Me.ihr_OdemeSekli & _
                ",ihr_carigrupno = " & Me.ihr_carigrupno & _
                ",ihr_DovizCinsi = " & Me.ihr_DovizCinsi & _
                ",ihr_AraciBanka = '" & Replace(Trim(Me.ihr_AraciBanka), "'", " ") & _
                "',ihr_GCB_Tarihi = " & SQLDateTime(Me.ihr_GCB_Tarihi) & _
                ",ihr_GCB_No = '" & Replace(Trim(Me.ihr_GCB_No), "'", " ") & _
                "',ihr_Tasima = " & Me.ihr_Tasima & _
                ",ihr_VasitaNo = '" & Replace(Trim(Me.ihr_VasitaNo), "'", " ") & _
                "',ihr_Nakliyeci = '" & Replace(Trim(Me.ihr_Nakliyeci), "'", " ") & _
                "',ihr_GumrukMusaviri = '" & Replace(Trim(Me.ihr_GumrukMusaviri), "'", " ") & _
                "',ihr_Intac_Tarihi = " & SQLDateTime(Me.ihr_Intac_Tarihi) & _
                ",ihr_Cikis_UlkeTipi = " & Me.ihr_Cikis_UlkeTipi & _
                ",ihr_Cikis_ulkekodu = '" & Replace(Trim(Me.ihr_Cikis_ulkekodu), "'", " ") & _
                "',ihr_Mense_UlkeTipi = " & Me.ihr_Mense_UlkeTipi & _
                ",ihr_Mense_ulkekodu = '" & Replace(Trim(Me.ihr_Mense_ulkekodu), "'", " ") & _
                "',ihr_Araci_CariKodu = '" & Replace(Trim(Me.ihr_Araci_CariKodu), "'", " ") & _
                "',ihr_Akreditif = '" & Replace(Trim(Me.ihr_Akreditif), "'", " ") & _
                "' WHERE ihr_RECno = " & Me.ihr_RECno
                .ExecuteNonQuery()
            End With

        End If

        If bOnlineOpen = False Then
            'means is opened just now
            StopDBConn()
        End If

        ' Return True leaves before err_, so the success path never shows the error message.
        Return True

        Exit Function
err_:
        Info()
        UploadToServer = False
        ' The connection is closed only when this call opened it, as on the success path; the
        ' transaction is left to the caller.
        If bOnlineOpen = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description())
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. With both flags False it
    ''' deletes all local rows, then inserts every server row matching sFilter. With
    ''' bKaldigiYerdenDevanEt True and bOnlyModified False it keeps local rows and fetches only
    ''' server rows numbered above the local maximum. With bOnlyModified True it fetches rows whose
    ''' ihr_lastup_date is at or after the newest local one, then inserts or updates each. Returns
    ''' True after the loop, including after a cancel, and False on error.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo err_

        Dim bOnlineOpen As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlDR As SqlDataReader
        Dim destSqlCmd As New SqlServerCe.SqlCeCommand
        Dim destSqlCmd_MaxDate As New SqlServerCe.SqlCeCommand
        Dim destSqlDR, destSqlDR_MaxDate As SqlServerCe.SqlCeDataReader
        Dim bInsert As Boolean

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bOnlineOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOnlineOpen = True
        End If

        If bOnlyModified = False Then
            'Delete All
            With destSqlCmd
                .Connection = dbConnCE
                ' Full reload: every local row is deleted before the server is read. If the
                ' download then fails or is cancelled, the local table stays empty or partly
                ' filled.
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM IHRACAT_DOSYALARI"
                    .ExecuteNonQuery()
                Else
                    ' MAX is taken over the whole local table, not under sFilter. With a local
                    ' maximum of 120 the filter gains "AND ihr_RECno > 120"; on an empty table MAX
                    ' is NULL, IfDBNull gives 0 and the condition becomes "> 0". The appended text
                    ' has no leading space, which works because each query ends in "WHERE 1=1 "
                    ' before sFilter.
                    .CommandText = "SELECT MAX(ihr_RECno) as MAX_RECno FROM IHRACAT_DOSYALARI WHERE 1=1 "
                    destSqlDR_MaxDate = .ExecuteReader
                    If destSqlDR_MaxDate.Read Then
                        Me.sFilter = Me.sFilter & "AND ihr_RECno > " & IfDBNull(destSqlDR_MaxDate.Item("MAX_RECno"), 0)
                    End If
                    destSqlDR_MaxDate.Close()
                    destSqlDR_MaxDate.Dispose()
                End If
                .Dispose()
            End With
        Else
            'Get Last Update Date For Local => Server
            With destSqlCmd_MaxDate
                .Connection = dbConnCE
                ' The local MAX uses the same sFilter, so sFilter must also be valid against the
                ' local table. On an empty table MAX is NULL and no date condition is added, so
                ' every filtered server row is fetched.
                .CommandText = "SELECT MAX(ihr_lastup_date) as MAX_EditDate FROM IHRACAT_DOSYALARI WHERE 1=1 " & Me.sFilter
                destSqlDR_MaxDate = .ExecuteReader
                If destSqlDR_MaxDate.Read Then
                    If IsDBNull(destSqlDR_MaxDate.Item("MAX_EditDate")) Then

                    Else
                        ' >= fetches again the rows stamped with exactly the newest local time.
                        ' They find their existing local row and go through Update_Local, so they
                        ' are not duplicated.
                        Me.sFilter = Me.sFilter & " AND ihr_lastup_date>=" & SQLDateTime(destSqlDR_MaxDate.Item("MAX_EditDate")) & " "
                    End If

                End If
                destSqlDR_MaxDate.Close()
                destSqlDR_MaxDate.Dispose()
                .Dispose()
            End With
        End If


        'Listeleme
        With sqlCmd
            .Connection = dbConn
            ' Both progress counters start at 0, and this COUNT under the same filter sets
            ' glb_ProsesMaxRecord for comparison with glb_ProsesActiveRecord. WITH (NOLOCK) reads
            ' without waiting for server locks, so the count and the rows read next may include
            ' uncommitted changes and may not match each other.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM IHRACAT_DOSYALARI WITH (NOLOCK) WHERE 1=1 " & Me.sFilter
            sqlDR = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If sqlDR.Read Then
                glb_ProsesMaxRecord = IfDBNull(sqlDR.Item("ToplamKayit"), 0)
            End If
            sqlDR.Close()

            ' Same column list as Select_Online, without bTransfer, so each local row written
            ' below takes the instance's bTransfer, which is 0 for a new instance.
            .CommandText = "SELECT ihr_RECno, ihr_RECid_DBCno,ihr_RECid_RECno,ihr_SpecRecNo,ihr_iptal,ihr_fileid,ihr_hidden,ihr_kilitli, " & _
            "ihr_degisti,ihr_checksum,ihr_create_user,ihr_create_date,ihr_lastup_user,ihr_lastup_date,ihr_special1, " & _
            "ihr_special2,ihr_special3,ihr_firmano,ihr_subeno,ihr_kodu,ihr_ismi,ihr_Satici, " & _
            "ihr_UlkeTipi,ihr_UlkeKodu,ihr_GumrukKodu,ihr_TeslimSekli,ihr_OdemeSekli,ihr_carigrupno,ihr_DovizCinsi, " & _
            "ihr_AraciBanka,ihr_GCB_Tarihi,ihr_GCB_No,ihr_Tasima,ihr_VasitaNo,ihr_Nakliyeci,ihr_GumrukMusaviri, " & _
            "ihr_Intac_Tarihi,ihr_Cikis_UlkeTipi,ihr_Cikis_ulkekodu,ihr_Mense_UlkeTipi,ihr_Mense_ulkekodu,ihr_Araci_CariKodu,ihr_Akreditif  " & _
            "FROM IHRACAT_DOSYALARI WITH (NOLOCK) WHERE 1=1 " & Me.sFilter
            ' Incremental mode applies changes oldest first. The other modes go by number, so a
            ' resumed run that stops early has written every fetched row below the stopping point,
            ' and the next resume's MAX(ihr_RECno) starts from there.
            If bOnlyModified = True Then
                .CommandText = .CommandText & "  ORDER BY ihr_lastup_date,ihr_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY ihr_RECno "
            End If

            sqlDR = .ExecuteReader
            While sqlDR.Read
                ' Counted before the row is written, so after a failed write the counter includes
                ' the failing row.
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                'TABLE BASED FIELDS
                Me.ihr_RECno = IfDBNull(sqlDR.Item("ihr_RECno"), 0)
                Me.ihr_RECid_DBCno = IfDBNull(sqlDR.Item("ihr_RECid_DBCno"), 0)
                Me.ihr_RECid_RECno = IfDBNull(sqlDR.Item("ihr_RECid_RECno"), 0)
                Me.ihr_SpecRecNo = IfDBNull(sqlDR.Item("ihr_SpecRecNo"), 0)
                Me.ihr_iptal = IfDBNull(sqlDR.Item("ihr_iptal"), 0)
                Me.ihr_fileid = IfDBNull(sqlDR.Item("ihr_fileid"), 0)
                Me.ihr_hidden = IfDBNull(sqlDR.Item("ihr_hidden"), 0)
                Me.ihr_kilitli = IfDBNull(sqlDR.Item("ihr_kilitli"), 0)
                Me.ihr_degisti = IfDBNull(sqlDR.Item("ihr_degisti"), 0)
                Me.ihr_checksum = IfDBNull(sqlDR.Item("ihr_checksum"), 0)
                Me.ihr_create_user = IfDBNull(sqlDR.Item("ihr_create_user"), 0)
                Me.ihr_create_date = IfDBNull(sqlDR.Item("ihr_create_date"), #01/01/1900#)
                Me.ihr_lastup_user = IfDBNull(sqlDR.Item("ihr_lastup_user"), 0)
                Me.ihr_lastup_date = IfDBNull(sqlDR.Item("ihr_lastup_date"), #01/01/1900#)
                ' Quotes become spaces here too. Insert_Local and Update_Local apply the same
                ' Replace again, together with Trim.
                Me.ihr_special1 = Replace(IfDBNull(sqlDR.Item("ihr_special1"), ""), "'", " ")
                Me.ihr_special2 = Replace(IfDBNull(sqlDR.Item("ihr_special2"), ""), "'", " ")
                Me.ihr_special3 = Replace(IfDBNull(sqlDR.Item("ihr_special3"), ""), "'", " ")
                Me.ihr_firmano = IfDBNull(sqlDR.Item("ihr_firmano"), 0)
                Me.ihr_subeno = IfDBNull(sqlDR.Item("ihr_subeno"), 0)

                Me.ihr_kodu = Replace(IfDBNull(sqlDR.Item("ihr_kodu"), ""), "'", " ")
                Me.ihr_ismi = Replace(IfDBNull(sqlDR.Item("ihr_ismi"), ""), "'", " ")
                Me.ihr_Satici = Replace(IfDBNull(sqlDR.Item("ihr_Satici"), ""), "'", " ")
                Me.ihr_UlkeTipi = IfDBNull(sqlDR.Item("ihr_UlkeTipi"), 0)
                Me.ihr_UlkeKodu = Replace(IfDBNull(sqlDR.Item("ihr_UlkeKodu"), ""), "'", " ")
                Me.ihr_GumrukKodu = Replace(IfDBNull(sqlDR.Item("ihr_GumrukKodu"), ""), "'", " ")
                Me.ihr_TeslimSekli = IfDBNull(sqlDR.Item("ihr_TeslimSekli"), 0)
                Me.ihr_OdemeSekli = IfDBNull(sqlDR.Item("ihr_OdemeSekli"), 0)
                Me.ihr_carigrupno = IfDBNull(sqlDR.Item("ihr_carigrupno"), 0)
                Me.ihr_DovizCinsi = IfDBNull(sqlDR.Item("ihr_DovizCinsi"), 0)
                Me.ihr_AraciBanka = Replace(IfDBNull(sqlDR.Item("ihr_AraciBanka"), ""), "'", " ")
                Me.ihr_GCB_Tarihi = IfDBNull(sqlDR.Item("ihr_GCB_Tarihi"), #01/01/1900#)
                Me.ihr_GCB_No = Replace(IfDBNull(sqlDR.Item("ihr_GCB_No"), ""), "'", " ")
                Me.ihr_Tasima = IfDBNull(sqlDR.Item("ihr_Tasima"), 0)
                Me.ihr_VasitaNo = Replace(IfDBNull(sqlDR.Item("ihr_VasitaNo"), ""), "'", " ")
                Me.ihr_Nakliyeci = Replace(IfDBNull(sqlDR.Item("ihr_Nakliyeci"), ""), "'", " ")
                Me.ihr_GumrukMusaviri = Replace(IfDBNull(sqlDR.Item("ihr_GumrukMusaviri"), ""), "'", " ")
                Me.ihr_Intac_Tarihi = IfDBNull(sqlDR.Item("ihr_Intac_Tarihi"), #01/01/1900#)
                Me.ihr_Cikis_UlkeTipi = IfDBNull(sqlDR.Item("ihr_Cikis_UlkeTipi"), 0)
                Me.ihr_Cikis_ulkekodu = Replace(IfDBNull(sqlDR.Item("ihr_Cikis_ulkekodu"), ""), "'", " ")
                Me.ihr_Mense_UlkeTipi = IfDBNull(sqlDR.Item("ihr_Mense_UlkeTipi"), 0)
                Me.ihr_Mense_ulkekodu = Replace(IfDBNull(sqlDR.Item("ihr_Mense_ulkekodu"), ""), "'", " ")
                Me.ihr_Araci_CariKodu = Replace(IfDBNull(sqlDR.Item("ihr_Araci_CariKodu"), ""), "'", " ")
                Me.ihr_Akreditif = Replace(IfDBNull(sqlDR.Item("ihr_Akreditif"), ""), "'", " ")

                ' Inserts without a lookup when sFilter is empty or in resume mode. With an empty
                ' sFilter the table was either just emptied by a full reload or, in incremental
                ' mode, had no rows to date-filter. In resume mode every fetched number is above
                ' the local maximum. A full reload with a non-empty sFilter still takes the lookup
                ' path.
                If Me.sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                    Insert_Local()
                Else

                    bInsert = True

                    destSqlCmd = New SqlCeCommand
                    With destSqlCmd
                        .Connection = dbConnCE
                        ' A local row with the same number means Update_Local overwrites it;
                        ' otherwise Insert_Local adds the row under the server's number.
                        .CommandText = "SELECT ihr_RECno FROM IHRACAT_DOSYALARI WHERE ihr_RECno=" & Me.ihr_RECno
                        destSqlDR = .ExecuteReader
                        If destSqlDR.Read Then
                            bInsert = False
                        End If
                        destSqlDR.Close()
                        destSqlDR.Dispose()
                        .Dispose()
                    End With

                    If bInsert = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If

                End If

                ' DoEvents lets the window repaint and handle input between rows, which is how
                ' glb_ProsesCanceled can be set while this loop runs. Other event handlers can
                ' also run in the middle of the download.
                System.Windows.Forms.Application.DoEvents()
                ' A cancel leaves the rows written so far in place, and the function still returns
                ' True.
                If glb_ProsesCanceled Then
                    Exit While
                End If
            End While

            sqlDR.Close()

            Download_All_FromServer = True

            ' As elsewhere, the server connection is closed only when this call opened it.
            If bOnlineOpen = False Then
                'means is opened just now
                StopDBConn()
            End If
            Exit Function
        End With


        Exit Function
' Info logs the ihr_RECno of the row being processed when the error occurred. Readers that were
' ever assigned are closed, and the result stays False. Unlike the upload methods, no message box
' is shown.
err_:
        Info()
        If IsNothing(sqlDR) = False Then sqlDR.Close()
        If IsNothing(destSqlDR) = False Then destSqlDR.Close()
        If IsNothing(destSqlDR_MaxDate) = False Then destSqlDR_MaxDate.Close()
        If bOnlineOpen = False Then StopDBConn()

    End Function

    ''' <summary>
    ''' Drops the local table when INFORMATION_SCHEMA.TABLES lists it, so a missing table causes no
    ''' error; does nothing when dbConnCE is closed. All local rows are lost, and the next New with
    ''' an open connection creates an empty table again.
    ''' </summary>
    Public Sub DropTable()
        Dim sqlCmd As SqlCeCommand
        Dim bExists As Boolean

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        'check table
        With New SqlCeCommand
            .Connection = dbConnCE
            bExists = False
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='IHRACAT_DOSYALARI'"
            Dim sqlDR As SqlCeDataReader = .ExecuteReader
            If sqlDR.Read Then
                bExists = True
            End If
            sqlDR.Close()
            sqlDR.Dispose()
            .Dispose()


            ' The schema command is still inside its With block here, but the DROP runs on its own
            ' new command.
            If bExists = True Then
                sqlCmd = New SqlCeCommand
                sqlCmd.Connection = dbConnCE
                sqlCmd.CommandText = "DROP TABLE IHRACAT_DOSYALARI"
                sqlCmd.ExecuteNonQuery()
                sqlCmd.Dispose()
            End If
        End With

    End Sub


    ''' <summary>
    ''' Sets every table field to its empty default (0, "" or 1 Jan 1900) and clears sFilter, then
    ''' makes sure the local table exists. bTransfer is not set and starts at 0. Passing bNoControl
    ''' True skips the table check. The check is also skipped silently when dbConnCE is not open, so
    ''' a table can stay missing until a later New runs with an open connection.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        'create tables if not exists

        'TABLE BASED FIELDS
        Me.ihr_RECno = 0
        Me.ihr_RECid_DBCno = 0
        Me.ihr_RECid_RECno = 0
        Me.ihr_SpecRecNo = 0
        Me.ihr_iptal = 0
        Me.ihr_fileid = 0
        Me.ihr_hidden = 0
        Me.ihr_kilitli = 0
        Me.ihr_degisti = 0
        Me.ihr_checksum = 0
        Me.ihr_create_user = 0
        Me.ihr_create_date = #01/01/1900#
        Me.ihr_lastup_user = 0
        Me.ihr_lastup_date = #01/01/1900#
        Me.ihr_special1 = ""
        Me.ihr_special2 = ""
        Me.ihr_special3 = ""
        Me.ihr_firmano = 0
        Me.ihr_subeno = 0
        Me.ihr_kodu = ""
        Me.ihr_ismi = ""
        Me.ihr_Satici = ""
        Me.ihr_UlkeTipi = 0
        Me.ihr_UlkeKodu = ""
        Me.ihr_GumrukKodu = ""
        Me.ihr_TeslimSekli = 0
        Me.ihr_OdemeSekli = 0
        Me.ihr_carigrupno = 0
        Me.ihr_DovizCinsi = 0
        Me.ihr_AraciBanka = ""
        Me.ihr_GCB_Tarihi = #01/01/1900#
        Me.ihr_GCB_No = ""
        Me.ihr_Tasima = 0
        Me.ihr_VasitaNo = ""
        Me.ihr_Nakliyeci = ""
        Me.ihr_GumrukMusaviri = ""
        Me.ihr_Intac_Tarihi = #01/01/1900#
        Me.ihr_Cikis_UlkeTipi = 0
        Me.ihr_Cikis_ulkekodu = ""
        Me.ihr_Mense_UlkeTipi = 0
        Me.ihr_Mense_ulkekodu = ""
        Me.ihr_Araci_CariKodu = ""
        Me.ihr_Akreditif = ""

        Me.sFilter = ""

        If bNoControl = True Then
            Exit Sub
        Else
            ' VB evaluates the two = comparisons left to right, so this reads (dbConnCE.State =
            ' ConnectionState.Open) = False: it exits when the connection is not open.
            If dbConnCE.State = ConnectionState.Open = False Then
                Exit Sub
            End If
        End If

        ' The condition is constant, so the block always runs; it only limits the scope of bExists
        ' and the reader.
        If True Then
            Dim bExists As Boolean
            'check local table
            With New SqlCeCommand
                .Connection = dbConnCE
                bExists = False
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='IHRACAT_DOSYALARI'"
                Dim sqlDR As SqlCeDataReader = .ExecuteReader
                If sqlDR.Read Then
                    bExists = True
                End If
                sqlDR.Close()
                sqlDR.Dispose()
                .Dispose()
            End With

            ' A table that already exists is left as it is, even if its columns differ from those
            ' in CreateTable_Local.
            If bExists = False Then
                CreateTable_Local()
            End If
        End If

    End Sub


    Public Function UploadToServerQuery() As String
        On Error GoTo err_

        UploadToServerQuery = ""

        ' Unlike UploadToServer's insert, this one sends ihr_create_date through SQLDateTime
        ' instead of GETDATE(). The last-update date is still GETDATE() and both user columns are
        ' glb_User_no.
        If Me.ihr_RECno = 0 Then
            'Insert Query
            UploadToServerQuery = "INSERT INTO IHRACAT_DOSYALARI (" & _
            "ihr_RECid_DBCno" & _
            ",ihr_RECid_RECno" & _
            ",ihr_SpecRecNo" & _
            ",ihr_iptal" & _
            ",ihr_fileid" & _
            ",ihr_hidden" & _
            ",ihr_kilitli" & _
            ", ihr_degisti" & _
            ",ihr_checksum" & _
            ",ihr_create_user" & _
            ",ihr_create_date" & _
            ",ihr_lastup_user" & _
            ",ihr_lastup_date" & _
            ",ihr_special1" & _
            ", ihr_special2" & _
            ",ihr_special3" & _
            ",ihr_firmano" & _
            ",ihr_subeno" & _
            ",ihr_kodu" & _
            ",ihr_ismi" & _
            ",ihr_Satici" & _
            ", ihr_UlkeTipi" & _
            ",ihr_UlkeKodu" & _
            ",ihr_GumrukKodu" & _
            ",ihr_TeslimSekli" & _
            ",ihr_OdemeSekli" & _
            ",ihr_carigrupno" & _
            ",ihr_DovizCinsi" & _
            ", ihr_AraciBanka" & _
            ",ihr_GCB_Tarihi" & _
            ",ihr_GCB_No" & _
            ",ihr_Tasima" & _
            ",ihr_VasitaNo" & _
            ",ihr_Nakliyeci" & _
            ",ihr_GumrukMusaviri" & _
            ", ihr_Intac_Tarihi" & _
            ",ihr_Cikis_UlkeTipi" & _
            ",ihr_Cikis_ulkekodu" & _
            ",ihr_Mense_UlkeTipi" & _
            ",ihr_Mense_ulkekodu" & _
            ",ihr_Araci_CariKodu" & _
            ",ihr_Akreditif " & _
            ") " & _
            "VALUES (" & _
            "" & Me.ihr_RECid_DBCno & _
            "," & Me.ihr_RECid_RECno & _
            "," & Me.ihr_SpecRecNo & _
            "," & Me.ihr_iptal & _
            "," & Me.ihr_fileid & _
            "," & Me.ihr_hidden & _
            "," & Me.ihr_kilitli & _
            "," & Me.ihr_degisti & _
            "," & Me.ihr_checksum & _
            "," & glb_User_no & _
            ", " & SQLDateTime(Me.ihr_create_date) & _
            "," & glb_User_no & _
            ",GETDATE()" & _
            ",'" & Replace(Trim(Me.ihr_special1), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_special2), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_special3), "'", " ") & _
            "'," & Me.ihr_firmano & _
            "," & Me.ihr_subeno & _
            ",'" & Replace(Trim(Me.ihr_kodu), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_ismi), "'", " ") & _
            "', '" & Replace(Trim(Me.ihr_Satici), "'", " ") & _
            "'," & Me.ihr_UlkeTipi & _
            ",'" & Replace(Trim(Me.ihr_UlkeKodu), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_GumrukKodu), "'", " ") & _
            "'," & Me.ihr_TeslimSekli & _
            "," & Me.ihr_OdemeSekli & _
            "," & Me.ihr_carigrupno & _
            "," & Me.ihr_DovizCinsi & _
            ",'" & Replace(Trim(Me.ihr_AraciBanka), "'", " ") & _
            "'," & SQLDateTime(Me.ihr_GCB_Tarihi) & _
            ", '" & Replace(Trim(Me.ihr_GCB_No), "'", " ") & _
            "'," & Me.ihr_Tasima & _
            ",'" & Replace(Trim(Me.ihr_VasitaNo), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_Nakliyeci), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_GumrukMusaviri), "'", " ") & _
            "'," & SQLDateTime(Me.ihr_Intac_Tarihi) & _
            "," & Me.ihr_Cikis_UlkeTipi & _
            ",'" & Replace(Trim(Me.ihr_Cikis_ulkekodu), "'", " ") & _
            "'," & Me.ihr_Mense_UlkeTipi & _
            ",'" & Replace(Trim(Me.ihr_Mense_ulkekodu), "'", " ") & _
            "', '" & Replace(Trim(Me.ihr_Araci_CariKodu), "'", " ") & _
            "','" & Replace(Trim(Me.ihr_Akreditif), "'", " ") & _
            "' )" & vbNewLine

            ' These two lines must follow the INSERT directly in the executed script, with nothing
            ' that creates identity values in between, so @@IDENTITY still refers to the new row.
            ' The SELECT assigns to @ihr_RECno and returns no result set.
            UploadToServerQuery = UploadToServerQuery & "UPDATE IHRACAT_DOSYALARI SET ihr_RECid_RECno=ihr_RECno WHERE ihr_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery = UploadToServerQuery & "SELECT @ihr_RECno=@@IDENTITY" & vbNewLine
        Else
            'Update Query
            UploadToServerQuery = "UPDATE IHRACAT_DOSYALARI SET " & _
            "ihr_RECid_DBCno = " & Me.ihr_RECid_DBCno & _
            ",ihr_RECid_RECno = " & Me.ihr_RECid_RECno & _
            ",ihr_SpecRecNo = " & Me.ihr_SpecRecNo & _
            ",ihr_iptal = " & Me.ihr_iptal & _
            ",ihr_fileid = " & Me.ihr_fileid & _
            ",ihr_hidden = " & Me.ihr_hidden & _
            ",ihr_kilitli = " & Me.ihr_kilitli & _
            ",ihr_degisti = " & Me.ihr_degisti & _
            ",ihr_checksum = " & Me.ihr_checksum & _
            ",ihr_create_user = " & Me.ihr_create_user & _
            ",ihr_lastup_user = " & Me.ihr_lastup_user & _
            ",ihr_lastup_date = GETDATE()" & _
            ",ihr_special1 = '" & Replace(Trim(Me.ihr_special1), "'", " ") & _
            "',ihr_special2 = '" & Replace(Trim(Me.ihr_special2), "'", " ") & _
            "',ihr_special3 = '" & Replace(Trim(Me.ihr_special3), "'", " ") & _
            "',ihr_firmano = " & Me.ihr_firmano & _
            ",ihr_subeno = " & Me.ihr_subeno & _
            ",ihr_kodu = '" & Replace(Trim(Me.ihr_kodu), "'", " ") & _
            "',ihr_ismi = '" & Replace(Trim(Me.ihr_ismi), "'", " ") & _
            "',ihr_Satici = '" & Replace(Trim(Me.ihr_Satici), "'", " ") & _
            "',ihr_UlkeTipi = " & Me.ihr_UlkeTipi & _
            ",ihr_UlkeKodu = '" & Replace(Trim(Me.ihr_UlkeKodu), "'", " ") & _
            "',ihr_GumrukKodu = '" & Replace(Trim(Me.ihr_GumrukKodu), "'", " ") & _
            "',ihr_TeslimSekli = " & Me.ihr_TeslimSekli & _
            ",ihr_OdemeSekli = " & Me.ihr_OdemeSekli & _
            ",ihr_carigrupno = " & Me.ihr_carigrupno & _
            ",ihr_DovizCinsi = " & Me.ihr_DovizCinsi & _
            ",ihr_AraciBanka = '" & Replace(Trim(Me.ihr_AraciBanka), "'", " ") & _
            "',ihr_GCB_Tarihi = " & SQLDateTime(Me.ihr_GCB_Tarihi) & _
            ",ihr_GCB_No = '" & Replace(Trim(Me.ihr_GCB_No), "'", " ") & _
            "',ihr_Tasima = " & Me.ihr_Tasima & _
            ",ihr_VasitaNo = '" & Replace(Trim(Me.ihr_VasitaNo), "'", " ") & _
            "',ihr_Nakliyeci = '" & Replace(Trim(Me.ihr_Nakliyeci), "'", " ") & _
            "',ihr_GumrukMusaviri = '" & Replace(Trim(Me.ihr_GumrukMusaviri), "'", " ") & _
            "',ihr_Intac_Tarihi = " & SQLDateTime(Me.ihr_Intac_Tarihi) & _
            ",ihr_Cikis_UlkeTipi = " & Me.ihr_Cikis_UlkeTipi & _
            ",ihr_Cikis_ulkekodu = '" & Replace(Trim(Me.ihr_Cikis_ulkekodu), "'", " ") & _
            "',ihr_Mense_UlkeTipi = " & Me.ihr_Mense_UlkeTipi & _
            ",ihr_Mense_ulkekodu = '" & Replace(Trim(Me.ihr_Mense_ulkekodu), "'", " ") & _
            "',ihr_Araci_CariKodu = '" & Replace(Trim(Me.ihr_Araci_CariKodu), "'", " ") & _
            "',ihr_Akreditif = '" & Replace(Trim(Me.ihr_Akreditif), "'", " ") & _
            "' WHERE ihr_RECno = " & Me.ihr_RECno
            ' In the update branch @ihr_RECno receives the existing number, so a script that runs
            ' either branch finds the row's number in @ihr_RECno afterwards.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @ihr_RECno=" & Me.ihr_RECno & vbNewLine
        End If

        Exit Function
err_:
        Info()
        ' An empty result adds no statements to a script the caller builds from it.
        UploadToServerQuery = ""
        MsgBox("Hata:" & Err.Number & "-" & Err.Description())
    End Function


End Class
