Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports CyneTec.modUtility

''' <summary>
''' Each instance carries one row of the pTABLENAME table in its public fields, and the methods move
''' that row between the local SQL CE table on dbConnCE and the server table of the same name on
''' dbConn, always building the SQL text from the current field values.
''' </summary>
Public Class clsBEDEN_HAREKETLERI

    ''' <summary>
    ''' Key used by every WHERE clause in this class; the value 0 means "not numbered yet" to
    ''' Insert_Local and "new record" to UploadToServer.
    ''' </summary>
    Public BdnHar_RECno As Int64 = 0
    Public BdnHar_RECid_DBCno As Integer = 0
    Public BdnHar_RECid_RECno As Int64 = 0
    Public BdnHar_Spec_Rec_no As Int64 = 0
    Public BdnHar_iptal As Int64 = 0
    Public BdnHar_fileid As Integer = 0
    Public BdnHar_hidden As Int64 = 0
    Public BdnHar_kilitli As Int64 = 0
    Public BdnHar_degisti As Int64 = 0
    Public BdnHar_checksum As Int64 = 0
    Public BdnHar_create_user As Integer = 0
    ''' <summary>
    ''' Same value as the fallback that the Select and Download methods use for a NULL date, so an
    ''' unread row and a row with a NULL date look alike.
    ''' </summary>
    Public BdnHar_create_date As Date = DateSerial(1900, 1, 1)
    Public BdnHar_lastup_user As Integer = 0
    Public BdnHar_lastup_date As Date = DateSerial(1900, 1, 1)
    Public BdnHar_special1 As String = ""
    Public BdnHar_special2 As String = ""
    Public BdnHar_special3 As String = ""
    Public BdnHar_Tipi As String = ""
    Public BdnHar_DRECid_DBCno As Integer = 0
    Public BdnHar_DRECid_RECno As Int64 = 0
    Public BdnHar_BedenNo As Integer = 0
    Public BdnHar_HarGor As Double = 0
    Public BdnHar_KnsIsGor As Double = 0
    Public BdnHar_KnsFat As Double = 0
    Public BdnHar_TesMik As Double = 0

    ''' <summary>
    ''' Set only in New and then used as the table name in every statement, on both the local and
    ''' the server connection.
    ''' </summary>
    Private pTABLENAME As String
    ''' <summary>
    ''' Present only in the local table: CreateTable_Local, Insert_Local, Update_Local and
    ''' Select_Local use it, while every server query and UploadToServer leave it out.
    ''' </summary>
    Public bTransfer As Int64

    ''' <summary>
    ''' Appended raw after "WHERE 1=1 ", so it must be empty or start with a connector such as " AND
    ''' ..."; Download_All_FromServer uses it for both the local and the server queries.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Builds the local schema with an identity column MID in front of the row's own columns, plus
    ''' bTransfer at the end; New calls it only when INFORMATION_SCHEMA shows that the table is
    ''' missing.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' The column list and its order must stay in step with the field list above, with
            ' Insert_Local and Update_Local, and with the server SELECTs, because those methods
            ' name the same columns one by one.
            .CommandText = "CREATE TABLE " & pTABLENAME & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY" & _
            " ,BdnHar_RECno INT DEFAULT 0 " & _
            " ,BdnHar_RECid_DBCno INT DEFAULT 0" & _
            " ,BdnHar_RECid_RECno INT DEFAULT 0" & _
            " ,BdnHar_Spec_Rec_no INT DEFAULT 0" & _
            " ,BdnHar_iptal INT DEFAULT 0" & _
            " ,BdnHar_fileid INT DEFAULT 0" & _
            " ,BdnHar_hidden INT DEFAULT 0" & _
            " ,BdnHar_kilitli INT DEFAULT 0 " & _
            " ,BdnHar_degisti INT DEFAULT 0" & _
            " ,BdnHar_checksum INT DEFAULT 0" & _
            " ,BdnHar_create_user INT DEFAULT 0" & _
            " ,BdnHar_create_date DATETIME DEFAULT 0" & _
            " ,BdnHar_lastup_user INT DEFAULT 0" & _
            " ,BdnHar_lastup_date DATETIME DEFAULT 0" & _
            " ,BdnHar_special1 nVARCHAR(4)  DEFAULT ''" & _
            " ,BdnHar_special2 nVARCHAR(4)  DEFAULT ''" & _
            ",BdnHar_special3 nVARCHAR(4)  DEFAULT ''" & _
            ",BdnHar_Tipi nVARCHAR(1)  DEFAULT ''" & _
            ",BdnHar_DRECid_DBCno INT DEFAULT 0" & _
            " ,BdnHar_DRECid_RECno INT DEFAULT 0" & _
            " ,BdnHar_BedenNo INT DEFAULT 0" & _
            " ,BdnHar_HarGor FLOAT DEFAULT 0 " & _
            " ,BdnHar_KnsIsGor FLOAT DEFAULT 0" & _
            " ,BdnHar_KnsFat FLOAT DEFAULT 0" & _
            " ,BdnHar_TesMik FLOAT DEFAULT 0" & _
            " ,bTransfer INT DEFAULT 0" & _
            ")"
            ' Runs outside any transaction, and a table that already exists makes this statement
            ' throw, so callers go through the existence check in New.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row; when trans is given, both the numbering query
    ''' and the INSERT join it, so the MAX read and the insert commit or roll back together.
    ''' </summary>
    Public Function Insert_Local(Optional ByVal trans As SqlCeTransaction = Nothing)
        Dim cmd As New SqlCeCommand
        Dim cmd2 As New SqlCeCommand
        Dim dReader As SqlCeDataReader

        ' A non-zero BdnHar_RECno, such as one copied from the server by Download_All_FromServer,
        ' is kept as it stands; only 0 triggers local numbering.
        If BdnHar_RECno = 0 Then
            With cmd2
                .Connection = dbConnCE
                .Transaction = trans
                ' The next number comes from the highest local value, not from the identity column
                ' MID.
                .CommandText = "SELECT MAX(BdnHar_RECno) as MAXID FROM " & pTABLENAME & " WHERE 1=1 "
                dReader = .ExecuteReader()
                If dReader.Read = True Then
                    ' On an empty table MAX returns NULL, so BdnHar_RECno stays 0 and the
                    ' increment below makes it 1; with a largest value of 41 the new row gets 42.
                    If IsDBNull(dReader("MAXID")) = False Then
                        BdnHar_RECno = dReader("MAXID")
                    End If
                End If
                dReader.Close()
                dReader.Dispose()
                .Dispose()
            End With
            ' The field is left holding the number it was given, so the caller can read back which
            ' BdnHar_RECno was stored.
            BdnHar_RECno = BdnHar_RECno + 1
        End If

        With cmd
            .Connection = dbConnCE
            .Transaction = trans
            ' Text fields are trimmed and any apostrophe is turned into a space before being put
            ' between quotes, so "a'b" is stored as "a b"; numbers go through CommaToPoint and
            ' dates through SQLDateTime before concatenation.
            .CommandText = "INSERT INTO " & pTABLENAME & " (BdnHar_RECno, BdnHar_RECid_DBCno," & _
                "BdnHar_RECid_RECno,BdnHar_Spec_Rec_no,BdnHar_iptal,BdnHar_fileid,BdnHar_hidden,BdnHar_kilitli, " & _
                "BdnHar_degisti,BdnHar_checksum,BdnHar_create_user,BdnHar_create_date,BdnHar_lastup_user,BdnHar_lastup_date,BdnHar_special1, " & _
                "BdnHar_special2,BdnHar_special3,BdnHar_Tipi,BdnHar_DRECid_DBCno,BdnHar_DRECid_RECno," & _
                "BdnHar_BedenNo," & _
                "BdnHar_HarGor, " & _
                "BdnHar_KnsIsGor," & _
                "BdnHar_KnsFat," & _
                "BdnHar_TesMik,bTransfer) VALUES (" & BdnHar_RECno & ", " & _
                BdnHar_RECid_DBCno & "," & _
                BdnHar_RECid_RECno & "," & _
                BdnHar_Spec_Rec_no & "," & _
                BdnHar_iptal & "," & _
                BdnHar_fileid & "," & _
                BdnHar_hidden & "," & _
                BdnHar_kilitli & ", " & _
                BdnHar_degisti & "," & _
                BdnHar_checksum & "," & _
                BdnHar_create_user & "," & _
                SQLDateTime(BdnHar_create_date) & "," & _
                BdnHar_lastup_user & "," & _
                SQLDateTime(BdnHar_lastup_date) & ",'" & _
                Replace(Trim(BdnHar_special1), "'", " ") & "', '" & _
                Replace(Trim(BdnHar_special2), "'", " ") & "','" & _
                Replace(Trim(BdnHar_special3), "'", " ") & "','" & _
                Replace(Trim(BdnHar_Tipi), "'", " ") & "'," & _
                BdnHar_DRECid_DBCno & "," & _
                BdnHar_DRECid_RECno & "," & _
                BdnHar_BedenNo & "," & _
                CommaToPoint(BdnHar_HarGor) & ", " & _
                CommaToPoint(BdnHar_KnsIsGor) & "," & _
                CommaToPoint(BdnHar_KnsFat) & "," & _
                CommaToPoint(BdnHar_TesMik) & "," & _
                bTransfer & ")"
            ' The row is written with the current bTransfer value, whatever the caller last set it
            ' to.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the local rows whose BdnHar_RECno matches the field, including
    ''' BdnHar_RECno itself with the same value; when nothing matches, the statement changes nothing
    ''' and raises no error.
    ''' </summary>
    Public Function Update_Local(Optional ByVal trans As SqlCeTransaction = Nothing)
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .Transaction = trans
            ' Unlike UploadToServer, this writes create_date and lastup_date exactly as held in
            ' the fields and does not stamp the current time.
            .CommandText = "UPDATE " & pTABLENAME & " " & _
            "SET BdnHar_RECno = " & BdnHar_RECno & "," & _
            "BdnHar_RECid_DBCno = " & BdnHar_RECid_DBCno & "," & _
            "BdnHar_RECid_RECno = " & BdnHar_RECid_RECno & "," & _
            "BdnHar_Spec_Rec_no = " & BdnHar_Spec_Rec_no & "," & _
            "BdnHar_iptal = " & BdnHar_iptal & "," & _
            "BdnHar_fileid = " & BdnHar_fileid & "," & _
            "BdnHar_hidden = " & BdnHar_hidden & "," & _
            "BdnHar_kilitli = " & BdnHar_kilitli & "," & _
            "BdnHar_degisti = " & BdnHar_degisti & "," & _
            "BdnHar_checksum = " & BdnHar_checksum & "," & _
            "BdnHar_create_user = " & BdnHar_create_user & "," & _
            "BdnHar_create_date = " & SQLDateTime(BdnHar_create_date) & "," & _
            "BdnHar_lastup_user = " & BdnHar_lastup_user & "," & _
            "BdnHar_lastup_date = " & SQLDateTime(BdnHar_lastup_date) & "," & _
            "BdnHar_special1 = '" & Replace(Trim(BdnHar_special1), "'", " ") & "'," & _
            "BdnHar_special2 = '" & Replace(Trim(BdnHar_special2), "'", " ") & "'," & _
            "BdnHar_special3 = '" & Replace(Trim(BdnHar_special3), "'", " ") & "'," & _
            "BdnHar_Tipi = '" & Replace(Trim(BdnHar_Tipi), "'", " ") & "'," & _
            "BdnHar_DRECid_DBCno = " & BdnHar_DRECid_DBCno & "," & _
            "BdnHar_DRECid_RECno = " & BdnHar_DRECid_RECno & "," & _
            "BdnHar_BedenNo = " & BdnHar_BedenNo & "," & _
            "BdnHar_HarGor = " & CommaToPoint(BdnHar_HarGor) & "," & _
            "BdnHar_KnsIsGor = " & CommaToPoint(BdnHar_KnsIsGor) & "," & _
            "BdnHar_KnsFat = " & CommaToPoint(BdnHar_KnsFat) & "," & _
            "BdnHar_TesMik = " & CommaToPoint(BdnHar_TesMik) & " " & _
            ",bTransfer = " & bTransfer & _
            " WHERE BdnHar_RECno = " & BdnHar_RECno

            ' The command joins trans only when one was passed; Download_All_FromServer calls this
            ' without one.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row carrying the current BdnHar_RECno and takes no transaction
    ''' parameter, so it always runs on its own.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' With BdnHar_RECno at 0, this matches only rows stored with 0.
            .CommandText = "DELETE FROM " & pTABLENAME & " WHERE BdnHar_RECno = " & BdnHar_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row whose key equals BdnHar_RECno into the fields; with bFilter_bTransfer it
    ''' also requires the stored bTransfer to equal the current field value.
    ''' </summary>
    Public Function Select_Local(Optional ByVal bFilter_bTransfer As Boolean = False) As Boolean
        Dim cmd As New SqlCeCommand
        Dim dReader As SqlCeDataReader
        Dim result As Boolean = False
        ' A closed local connection makes the method return False without touching any field.
        If Not dbConnCE.State = ConnectionState.Open Then
        Else
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM " & pTABLENAME & " WHERE BdnHar_RECno = " & BdnHar_RECno
                ' The filter compares with the value already in bTransfer, so the caller sets that
                ' field before calling.
                If bFilter_bTransfer = True Then
                    .CommandText = .CommandText & " AND bTransfer = " & bTransfer
                End If
                dReader = .ExecuteReader()
                ' Only the first matching row is read; when none matches, all fields keep their
                ' earlier values.
                If (dReader.Read = True) Then
                    BdnHar_RECno = IfDBNull(dReader("BdnHar_RECno"), 0)
                    BdnHar_RECid_DBCno = IfDBNull(dReader("BdnHar_RECid_DBCno"), 0)
                    BdnHar_RECid_RECno = IfDBNull(dReader("BdnHar_RECid_RECno"), 0)
                    BdnHar_Spec_Rec_no = IfDBNull(dReader("BdnHar_Spec_Rec_no"), 0)
                    BdnHar_iptal = IfDBNull(dReader("BdnHar_iptal"), 0)
                    BdnHar_fileid = IfDBNull(dReader("BdnHar_fileid"), 0)
                    BdnHar_hidden = IfDBNull(dReader("BdnHar_hidden"), 0)
                    BdnHar_kilitli = IfDBNull(dReader("BdnHar_kilitli"), 0)
                    BdnHar_degisti = IfDBNull(dReader("BdnHar_degisti"), 0)
                    BdnHar_checksum = IfDBNull(dReader("BdnHar_checksum"), 0)
                    BdnHar_create_user = IfDBNull(dReader("BdnHar_create_user"), 0)
                    BdnHar_create_date = IfDBNull(dReader("BdnHar_create_date"), DateSerial(1900, 1, 1))
                    BdnHar_lastup_user = IfDBNull(dReader("BdnHar_lastup_user"), 0)
                    BdnHar_lastup_date = IfDBNull(dReader("BdnHar_lastup_date"), DateSerial(1900, 1, 1))
                    BdnHar_special1 = IfDBNull(dReader("BdnHar_special1"), "")
                    BdnHar_special2 = IfDBNull(dReader("BdnHar_special2"), "")
                    BdnHar_special3 = IfDBNull(dReader("BdnHar_special3"), "")
                    BdnHar_Tipi = IfDBNull(dReader("BdnHar_Tipi"), "")
                    BdnHar_DRECid_DBCno = IfDBNull(dReader("BdnHar_DRECid_DBCno"), 0)
                    BdnHar_DRECid_RECno = IfDBNull(dReader("BdnHar_DRECid_RECno"), 0)
                    BdnHar_BedenNo = IfDBNull(dReader("BdnHar_BedenNo"), 0)
                    BdnHar_HarGor = IfDBNull(dReader("BdnHar_HarGor"), 0)
                    BdnHar_KnsIsGor = IfDBNull(dReader("BdnHar_KnsIsGor"), 0)
                    BdnHar_KnsFat = IfDBNull(dReader("BdnHar_KnsFat"), 0)
                    BdnHar_TesMik = IfDBNull(dReader("BdnHar_TesMik"), 0)
                    ' Read without the IfDBNull fallback that the other columns use.
                    bTransfer = dReader("bTransfer")
                End If
                dReader.Close()
                dReader.Dispose()
                .Dispose()
            End With
            ' Set as soon as the query has run, so True means "connection open and query done",
            ' not "row found".
            result = True
        End If
        Return result
    End Function


    ''' <summary>
    ''' Loads the server row whose key equals BdnHar_RECno into the fields, leaving bTransfer as it
    ''' was because the server query does not select it.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlCommand
        Dim dReader As SqlDataReader
        Dim result As Boolean = False
        Dim bBaglanti As Boolean
        ' The server connection is opened here only if it was closed, and bBaglanti remembers that
        ' so the method closes only a connection it opened itself.
        If Not dbConn.State = ConnectionState.Open Then
            bBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' Leaving here returns the Boolean default False after the message.
                Exit Function
            End If
        Else
            bBaglanti = True
        End If
        With cmd
            .Connection = dbConn
            ' The column list matches the local table apart from MID and bTransfer; on no match
            ' the fields keep their values and the method still returns True.
            .CommandText = "SELECT BdnHar_RECno, BdnHar_RECid_DBCno,BdnHar_RECid_RECno,BdnHar_Spec_Rec_no,BdnHar_iptal,BdnHar_fileid,BdnHar_hidden,BdnHar_kilitli, BdnHar_degisti,BdnHar_checksum,BdnHar_create_user,BdnHar_create_date,BdnHar_lastup_user,BdnHar_lastup_date,BdnHar_special1, BdnHar_special2,BdnHar_special3,BdnHar_Tipi,BdnHar_DRECid_DBCno,BdnHar_DRECid_RECno,BdnHar_BedenNo,BdnHar_HarGor, BdnHar_KnsIsGor,BdnHar_KnsFat,BdnHar_TesMik FROM " & pTABLENAME & " WHERE BdnHar_RECno = " & BdnHar_RECno
            dReader = .ExecuteReader()
            If (dReader.Read = True) Then
                BdnHar_RECno = IfDBNull(dReader("BdnHar_RECno"), 0)
                BdnHar_RECid_DBCno = IfDBNull(dReader("BdnHar_RECid_DBCno"), 0)
                BdnHar_RECid_RECno = IfDBNull(dReader("BdnHar_RECid_RECno"), 0)
                BdnHar_Spec_Rec_no = IfDBNull(dReader("BdnHar_Spec_Rec_no"), 0)
                BdnHar_iptal = IfDBNull(dReader("BdnHar_iptal"), 0)
                BdnHar_fileid = IfDBNull(dReader("BdnHar_fileid"), 0)
                BdnHar_hidden = IfDBNull(dReader("BdnHar_hidden"), 0)
                BdnHar_kilitli = IfDBNull(dReader("BdnHar_kilitli"), 0)
                BdnHar_degisti = IfDBNull(dReader("BdnHar_degisti"), 0)
                BdnHar_checksum = IfDBNull(dReader("BdnHar_checksum"), 0)
                BdnHar_create_user = IfDBNull(dReader("BdnHar_create_user"), 0)
                BdnHar_create_date = IfDBNull(dReader("BdnHar_create_date"), DateSerial(1900, 1, 1))
                BdnHar_lastup_user = IfDBNull(dReader("BdnHar_lastup_user"), 0)
                BdnHar_lastup_date = IfDBNull(dReader("BdnHar_lastup_date"), DateSerial(1900, 1, 1))
                BdnHar_special1 = IfDBNull(dReader("BdnHar_special1"), "")
                BdnHar_special2 = IfDBNull(dReader("BdnHar_special2"), "")
                BdnHar_special3 = IfDBNull(dReader("BdnHar_special3"), "")
                BdnHar_Tipi = IfDBNull(dReader("BdnHar_Tipi"), "")
                BdnHar_DRECid_DBCno = IfDBNull(dReader("BdnHar_DRECid_DBCno"), 0)
                BdnHar_DRECid_RECno = IfDBNull(dReader("BdnHar_DRECid_RECno"), 0)
                BdnHar_BedenNo = IfDBNull(dReader("BdnHar_BedenNo"), 0)
                BdnHar_HarGor = IfDBNull(dReader("BdnHar_HarGor"), 0)
                BdnHar_KnsIsGor = IfDBNull(dReader("BdnHar_KnsIsGor"), 0)
                BdnHar_KnsFat = IfDBNull(dReader("BdnHar_KnsFat"), 0)
                BdnHar_TesMik = IfDBNull(dReader("BdnHar_TesMik"), 0)
            End If
            dReader.Close()
            result = True
            ' A connection that was already open on entry stays open for the caller.
            If bBaglanti = False Then
                StopDBConn()
            End If
        End With
        Return result
    End Function

    ''' <summary>
    ''' Sends the current fields to the server: a BdnHar_RECno of 0 leads to an INSERT that fills
    ''' the field with the new server key, and any other value leads to an UPDATE of that row; trans
    ''' is attached to every command, so the caller owns commit and rollback.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        ' Any runtime error jumps to hata, which closes a connection opened here, shows the error
        ' number and text, and returns False.
        On Error GoTo hata
        Dim bBaglanti, bNewRecord As Boolean
        Dim cmd As New SqlCommand
        Dim dReader As SqlDataReader
        Dim result As Boolean = False

        'Local Database Control
        If Not dbConnCE.State = ConnectionState.Open Then
            ' Without a local connection nothing is sent, and the Boolean default False is
            ' returned.
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        'Server Database Control
        If Not dbConn.State = ConnectionState.Open Then
            ' As in Select_Online, bBaglanti records whether this call opened the server
            ' connection.
            bBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBaglanti = True
        End If

        With cmd
            .Connection = dbConn
            ' The transaction must belong to dbConn, since the command is run on that connection.
            .Transaction = trans

            bNewRecord = True
            ' New and old records are told apart only by whether BdnHar_RECno is 0.
            If BdnHar_RECno = 0 Then
                bNewRecord = True
            Else
                bNewRecord = False
            End If

            If bNewRecord = True Then
                'New record
                With cmd
                    ' The server key column is not listed, and both user columns take glb_User_no
                    ' and both dates take the server's GETDATE(), so the create and lastup fields
                    ' held in the object are not sent.
                    .CommandText = _
                    "INSERT INTO " & pTABLENAME & " (BdnHar_RECid_DBCno," & _
                        "BdnHar_RECid_RECno," & _
                        "BdnHar_Spec_Rec_no," & _
                        "BdnHar_iptal," & _
                        "BdnHar_fileid," & _
                        "BdnHar_hidden," & _
                        "BdnHar_kilitli, " & _
                        "BdnHar_degisti," & _
                        "BdnHar_checksum," & _
                        "BdnHar_create_user," & _
                        "BdnHar_create_date," & _
                        "BdnHar_lastup_user," & _
                        "BdnHar_lastup_date," & _
                        "BdnHar_special1, " & _
                        "BdnHar_special2," & _
                        "BdnHar_special3," & _
                        "BdnHar_Tipi," & _
                        "BdnHar_DRECid_DBCno," & _
                        "BdnHar_DRECid_RECno," & _
                        "BdnHar_BedenNo," & _
                        "BdnHar_HarGor, " & _
                        "BdnHar_KnsIsGor," & _
                        "BdnHar_KnsFat," & _
                        "BdnHar_TesMik" & _
                        ") VALUES (" & _
                    BdnHar_RECid_DBCno & "," & _
                    BdnHar_RECid_RECno & "," & _
                    BdnHar_Spec_Rec_no & "," & _
                    BdnHar_iptal & "," & _
                    BdnHar_fileid & "," & _
                    BdnHar_hidden & "," & _
                    BdnHar_kilitli & "," & _
                    BdnHar_degisti & "," & _
                    BdnHar_checksum & "," & _
                    glb_User_no & ", " & _
                    "GETDATE()," & _
                    glb_User_no & "," & _
                    "GETDATE()," & _
                    "'" & Replace(Trim(BdnHar_special1), "'", " ") & "', " & _
                    "'" & Replace(Trim(BdnHar_special2), "'", " ") & "'," & _
                    "'" & Replace(Trim(BdnHar_special3), "'", " ") & "'," & _
                    "'" & Replace(Trim(BdnHar_Tipi), "'", " ") & "'," & _
                    BdnHar_DRECid_DBCno & "," & _
                    BdnHar_DRECid_RECno & "," & _
                    BdnHar_BedenNo & ", " & _
                    CommaToPoint(BdnHar_HarGor) & "," & _
                    CommaToPoint(BdnHar_KnsIsGor) & "," & _
                    CommaToPoint(BdnHar_KnsFat) & "," & _
                    CommaToPoint(BdnHar_TesMik) & _
                    " )"
                End With
                ' The INSERT runs before the identity is read, so the next two statements refer to
                ' the row it created.
                .ExecuteNonQuery()
                'Last id
                .CommandText = "UPDATE " & pTABLENAME & " SET BdnHar_RECid_RECno=BdnHar_RECno" & " WHERE BdnHar_RECno=@@IDENTITY"
                ' Copies the new key into BdnHar_RECid_RECno of the row just inserted, found
                ' through @@IDENTITY; the BdnHar_RECid_RECno sent in the INSERT is overwritten.
                .ExecuteNonQuery()
                ' @@IDENTITY is read on the same connection and transaction straight after the
                ' INSERT and UPDATE, so it still refers to that insert.
                .CommandText = "select @@IDENTITY as RECid"
                dReader = .ExecuteReader()
                If (dReader.Read = True) Then
                    ' After this the object holds the server key, so a second call on the same
                    ' object takes the UPDATE branch.
                    BdnHar_RECno = dReader("RECid")
                End If
                dReader.Close()
            Else
                'Old record
                With cmd
                    ' BdnHar_create_date is not in the SET list, so the server keeps its original
                    ' creation time, while BdnHar_lastup_date takes the server's current time.
                    .CommandText = _
                    "UPDATE " & pTABLENAME & " " & _
                        "SET BdnHar_RECid_DBCno = " & BdnHar_RECid_DBCno & "," & _
                        "BdnHar_RECid_RECno = " & BdnHar_RECid_RECno & "," & _
                        "BdnHar_Spec_Rec_no = " & BdnHar_Spec_Rec_no & "," & _
                        "BdnHar_iptal = " & BdnHar_iptal & "," & _
                        "BdnHar_fileid = " & BdnHar_fileid & "," & _
                        "BdnHar_hidden = " & BdnHar_hidden & "," & _
                        "BdnHar_kilitli = " & BdnHar_kilitli & "," & _
                        "BdnHar_degisti = " & BdnHar_degisti & "," & _
                        "BdnHar_checksum = " & BdnHar_checksum & "," & _
                        "BdnHar_create_user = " & BdnHar_create_user & "," & _
                        "BdnHar_lastup_user = " & BdnHar_lastup_user & "," & _
                        "BdnHar_lastup_date = GETDATE()," & _
                        "BdnHar_special1 = '" & Replace(Trim(BdnHar_special1), "'", " ") & "'," & _
                        "BdnHar_special2 = '" & Replace(Trim(BdnHar_special2), "'", " ") & "'," & _
                        "BdnHar_special3 = '" & Replace(Trim(BdnHar_special3), "'", " ") & "'," & _
                        "BdnHar_Tipi = '" & Replace(Trim(BdnHar_Tipi), "'", " ") & "'," & _
                        "BdnHar_DRECid_DBCno = " & BdnHar_DRECid_DBCno & "," & _
                        "BdnHar_DRECid_RECno = " & BdnHar_DRECid_RECno & "," & _
                        "BdnHar_BedenNo = " & BdnHar_BedenNo & "," & _
                        "BdnHar_HarGor = " & CommaToPoint(BdnHar_HarGor) & "," & _
                        "BdnHar_KnsIsGor = " & CommaToPoint(BdnHar_KnsIsGor) & "," & _
                        "BdnHar_KnsFat = " & CommaToPoint(BdnHar_KnsFat) & "," & _
                        "BdnHar_TesMik = " & CommaToPoint(BdnHar_TesMik) & _
                        " WHERE BdnHar_RECno = " & BdnHar_RECno
                End With
                ' An UPDATE with no matching server row changes nothing and does not raise an
                ' error.
                .ExecuteNonQuery()
            End If
        End With

        ' Reached only when nothing failed; the error path does its own closing below.
        If bBaglanti = False Then
            StopDBConn()
        End If

        ' Returning here keeps normal execution from running into the error block that follows.
        Return True
hata:
        result = False
        If bBaglanti = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return result

    End Function

    ''' <summary>
    ''' Copies server rows into the local table. Without bOnlyModified the local table is emptied
    ''' first. With it, only server rows edited at or after the newest local edit time are fetched,
    ''' and each is inserted or updated locally by key.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bBaglanti As Boolean
        Dim bKayitVar As Boolean
        Dim cmd As New SqlCommand
        Dim dReader As SqlDataReader
        Dim cmd2 As New SqlCeCommand
        Dim dReader2 As SqlCeDataReader
        Dim cmd3 As New SqlCeCommand
        ' Starts as sFilter and may gain a date condition; the same text filters the local MAX
        ' query and both server queries.
        Dim sQryFilter As String = sFilter
        Dim result As Boolean = False
        ' The server connection follows the same open-here, close-here rule as in Select_Online.
        If Not dbConn.State = ConnectionState.Open Then
            bBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBaglanti = True
        End If

        ' In full mode every local row is deleted, including rows that sFilter would exclude from
        ' the download.
        If bOnlyModified = False Then
            cmd2.Connection = dbConnCE
            cmd2.CommandText = "DELETE FROM " & pTABLENAME & ""
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        Else
            cmd3.Connection = dbConnCE
            ' sFilter is applied locally too, so the newest edit time is taken from the same
            ' subset of rows that will be downloaded.
            cmd3.CommandText = "SELECT MAX(BdnHar_lastup_date) as MAX_EditDate FROM " & pTABLENAME & " WHERE 1=1 " & sFilter
            dReader2 = cmd3.ExecuteReader()
            If (dReader2.Read = True) Then
                If IsDBNull(dReader2("MAX_EditDate")) = False Then
                    ' Uses >= rather than >, so rows edited at exactly the newest local time come
                    ' down again; the key check below sends those rows to Update_Local instead of
                    ' adding them a second time.
                    sQryFilter = sQryFilter & " AND BdnHar_lastup_date>=" & SQLDateTime(CDate(dReader2("MAX_EditDate"))) & " "
                End If
            End If
            dReader2.Close()
            dReader2.Dispose()
            cmd3.Dispose()
        End If

        'Toplam kayıt bulunuyor
        cmd.Connection = dbConn
        ' Counts the rows first so that glb_ProsesMaxRecord is known before the copy loop starts
        ' counting in glb_ProsesActiveRecord.
        cmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM " & pTABLENAME & " WHERE 1=1 " & sQryFilter
        dReader = cmd.ExecuteReader()

        ' Both counters are reset even when the count query returns no row.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If (dReader.Read = True) Then
            glb_ProsesMaxRecord = IfDBNull(dReader("ToplamKayit"), 0)
        End If
        dReader.Close()

        ' Uses the same WHERE text as the count, so the count and the rows read agree unless the
        ' server changes between the two queries.
        cmd.CommandText = "SELECT BdnHar_RECno, BdnHar_RECid_DBCno,BdnHar_RECid_RECno,BdnHar_Spec_Rec_no,BdnHar_iptal,BdnHar_fileid,BdnHar_hidden,BdnHar_kilitli, BdnHar_degisti,BdnHar_checksum,BdnHar_create_user,BdnHar_create_date,BdnHar_lastup_user,BdnHar_lastup_date,BdnHar_special1, BdnHar_special2,BdnHar_special3,BdnHar_Tipi,BdnHar_DRECid_DBCno,BdnHar_DRECid_RECno,BdnHar_BedenNo,BdnHar_HarGor, BdnHar_KnsIsGor,BdnHar_KnsFat,BdnHar_TesMik FROM " & pTABLENAME & "  WHERE 1=1 " & sQryFilter
        ' Ordering by edit time means that if the loop stops early, the newest local edit time
        ' covers only rows already copied, and a later run with bOnlyModified resumes from there.
        cmd.CommandText = cmd.CommandText & "  ORDER BY BdnHar_lastup_date,BdnHar_RECno "
        dReader = cmd.ExecuteReader()

        ' The server reader stays open while rows are written through the separate local
        ' connection, one row at a time.
        While (dReader.Read = True)
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            BdnHar_RECno = IfDBNull(dReader("BdnHar_RECno"), 0)
            BdnHar_RECid_DBCno = IfDBNull(dReader("BdnHar_RECid_DBCno"), 0)
            BdnHar_RECid_RECno = IfDBNull(dReader("BdnHar_RECid_RECno"), 0)
            BdnHar_Spec_Rec_no = IfDBNull(dReader("BdnHar_Spec_Rec_no"), 0)
            BdnHar_iptal = IfDBNull(dReader("BdnHar_iptal"), 0)
            BdnHar_fileid = IfDBNull(dReader("BdnHar_fileid"), 0)
            BdnHar_hidden = IfDBNull(dReader("BdnHar_hidden"), 0)
            BdnHar_kilitli = IfDBNull(dReader("BdnHar_kilitli"), 0)
            BdnHar_degisti = IfDBNull(dReader("BdnHar_degisti"), 0)
            BdnHar_checksum = IfDBNull(dReader("BdnHar_checksum"), 0)
            BdnHar_create_user = IfDBNull(dReader("BdnHar_create_user"), 0)
            BdnHar_create_date = IfDBNull(dReader("BdnHar_create_date"), DateSerial(1900, 1, 1))
            BdnHar_lastup_user = IfDBNull(dReader("BdnHar_lastup_user"), 0)
            BdnHar_lastup_date = IfDBNull(dReader("BdnHar_lastup_date"), DateSerial(1900, 1, 1))
            ' Apostrophes are turned into spaces here as well, before Insert_Local or Update_Local
            ' quotes the text.
            BdnHar_special1 = Replace(IfDBNull(dReader("BdnHar_special1"), ""), "'", " ")
            BdnHar_special2 = Replace(IfDBNull(dReader("BdnHar_special2"), ""), "'", " ")
            BdnHar_special3 = Replace(IfDBNull(dReader("BdnHar_special3"), ""), "'", " ")
            BdnHar_Tipi = Replace(IfDBNull(dReader("BdnHar_Tipi"), ""), "'", " ")

            BdnHar_DRECid_DBCno = IfDBNull(dReader("BdnHar_DRECid_DBCno"), 0)
            BdnHar_DRECid_RECno = IfDBNull(dReader("BdnHar_DRECid_RECno"), 0)
            BdnHar_BedenNo = IfDBNull(dReader("BdnHar_BedenNo"), 0)
            BdnHar_HarGor = IfDBNull(dReader("BdnHar_HarGor"), 0)
            BdnHar_KnsIsGor = IfDBNull(dReader("BdnHar_KnsIsGor"), 0)
            BdnHar_KnsFat = IfDBNull(dReader("BdnHar_KnsFat"), 0)
            BdnHar_TesMik = IfDBNull(dReader("BdnHar_TesMik"), 0)

            ' With no filter at all, which happens in full mode with an empty sFilter or in
            ' modified mode on a table with no dates, each row is inserted without checking
            ' whether its key exists.
            If sQryFilter = "" Then
                Insert_Local()
            Else
                ' bKayitVar is True when the key is missing locally, so the row must be inserted.
                bKayitVar = True
                cmd2 = New SqlCeCommand
                cmd2.Connection = dbConnCE
                ' Looks up the key just copied from the server, which Insert_Local keeps because
                ' it is non-zero.
                cmd2.CommandText = "SELECT BdnHar_RECno FROM " & pTABLENAME & " WHERE BdnHar_RECno=" & BdnHar_RECno
                dReader2 = cmd2.ExecuteReader()
                If (dReader2.Read = True) Then
                    bKayitVar = False
                End If
                dReader2.Close()
                dReader2.Dispose()
                cmd2.Dispose()

                ' bTransfer is never set in this loop, so every row written takes the bTransfer
                ' value the object held before the call.
                If bKayitVar = True Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If

            ' Lets the interface repaint and react during a long copy, which is how
            ' glb_ProsesCanceled can become True while the loop runs.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        dReader.Close()

        ' A cancelled run also returns True, with the rows copied so far left in the local table.
        result = True
        If bBaglanti = False Then
            StopDBConn()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Drops the local table if it exists; with a closed connection it does nothing and raises
    ''' nothing.
    ''' </summary>
    Public Sub DropTable()
        'Expects an open connection
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmd As New SqlCeCommand
        Dim dReader As SqlCeDataReader
        Dim bTableExist As Boolean
        'Check table is there or not
        bTableExist = False

        With cmd
            .Connection = dbConnCE
            ' The existence check keeps DROP TABLE from being run against a table that is not
            ' there.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES" & " WHERE TABLE_NAME ='" & pTABLENAME & "'"
            dReader = .ExecuteReader()
            If dReader.Read = True Then
                bTableExist = True
            End If
            dReader.Close()
            dReader.Dispose()
            .Dispose()
        End With

        ' A new command is created because the one above was disposed.
        If bTableExist = True Then
            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE " & pTABLENAME & ""
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

#Region " Classes "

    ''' <summary>
    ''' Builds, but does not run, the SQL text of a server INSERT for the current fields, followed
    ''' by the key copy and the identity capture, with the statements separated by line breaks.
    ''' </summary>
    Public Function UploadToServerQuery() As String
        On Error GoTo hata
        Dim sQry As String
        Dim result As String = ""

        ' Unlike UploadToServer, BdnHar_DRECid_RECno is written as the variable
        ' @BdnHar_DRECid_RECno, so the batch that runs this text must declare it and give it a
        ' value first.
        sQry = "INSERT INTO " & pTABLENAME & " (BdnHar_RECid_DBCno," & _
                       "BdnHar_RECid_RECno," & _
                       "BdnHar_Spec_Rec_no," & _
                       "BdnHar_iptal," & _
                       "BdnHar_fileid," & _
                       "BdnHar_hidden," & _
                       "BdnHar_kilitli, " & _
                       "BdnHar_degisti," & _
                       "BdnHar_checksum," & _
                       "BdnHar_create_user," & _
                       "BdnHar_create_date," & _
                       "BdnHar_lastup_user," & _
                       "BdnHar_lastup_date," & _
                       "BdnHar_special1, " & _
                       "BdnHar_special2," & _
                       "BdnHar_special3," & _
                       "BdnHar_Tipi," & _
                       "BdnHar_DRECid_DBCno," & _
                       "BdnHar_DRECid_RECno," & _
                       "BdnHar_BedenNo," & _
                       "BdnHar_HarGor, " & _
                       "BdnHar_KnsIsGor," & _
                       "BdnHar_KnsFat," & _
                       "BdnHar_TesMik" & _
                       ") VALUES (" & _
                   BdnHar_RECid_DBCno & "," & _
                   BdnHar_RECid_RECno & "," & _
                   BdnHar_Spec_Rec_no & "," & _
                   BdnHar_iptal & "," & _
                   BdnHar_fileid & "," & _
                   BdnHar_hidden & "," & _
                   BdnHar_kilitli & "," & _
                   BdnHar_degisti & "," & _
                   BdnHar_checksum & "," & _
                   glb_User_no & ", " & _
                   "GETDATE()," & _
                   glb_User_no & "," & _
                   "GETDATE()," & _
                   "'" & Replace(Trim(BdnHar_special1), "'", " ") & "', " & _
                   "'" & Replace(Trim(BdnHar_special2), "'", " ") & "'," & _
                   "'" & Replace(Trim(BdnHar_special3), "'", " ") & "'," & _
                   "'" & Replace(Trim(BdnHar_Tipi), "'", " ") & "'," & _
                   BdnHar_DRECid_DBCno & "," & _
                   "@BdnHar_DRECid_RECno ," & _
                   BdnHar_BedenNo & ", " & _
                   CommaToPoint(BdnHar_HarGor) & "," & _
                   CommaToPoint(BdnHar_KnsIsGor) & "," & _
                   CommaToPoint(BdnHar_KnsFat) & "," & _
                   CommaToPoint(BdnHar_TesMik) & _
                   " )" & vbNewLine

        result = sQry

        'Last id
        result = result & "UPDATE " & pTABLENAME & " SET BdnHar_RECid_RECno=BdnHar_RECno" & " WHERE BdnHar_RECno=@@IDENTITY" & vbNewLine
        ' Stores the new server key in @BdnHar_RECno, which the calling batch must also declare,
        ' for later statements in that batch to use.
        result = result & "SELECT @BdnHar_RECno=@@IDENTITY" & vbNewLine

        ' The fields, including BdnHar_RECno, are not changed here; only the text is returned.
        Return result
' On an error the message is shown and whatever text was built so far is returned, which is empty
' if the error came before the assignment above.
hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Fixes the table name for the object's lifetime and, unless bNoControl is set, creates the
    ''' local table when it is missing.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False, _
                   Optional ByVal bDownloadSysObjects As Boolean = False, _
                   Optional ByVal sTABLENAME As String = "BEDEN_HAREKETLERI")
        ' Assigned before any early exit, so every later method has a table name even when the
        ' checks below are skipped.
        pTABLENAME = sTABLENAME

        ' Lets callers build an object without running a query, for example when the local
        ' connection is not ready or the table is known to exist.
        If bNoControl = True Then
            'if no control then leave immediately
            Exit Sub
        End If

        'Expects an open connection
        If Not dbConnCE.State = ConnectionState.Open Then
            ' With a closed local connection the table is neither checked nor created, and nothing
            ' signals this to the caller.
            Exit Sub
        End If

        'Check table is there or not
        Dim cmd As New SqlCeCommand
        Dim dReader As SqlCeDataReader
        Dim bTableExist As Boolean
        bTableExist = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES" & " WHERE TABLE_NAME ='" & pTABLENAME & "'"
            dReader = .ExecuteReader()
            If dReader.Read = True Then
                bTableExist = True
            End If
            dReader.Close()
            dReader.Dispose()
            .Dispose()
        End With

        ' An existing table is left as it is, with no check that its columns match
        ' CreateTable_Local.
        If bTableExist = False Then
            CreateTable_Local()
        End If

    End Sub

End Class
