Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' Holds one row of tbEtiketPrint as public fields and moves it between the local SQL Server CE
''' table (through dbConnCE) and the server table of the same name (through dbConn). Every statement
''' is built by joining field values into SQL text. Download_All_FromServer uses the instance as a
''' cursor: it overwrites the fields row by row and then calls Insert_Local or Update_Local, so
''' after a download the fields hold the last row read.
''' </summary>
Public Class clsEtiketPrint

    ''' <summary>
    ''' Key used by every WHERE clause in this class. It is not the table's IDENTITY column MID and
    ''' has no unique constraint, so it stays distinct only through Insert_Local's MAX+1 rule or
    ''' through IDs copied from the server.
    ''' </summary>
    Public nEtiketPrintID As Long
    ''' <summary>
    ''' Flags with a b prefix are stored as INT. After each download, Download_All_FromServer
    ''' deletes every local row whose bDeleted is 1.
    ''' </summary>
    Public bDeleted As Long
    Public dteCreateDate As Date
    Public nCreateUser As Long
    Public dteEditDate As Date
    Public nEditUser As Long
    Public sKod As String
    Public sIsim As String
    Public sRenk As String
    Public sBeden As String
    Public mFiyat1 As Double
    Public sParaBirimi As String
    Public sBarkod As String
    Public sAciklama1 As String
    Public sAciklama2 As String
    ''' <summary>
    ''' bYazdirildi, nPrintCount and nTryCount are only stored and read back as given; no method
    ''' here changes them.
    ''' </summary>
    Public bYazdirildi As Long
    Public nPrintCount As Long
    Public nTryCount As Long
    Public sPrinterKod As String
    Public mReserved1 As Double
    Public mReserved2 As Double
    Public sReserved3 As String
    Public sReserved4 As String
    Public mFiyat2 As Double
    Public sKisaIsim As String
    Public dtTarih As Date
    Public sDovizKod As String
    Public sFiyat1 As String
    Public sFiyat2 As String
    Public sBirimAdi1 As String
    Public sBirimAdi2 As String
    Public sBirimAdi3 As String
    Public sBirimAdi4 As String
    ''' <summary>
    ''' Written locally by Insert_Local and Update_Local, but never selected from or sent to the
    ''' server. The constructor does not set it, so it starts at 0.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Extra SQL that Download_All_FromServer appends after "WHERE 1=1", so each fragment must
    ''' begin with " AND". The download only adds to it and never clears it; a second download on
    ''' the same instance combines the old conditions with the new ones.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Creates tbEtiketPrint in the local CE database. Its column names must match the lists in
    ''' Insert_Local, Update_Local and Select_Local, so adding a field means changing all four.
    ''' There is no error handler: any failure, such as the table already existing, throws to the
    ''' caller, and True is returned only after the command runs. The constructor calls it only
    ''' after the INFORMATION_SCHEMA check finds no table.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        Dim Command As New SqlCeCommand
        With Command
            .Connection = dbConnCE

            ' MID is the identity primary key. Because nEtiketPrintID is not unique, rows with
            ' equal IDs are possible, and Update_Local and Delete_Local then act on all of them
            ' together.
            .CommandText = "CREATE TABLE tbEtiketPrint(" & _
                "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",nEtiketPrintID INT DEFAULT 0  " & _
                ",bDeleted INT DEFAULT 0 " & _
                ",dteCreateDate DATETIME DEFAULT 0 " & _
                ",nCreateUser INT DEFAULT 0 " & _
                ",dteEditDate DATETIME DEFAULT 0 " & _
                ",nEditUser INT DEFAULT 0 " & _
                ",sKod nVARCHAR(30)  DEFAULT ''" & _
                ",sIsim nVARCHAR(50)  DEFAULT '' " & _
                ",sRenk nVARCHAR(30)  DEFAULT ''" & _
                ",sBeden nVARCHAR(30)  DEFAULT ''" & _
                ",mFiyat1 FLOAT DEFAULT 0 " & _
                ",sParaBirimi nVARCHAR(5)  DEFAULT ''" & _
                ",sBarkod nVARCHAR(30)  DEFAULT ''" & _
                ",sAciklama1 nVARCHAR(50)  DEFAULT ''" & _
                ",sAciklama2 nVARCHAR(50)  DEFAULT '' " & _
                ",bYazdirildi INT DEFAULT 0 " & _
                ",nPrintCount INT DEFAULT 0 " & _
                ",nTryCount INT DEFAULT 0 " & _
                ",sPrinterKod nVARCHAR(5)  DEFAULT ''" & _
                ",mReserved1 FLOAT DEFAULT 0 " & _
                ",mReserved2 FLOAT DEFAULT 0 " & _
                ",sReserved3 nVARCHAR(50)  DEFAULT '' " & _
                ",sReserved4 nVARCHAR(50)  DEFAULT ''" & _
                ",mFiyat2 FLOAT DEFAULT 0 " & _
                ",sKisaIsim nVARCHAR(25) DEFAULT ''" & _
                ",dtTarih DATETIME DEFAULT 0" & _
                ",sDovizKod nVARCHAR(3)  DEFAULT ''" & _
                ",bTransfer INT DEFAULT 0" & _
                ",sFiyat1 nVARCHAR(10)  DEFAULT '' " & _
                ",sFiyat2 nVARCHAR(10)  DEFAULT ''" & _
                ", sBirimAdi1 nVARCHAR(10)  DEFAULT ''" & _
                ", sBirimAdi2 nVARCHAR(10)  DEFAULT ''" & _
                ", sBirimAdi3 nVARCHAR(10)  DEFAULT ''" & _
                ", sBirimAdi4 nVARCHAR(10)  DEFAULT '')"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
    End Function

    ''' <summary>
    ''' Adds the current field values as a new local row. When nEtiketPrintID is 0, it first takes
    ''' MAX(nEtiketPrintID) over rows with bDeleted = 0 and adds 1. For example, active IDs 3 and 7
    ''' give 8, and a table with no active rows gives 1. A nonzero ID is written unchanged, which is
    ''' how downloaded rows keep their server IDs.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim Command As New SqlCeCommand
        Dim TempCommand As New SqlCeCommand
        Dim dr As SqlCeDataReader

        If Me.nEtiketPrintID = 0 Then
            With TempCommand
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(nEtiketPrintID) as MAXID FROM tbEtiketPrint WHERE bDeleted = 0 "
                dr = .ExecuteReader
                If dr.Read Then
                    ' The field is overwritten only when MAX is not NULL. The reader value
                    ' converts to Long implicitly because Option Strict is Off.
                    If Not IsDBNull(dr("MAXID")) Then nEtiketPrintID = dr("MAXID")
                End If
                dr.Close()
                dr.Dispose()
                .Dispose()
                ' The increment runs after the reader closes, whatever the read found, so a NULL
                ' MAX leaves the field at 0 and this line makes it 1.
                nEtiketPrintID = nEtiketPrintID + 1
            End With
        End If


        With Command
            .Connection = dbConnCE
            ' Each text field is trimmed, and every single quote becomes a space before the value
            ' is wrapped in quotes, so "a'b" is stored locally as "a b". Doubles go through
            ' CommaToPoint, dates through SQLDateTime, and Long fields are joined as plain
            ' numbers. The column list and the VALUES list must stay in the same order, item by
            ' item.
            .CommandText = "INSERT INTO tbEtiketPrint " & _
                "(" & _
                "nEtiketPrintID" & _
                ", bDeleted" & _
                ",dteCreateDate" & _
                ",nCreateUser" & _
                ",dteEditDate" & _
                ",nEditUser" & _
                ",sKod" & _
                ",sIsim" & _
                ", sRenk" & _
                ",sBeden" & _
                ",mFiyat1" & _
                ",sParaBirimi" & _
                ",sBarkod" & _
                ",sAciklama1" & _
                ",sAciklama2" & _
                ", bYazdirildi" & _
                ",nPrintCount" & _
                ",nTryCount" & _
                ",sPrinterKod" & _
                ",mReserved1" & _
                ",mReserved2" & _
                ",sReserved3" & _
                ", sReserved4" & _
                ",mFiyat2" & _
                ",sKisaIsim" & _
                ",dtTarih" & _
                ",sDovizKod" & _
                ",bTransfer" & _
                ",sFiyat1" & _
                ",sFiyat2" & _
                ",sBirimAdi1" & _
                ",sBirimAdi2" & _
                ",sBirimAdi3" & _
                ",sBirimAdi4" & _
                ") VALUES (" & _
                Me.nEtiketPrintID & _
                ", " & Me.bDeleted & _
                "," & SQLDateTime(Me.dteCreateDate) & _
                "," & Me.nCreateUser & _
                "," & SQLDateTime(Me.dteEditDate) & _
                "," & Me.nEditUser & _
                ",'" & Replace(Trim(Me.sKod), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sIsim), "'", " ") & "'" & _
                ", '" & Replace(Trim(Me.sRenk), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sBeden), "'", " ") & "'" & _
                "," & CommaToPoint(Me.mFiyat1) & _
                ",'" & Replace(Trim(Me.sParaBirimi), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sBarkod), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sAciklama1), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sAciklama2), "'", " ") & "'" & _
                ", " & Me.bYazdirildi & _
                "," & Me.nPrintCount & _
                "," & Me.nTryCount & _
                ",'" & Replace(Trim(Me.sPrinterKod), "'", " ") & "'" & _
                "," & CommaToPoint(Me.mReserved1) & _
                "," & CommaToPoint(Me.mReserved2) & _
                ",'" & Replace(Trim(Me.sReserved3), "'", " ") & "'" & _
                ", '" & Replace(Trim(Me.sReserved4), "'", " ") & "'" & _
                "," & CommaToPoint(Me.mFiyat2) & _
                ",'" & Replace(Trim(Me.sKisaIsim), "'", " ") & "'" & _
                "," & SQLDateTime(Me.dtTarih) & _
                ",'" & Replace(Trim(Me.sDovizKod), "'", " ") & "'" & _
                "," & Me.bTransfer & _
                ",'" & Replace(Trim(Me.sFiyat1), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sFiyat2), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sBirimAdi1), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sBirimAdi2), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sBirimAdi3), "'", " ") & "'" & _
                ",'" & Replace(Trim(Me.sBirimAdi4), "'", " ") & "'" & _
                ")"
            ' Any SQL error throws straight to the caller, so reaching Return True means only that
            ' the statement ran.
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
    End Function


    ''' <summary>
    ''' Overwrites every column of the local rows whose nEtiketPrintID equals the field, including
    ''' the ID itself, set to the same value. It uses the same quote-to-space and number rules as
    ''' Insert_Local. When no row matches, nothing changes and True is still returned, so this
    ''' cannot act as an upsert by itself; Download_All_FromServer checks for the row first.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim Command As New SqlCeCommand
        With Command
            .Connection = dbConnCE
            .CommandText = "UPDATE tbEtiketPrint SET " & _
                    "nEtiketPrintID = " & Me.nEtiketPrintID & _
                    ",bDeleted = " & Me.bDeleted & _
                    ",dteCreateDate = " & SQLDateTime(Me.dteCreateDate) & _
                    ",nCreateUser = " & Me.nCreateUser & _
                    ",dteEditDate = " & SQLDateTime(Me.dteEditDate) & _
                    ",nEditUser = " & Me.nEditUser & _
                    ",sKod = '" & Replace(Trim(Me.sKod), "'", " ") & "'" & _
                    ",sIsim = '" & Replace(Trim(Me.sIsim), "'", " ") & "'" & _
                    ",sRenk = '" & Replace(Trim(Me.sRenk), "'", " ") & "'" & _
                    ",sBeden = '" & Replace(Trim(Me.sBeden), "'", " ") & "'" & _
                    ",mFiyat1 = " & CommaToPoint(Me.mFiyat1) & _
                    ",sParaBirimi = '" & Replace(Trim(Me.sParaBirimi), "'", " ") & "'" & _
                    ",sBarkod = '" & Replace(Trim(Me.sBarkod), "'", " ") & "'" & _
                    ",sAciklama1 = '" & Replace(Trim(Me.sAciklama1), "'", " ") & "'" & _
                    ",sAciklama2 = '" & Replace(Trim(Me.sAciklama2), "'", " ") & "'" & _
                    ",bYazdirildi = " & Me.bYazdirildi & _
                    ",nPrintCount = " & Me.nPrintCount & _
                    ",nTryCount = " & Me.nTryCount & _
                    ",sPrinterKod = '" & Replace(Trim(Me.sPrinterKod), "'", " ") & "'" & _
                    ",mReserved1 = " & CommaToPoint(Me.mReserved1) & _
                    ",mReserved2 = " & CommaToPoint(Me.mReserved2) & _
                    ",sReserved3 = '" & Replace(Trim(Me.sReserved3), "'", " ") & "'" & _
                    ",sReserved4 = '" & Replace(Trim(Me.sReserved4), "'", " ") & "'" & _
                    ",mFiyat2 = " & CommaToPoint(Me.mFiyat2) & _
                    ",sKisaIsim = '" & Replace(Trim(Me.sKisaIsim), "'", " ") & "'" & _
                    ",dtTarih = " & SQLDateTime(Me.dtTarih) & _
                    ",sDovizKod = '" & Replace(Trim(Me.sDovizKod), "'", " ") & "'" & _
                    ",sFiyat1 = '" & Replace(Trim(Me.sFiyat1), "'", " ") & "'" & _
                    ",sFiyat2 = '" & Replace(Trim(Me.sFiyat2), "'", " ") & "'" & _
                    ",sBirimAdi1 = '" & Replace(Trim(Me.sBirimAdi1), "'", " ") & "'" & _
                    ",sBirimAdi2 = '" & Replace(Trim(Me.sBirimAdi2), "'", " ") & "'" & _
                    ",sBirimAdi3 = '" & Replace(Trim(Me.sBirimAdi3), "'", " ") & "'" & _
                    ",sBirimAdi4 = '" & Replace(Trim(Me.sBirimAdi4), "'", " ") & "'" & _
                    ",bTransfer = " & Me.bTransfer & _
                    " WHERE nEtiketPrintID = " & Me.nEtiketPrintID
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
    End Function

    ''' <summary>
    ''' Removes every local row that carries the current nEtiketPrintID; with the default ID of 0 it
    ''' targets rows stored with 0. Unlike Select_Local, it does not check that the connection is
    ''' open.
    ''' </summary>
    Public Sub Delete_Local()

        Dim Command As New SqlCeCommand
        With Command
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbEtiketPrint WHERE nEtiketPrintID = " & Me.nEtiketPrintID
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub


    ''' <summary>
    ''' Fills the fields from the local row with the current nEtiketPrintID. It returns False only
    ''' when the connection is closed or an error jumps to hata. When no row matches, it returns
    ''' True and leaves the fields as they were, so the result does not tell found from not found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        On Error GoTo hata

        Dim Command As New SqlCeCommand
        Dim dr As SqlCeDataReader
        ' Setting the return value first makes every early exit and the error path return False.
        Select_Local = False

        ' Closed local connection: return False without running a query.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function  'bağlantı kontrolü

        With Command
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbEtiketPrint WHERE nEtiketPrintID = " & Me.nEtiketPrintID
            dr = .ExecuteReader
            If dr.Read Then
                ' Columns are assigned with no null check. A NULL fails the conversion and jumps
                ' to hata, so the fields before it are already updated while the result is False.
                nEtiketPrintID = dr("nEtiketPrintID")
                bDeleted = dr("bDeleted")
                dteCreateDate = dr("dteCreateDate")
                nCreateUser = dr("nCreateUser")
                dteEditDate = dr("dteEditDate")
                nEditUser = dr("nEditUser")
                sKod = dr("sKod")
                sIsim = dr("sIsim")
                sRenk = dr("sRenk")
                sBeden = dr("sBeden")
                mFiyat1 = dr("mFiyat1")
                sParaBirimi = dr("sParaBirimi")
                sBarkod = dr("sBarkod")
                sAciklama1 = dr("sAciklama1")
                sAciklama2 = dr("sAciklama2")
                bYazdirildi = dr("bYazdirildi")
                nPrintCount = dr("nPrintCount")
                nTryCount = dr("nTryCount")
                sPrinterKod = dr("sPrinterKod")
                mReserved1 = dr("mReserved1")
                mReserved2 = dr("mReserved2")
                sReserved3 = dr("sReserved3")
                sReserved4 = dr("sReserved4")
                mFiyat2 = dr("mFiyat2")
                sKisaIsim = dr("sKisaIsim")
                dtTarih = dr("dtTarih")
                sDovizKod = dr("sDovizKod")
                sFiyat1 = dr("sFiyat1")
                sFiyat2 = dr("sFiyat2")
                sBirimAdi1 = dr("sBirimAdi1")
                sBirimAdi2 = dr("sBirimAdi2")
                sBirimAdi3 = dr("sBirimAdi3")
                sBirimAdi4 = dr("sBirimAdi4")
                bTransfer = dr("bTransfer")
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        Select_Local = True

        Exit Function
' Reached only through On Error. It closes the reader if one was opened; the result stays False
' from the assignment above.
hata:
        If Not dr Is Nothing Then dr.Close()

    End Function

    ''' <summary>
    ''' Fills the fields from the server row with the current nEtiketPrintID, inside the caller's
    ''' transaction when one is given. If dbConn was closed, it opens it through StartDBConn and
    ''' closes it again with StopDBConn; an already open connection is left open. As in
    ''' Select_Local, True means the query ran, not that a row was found.
    ''' </summary>
    Public Function Select_Online(Optional ByVal trans As System.Data.SqlClient.SqlTransaction = Nothing) As Boolean

        On Error GoTo hata
        Dim Command As New SqlCommand
        Dim dr As SqlDataReader
        Select_Online = False
        ' Records whether this call opened the connection, so that only a connection it opened is
        ' closed.
        Dim bWasServerConnOpen As Boolean

        If dbConn.State <> ConnectionState.Open Then 'Bağlantı Kontrolü Yap

            bWasServerConnOpen = False

            If Not StartDBConn() Then
                ' If the server connection cannot be opened, shows the message and returns False
                ' before building any command.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
            End If

        Else

            bWasServerConnOpen = True


        End If

        With Command
            .Connection = dbConn
            ' A transaction from another connection is rejected by SqlCommand when it runs, so
            ' trans must belong to dbConn.
            If Not IsNothing(trans) Then .Transaction = trans
            ' WITH (NOLOCK) reads without taking shared locks, so the row can reflect changes not
            ' yet committed on the server. bTransfer is not in the list and keeps its current
            ' value.
            .CommandText = "SELECT " & _
                    "nEtiketPrintID" & _
                    ", bDeleted" & _
                    ",dteCreateDate" & _
                    ",nCreateUser" & _
                    ",dteEditDate" & _
                    ",nEditUser" & _
                    ",sKod" & _
                    ",sIsim" & _
                    ", sRenk" & _
                    ",sBeden" & _
                    ",mFiyat1" & _
                    ",sParaBirimi" & _
                    ",sBarkod" & _
                    ",sAciklama1" & _
                    ",sAciklama2" & _
                    ", bYazdirildi" & _
                    ",nPrintCount" & _
                    ",nTryCount" & _
                    ",sPrinterKod" & _
                    ",mReserved1" & _
                    ",mReserved2" & _
                    ",sReserved3" & _
                    ", sReserved4" & _
                    ",mFiyat2" & _
                    ",sKisaIsim" & _
                    ",dtTarih" & _
                    ",sDovizKod" & _
                    ",sBirimAdi1" & _
                    ",sBirimAdi2" & _
                    ",sBirimAdi3" & _
                    ",sBirimAdi4" & _
                    ",sFiyat1" & _
                    ",sFiyat2" & _
                    " FROM tbEtiketPrint WITH (NOLOCK)  WHERE nEtiketPrintID = " & Me.nEtiketPrintID
            dr = .ExecuteReader
            If dr.Read Then
                ' Null columns go through IfDBNull with a fallback of 0, "" or the 1900-01-01
                ' date, which matches the constructor defaults for most fields.
                nEtiketPrintID = IfDBNull(dr("nEtiketPrintID"), 0)
                bDeleted = IfDBNull(dr("bDeleted"), 0)
                dteCreateDate = IfDBNull(dr("dteCreateDate"), DateSerial(1900, 1, 1))
                nCreateUser = IfDBNull(dr("nCreateUser"), 0)
                dteEditDate = IfDBNull(dr("dteEditDate"), DateSerial(1900, 1, 1))
                nEditUser = IfDBNull(dr("nEditUser"), 0)
                sKod = IfDBNull(dr("sKod"), "")
                sIsim = IfDBNull(dr("sIsim"), "")
                sRenk = IfDBNull(dr("sRenk"), "")
                sBeden = IfDBNull(dr("sBeden"), "")
                mFiyat1 = IfDBNull(dr("mFiyat1"), 0)
                sParaBirimi = IfDBNull(dr("sParaBirimi"), "")
                sBarkod = IfDBNull(dr("sBarkod"), "")
                sAciklama1 = IfDBNull(dr("sAciklama1"), "")
                sAciklama2 = IfDBNull(dr("sAciklama2"), "")
                bYazdirildi = IfDBNull(dr("bYazdirildi"), 0)
                nPrintCount = IfDBNull(dr("nPrintCount"), 0)
                nTryCount = IfDBNull(dr("nTryCount"), 0)
                sPrinterKod = IfDBNull(dr("sPrinterKod"), "")
                mReserved1 = IfDBNull(dr("mReserved1"), 0)
                mReserved2 = IfDBNull(dr("mReserved2"), 0)
                sReserved3 = IfDBNull(dr("sReserved3"), "")
                sReserved4 = IfDBNull(dr("sReserved4"), "")
                mFiyat2 = IfDBNull(dr("mFiyat2"), 0)
                sKisaIsim = IfDBNull(dr("sKisaIsim"), "")
                dtTarih = IfDBNull(dr("dtTarih"), 0)
                sDovizKod = IfDBNull(dr("sDovizKod"), "")
                sBirimAdi1 = IfDBNull(dr("sBirimAdi1"), "")
                sBirimAdi2 = IfDBNull(dr("sBirimAdi2"), "")
                sBirimAdi3 = IfDBNull(dr("sBirimAdi3"), "")
                sBirimAdi4 = IfDBNull(dr("sBirimAdi4"), "")
                sFiyat1 = IfDBNull(dr("sFiyat1"), "")
                sFiyat2 = IfDBNull(dr("sFiyat2"), "")
            End If
            dr.Close()
        End With

        ' The result is set before the connection is closed, so a close handled by StopDBConn
        ' still counts as success.
        Select_Online = True

        If bWasServerConnOpen = False Then StopDBConn()

        Exit Function
' Error path: closes the reader if it exists; the result stays False.
hata:
        If Not dr Is Nothing Then dr.Close()

    End Function

    ''' <summary>
    ''' Writes the current fields to the server table: bInsert True adds a new row, and False
    ''' updates the row matching nEtiketPrintID. The local connection must be open even though only
    ''' dbConn is used. The server connection is opened and closed as in Select_Online. Errors are
    ''' shown with MsgBox and return False.
    ''' </summary>
    Public Function UploadToServer(Optional ByVal Trans As Data.SqlClient.SqlTransaction = Nothing, Optional ByVal bInsert As Boolean = True) As Boolean

        On Error GoTo hata

        UploadToServer = False

        Dim Command As New SqlClient.SqlCommand, bWasServerConnOpen As Boolean
        ' Checked before the server connection, so a closed local database stops the upload before
        ' any server work.
        If dbConnCE.State <> ConnectionState.Open Then MsgBox("Yerel veri tabanı bağlantısı yok!") : Exit Function 'Yerel veri tabanı bağlantısı aktif değil

        'Sunucu bağlantısı bak
        If dbConn.State <> ConnectionState.Open Then 'Bağlantı Kontrolü Yap
            bWasServerConnOpen = False
            If Not StartDBConn() Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
        Else
            bWasServerConnOpen = True
        End If

        With Command
            .Connection = dbConn
            If Not Trans Is Nothing Then .Transaction = Trans

            If bInsert Then 'Yeni kayıt ?

                With Command
                    ' nEtiketPrintID is not in the column list, so the local ID is not sent and
                    ' nothing here reads the new server ID back into the field. Both dates come
                    ' from the server's GETDATE() and both user columns from glb_User_no, so the
                    ' four audit fields of the object are ignored. Single quotes are doubled,
                    ' which SQL Server reads as one quote, so text reaches the server unchanged,
                    ' unlike the local writes.
                    .CommandText = "INSERT INTO tbEtiketPrint " & _
                "(" & _
                "bDeleted" & _
                ",dteCreateDate" & _
                ",nCreateUser" & _
                ",dteEditDate" & _
                ",nEditUser" & _
                ",sKod" & _
                ",sIsim" & _
                ", sRenk" & _
                ",sBeden" & _
                ",mFiyat1" & _
                ",sParaBirimi" & _
                ",sBarkod" & _
                ",sAciklama1" & _
                ",sAciklama2" & _
                ", bYazdirildi" & _
                ",nPrintCount" & _
                ",nTryCount" & _
                ",sPrinterKod" & _
                ",mReserved1" & _
                ",mReserved2" & _
                ",sReserved3" & _
                ", sReserved4" & _
                ",mFiyat2" & _
                ",sKisaIsim" & _
                ",dtTarih" & _
                ",sDovizKod" & _
                ",sFiyat1" & _
                ",sFiyat2" & _
                ",sBirimAdi1" & _
                ",sBirimAdi2" & _
                ",sBirimAdi3" & _
                ",sBirimAdi4" & _
                ") VALUES (" & _
                   Me.bDeleted & _
                   ", GETDATE() " & _
                   "," & glb_User_no & _
                   ", GETDATE() " & _
                   "," & glb_User_no & _
                   ",'" & Replace(Trim(Me.sKod), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sIsim), "'", "''") & "'" & _
                   ", '" & Replace(Trim(Me.sRenk), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sBeden), "'", "''") & "'" & _
                   "," & CommaToPoint(Me.mFiyat1) & _
                   ",'" & Replace(Trim(Me.sParaBirimi), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sBarkod), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sAciklama1), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sAciklama2), "'", "''") & "'" & _
                   ", " & Me.bYazdirildi & _
                   "," & Me.nPrintCount & _
                   "," & Me.nTryCount & _
                   ",'" & Replace(Trim(Me.sPrinterKod), "'", "''") & "'" & _
                   "," & CommaToPoint(Me.mReserved1) & _
                   "," & CommaToPoint(Me.mReserved2) & _
                   ",'" & Replace(Trim(Me.sReserved3), "'", "''") & "'" & _
                   ", '" & Replace(Trim(Me.sReserved4), "'", "''") & "'" & _
                   "," & CommaToPoint(Me.mFiyat2) & _
                   ",'" & Replace(Trim(Me.sKisaIsim), "'", "''") & "'" & _
                   "," & SQLDateTime(Me.dtTarih) & _
                   ",'" & Replace(Trim(Me.sDovizKod), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sFiyat1), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sFiyat2), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sBirimAdi1), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sBirimAdi2), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sBirimAdi3), "'", "''") & "'" & _
                   ",'" & Replace(Trim(Me.sBirimAdi4), "'", "''") & "'" & _
                   ")"
                    .ExecuteNonQuery()
                End With


            Else  'UpDate

                With Command
                    ' Leaves dteCreateDate and nCreateUser as they are on the server, and stamps
                    ' dteEditDate with GETDATE() and nEditUser with glb_User_no. If no server row
                    ' has this ID, nothing changes and True is still returned.
                    .CommandText = "UPDATE tbEtiketPrint SET " & _
                            "bDeleted = " & Me.bDeleted & _
                            ",dteEditDate = GETDATE() " & _
                            ",nEditUser = " & glb_User_no & _
                            ",sKod = '" & Replace(Trim(Me.sKod), "'", "''") & "'" & _
                            ",sIsim = '" & Replace(Trim(Me.sIsim), "'", "''") & "'" & _
                            ",sRenk = '" & Replace(Trim(Me.sRenk), "'", "''") & "'" & _
                            ",sBeden = '" & Replace(Trim(Me.sBeden), "'", "''") & "'" & _
                            ",mFiyat1 = " & CommaToPoint(Me.mFiyat1) & _
                            ",sParaBirimi = '" & Replace(Trim(Me.sParaBirimi), "'", "''") & "'" & _
                            ",sBarkod = '" & Replace(Trim(Me.sBarkod), "'", "''") & "'" & _
                            ",sAciklama1 = '" & Replace(Trim(Me.sAciklama1), "'", "''") & "'" & _
                            ",sAciklama2 = '" & Replace(Trim(Me.sAciklama2), "'", "''") & "'" & _
                            ",bYazdirildi = " & Me.bYazdirildi & _
                            ",nPrintCount = " & Me.nPrintCount & _
                            ",nTryCount = " & Me.nTryCount & _
                            ",sPrinterKod = '" & Replace(Trim(Me.sPrinterKod), "'", "''") & "'" & _
                            ",mReserved1 = " & CommaToPoint(Me.mReserved1) & _
                            ",mReserved2 = " & CommaToPoint(Me.mReserved2) & _
                            ",sReserved3 = '" & Replace(Trim(Me.sReserved3), "'", "''") & "'" & _
                            ",sReserved4 = '" & Replace(Trim(Me.sReserved4), "'", "''") & "'" & _
                            ",mFiyat2 = " & CommaToPoint(Me.mFiyat2) & _
                            ",sKisaIsim = '" & Replace(Trim(Me.sKisaIsim), "'", "''") & "'" & _
                            ",dtTarih = " & SQLDateTime(Me.dtTarih) & _
                            ",sDovizKod= '" & Replace(Trim(Me.sDovizKod), "'", "''") & "'" & _
                            ",sFiyat1= '" & Replace(Trim(Me.sFiyat1), "'", "''") & "'" & _
                            ",sFiyat2= '" & Replace(Trim(Me.sFiyat2), "'", "''") & "'" & _
                            ",sBirimAdi1= '" & Replace(Trim(Me.sBirimAdi1), "'", "''") & "'" & _
                            ",sBirimAdi2= '" & Replace(Trim(Me.sBirimAdi2), "'", "''") & "'" & _
                            ",sBirimAdi3= '" & Replace(Trim(Me.sBirimAdi3), "'", "''") & "'" & _
                            ",sBirimAdi4= '" & Replace(Trim(Me.sBirimAdi4), "'", "''") & "'" & _
                            " WHERE nEtiketPrintID = " & Me.nEtiketPrintID
                    .ExecuteNonQuery()
                End With

            End If

        End With

        ' Closes the server connection only when this call opened it.
        If bWasServerConnOpen = False Then StopDBConn()

        Return True

        Exit Function
' Shows Err.Number and Err.Description joined with "-", then returns False.
hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function


    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. In the default mode, it
    ''' empties the local table and inserts every server row. With bKaldigiYerdenDevanEt and not
    ''' bOnlyModified, it keeps the local rows and fetches only IDs above the local maximum. With
    ''' bOnlyModified, it fetches rows edited at or after the newest local edit time and inserts or
    ''' updates each one. Progress goes to glb_ProsesMaxRecord and glb_ProsesActiveRecord, and
    ''' glb_ProsesCanceled stops the loop.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo hata
        Dim bWasServerConnOpen As Boolean
        Dim bNew As Boolean
        Dim Command As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim Command_Local As New SqlServerCe.SqlCeCommand
        Dim dr_Local As SqlServerCe.SqlCeDataReader
        Dim Command_Control As New SqlServerCe.SqlCeCommand
        Dim dr_Control As SqlServerCe.SqlCeDataReader

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then 'Bağlantı Kontrolü Yap

            bWasServerConnOpen = False

            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
            End If

        Else

            bWasServerConnOpen = True

        End If

        If Not bOnlyModified Then
            With Command_Local
                .Connection = dbConnCE

                ' Full refresh: every local row is deleted before the server read starts, so an
                ' error part way through leaves the local table with only the rows copied so far.
                If Not bKaldigiYerdenDevanEt Then
                    ' Yerel veri tabanını boşalt
                    .CommandText = "DELETE FROM tbEtiketPrint"
                    .ExecuteNonQuery()
                Else
                    ' Kaldığı yerden devam edilecekse
                    .CommandText = " SELECT MAX(nEtiketPrintID) as MAX_ID FROM tbEtiketPrint WHERE 1=1 "
                    dr_Local = .ExecuteReader
                    If dr_Local.Read Then
                        sFilter = sFilter & " AND nEtiketPrintID >  " & IfDBNull(dr_Local("MAX_ID"), 0)
                    End If
                    dr_Local.Close()
                    dr_Local.Dispose()
                End If

                .Dispose()
            End With

        Else
            With Command_Local
                .Connection = dbConnCE
                ' Only active rows count toward the newest edit time. The >= test fetches again
                ' the rows stamped with exactly that time, and the existence check in the loop
                ' turns them into updates. With no active local rows, MAX is NULL and no condition
                ' is added, so an empty sFilter pulls every server row.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EditDate FROM tbEtiketPrint WHERE bDeleted = 0 "
                dr_Local = .ExecuteReader
                If dr_Local.Read Then
                    If Not IsDBNull(dr_Local("MAX_EditDate")) Then
                        sFilter = sFilter & " AND dteEditDate>=" & SQLDateTime(dr_Local("MAX_EditDate")) & " "
                    End If
                End If
                dr_Local.Close()
                dr_Local.Dispose()
                .Dispose()
            End With
        End If

        With Command

            .Connection = dbConn
            ' The count uses the same sFilter as the data query, so glb_ProsesMaxRecord gives the
            ' total that glb_ProsesActiveRecord counts toward; both are reset to 0 first.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM tbEtiketPrint WITH (NOLOCK) WHERE 1=1 " & sFilter

            dr = .ExecuteReader
            glb_ProsesMaxRecord = 0 : glb_ProsesActiveRecord = 0
            If dr.Read Then
                glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
            End If
            dr.Close()

            ' The same columns as Select_Online. bTransfer is not read, so every row written
            ' locally gets whatever bTransfer this instance already holds.
            .CommandText = "SELECT " & _
                    "nEtiketPrintID" & _
                    ", bDeleted" & _
                    ",dteCreateDate" & _
                    ",nCreateUser" & _
                    ",dteEditDate" & _
                    ",nEditUser" & _
                    ",sKod" & _
                    ",sIsim" & _
                    ", sRenk" & _
                    ",sBeden" & _
                    ",mFiyat1" & _
                    ",sParaBirimi" & _
                    ",sBarkod" & _
                    ",sAciklama1" & _
                    ",sAciklama2" & _
                    ", bYazdirildi" & _
                    ",nPrintCount" & _
                    ",nTryCount" & _
                    ",sPrinterKod" & _
                    ",mReserved1" & _
                    ",mReserved2" & _
                    ",sReserved3" & _
                    ", sReserved4" & _
                    ",mFiyat2" & _
                    ",sKisaIsim" & _
                    ",dtTarih" & _
                    ",sDovizKod" & _
                    ",sFiyat1" & _
                    ",sFiyat2" & _
                    ",sBirimAdi1" & _
                    ",sBirimAdi2" & _
                    ",sBirimAdi3" & _
                    ",sBirimAdi4" & _
                    " FROM tbEtiketPrint WITH (NOLOCK) WHERE 1=1 " & sFilter
            ' Modified mode goes in edit-time order. The other modes go in ID order, so an
            ' interrupted resume leaves a run of IDs with no gap, and the next MAX-based resume
            ' continues right after the last stored row.
            If bOnlyModified Then
                .CommandText = .CommandText & " ORDER BY dteEditDate "
            Else
                .CommandText = .CommandText & "  ORDER BY nEtiketPrintID "
            End If

            dr = .ExecuteReader
            While dr.Read

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                ' Every field is replaced from the current row. Nulls become 0, "" or 1900-01-01,
                ' and single quotes in text become spaces, as Insert_Local also does. A server ID
                ' of 0 would make Insert_Local assign a new local ID instead.
                Me.nEtiketPrintID = IfDBNull(dr("nEtiketPrintID"), 0)
                Me.bDeleted = IfDBNull(dr("bDeleted"), 0)
                Me.dteCreateDate = IfDBNull(dr("dteCreateDate"), DateSerial(1900, 1, 1))
                Me.nCreateUser = IfDBNull(dr("nCreateUser"), 0)
                Me.dteEditDate = IfDBNull(dr("dteEditDate"), DateSerial(1900, 1, 1))
                Me.nEditUser = IfDBNull(dr("nEditUser"), 0)
                Me.sKod = Replace(IfDBNull(dr("sKod"), ""), "'", " ")
                Me.sIsim = Replace(IfDBNull(dr("sIsim"), ""), "'", " ")
                Me.sRenk = Replace(IfDBNull(dr("sRenk"), ""), "'", " ")
                Me.sBeden = Replace(IfDBNull(dr("sBeden"), ""), "'", " ")
                Me.mFiyat1 = IfDBNull(dr("mFiyat1"), 0)
                Me.sParaBirimi = Replace(IfDBNull(dr("sParaBirimi"), ""), "'", " ")
                Me.sBarkod = Replace(IfDBNull(dr("sBarkod"), ""), "'", " ")
                Me.sAciklama1 = Replace(IfDBNull(dr("sAciklama1"), ""), "'", " ")
                Me.sAciklama2 = Replace(IfDBNull(dr("sAciklama2"), ""), "'", " ")
                Me.bYazdirildi = IfDBNull(dr("bYazdirildi"), 0)
                Me.nPrintCount = IfDBNull(dr("nPrintCount"), 0)
                Me.nTryCount = IfDBNull(dr("nTryCount"), 0)
                Me.sPrinterKod = Replace(IfDBNull(dr("sPrinterKod"), ""), "'", " ")
                Me.mReserved1 = IfDBNull(dr("mReserved1"), 0)
                Me.mReserved2 = IfDBNull(dr("mReserved2"), 0)
                Me.sReserved3 = Replace(IfDBNull(dr("sReserved3"), ""), "'", " ")
                Me.sReserved4 = Replace(IfDBNull(dr("sReserved4"), ""), "'", " ")
                Me.mFiyat2 = IfDBNull(dr("mFiyat2"), 0)
                Me.sKisaIsim = Replace(IfDBNull(dr("sKisaIsim"), ""), "'", " ")
                Me.dtTarih = IfDBNull(dr("dtTarih"), DateSerial(1900, 1, 1))
                Me.sDovizKod = Replace(IfDBNull(dr("sDovizKod"), ""), "'", " ")
                Me.sFiyat1 = Replace(IfDBNull(dr("sFiyat1"), ""), "'", " ")
                Me.sFiyat2 = Replace(IfDBNull(dr("sFiyat2"), ""), "'", " ")
                Me.sBirimAdi1 = Replace(IfDBNull(dr("sBirimAdi1"), ""), "'", " ")
                Me.sBirimAdi2 = Replace(IfDBNull(dr("sBirimAdi2"), ""), "'", " ")
                Me.sBirimAdi3 = Replace(IfDBNull(dr("sBirimAdi3"), ""), "'", " ")
                Me.sBirimAdi4 = Replace(IfDBNull(dr("sBirimAdi4"), ""), "'", " ")

                ' Inserts directly, without checking for the row, when sFilter is empty (the full
                ' refresh after the delete, or modified mode on a table with no active rows) or in
                ' resume mode, where the ID filter admits only IDs above the local maximum. Every
                ' other case checks the local table by ID.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    Me.Insert_Local()
                Else

                    bNew = True
                    Command_Control = New SqlServerCe.SqlCeCommand
                    With Command_Control
                        .Connection = dbConnCE
                        ' Any local row with this ID makes the row an update, deleted rows
                        ' included; otherwise Insert_Local adds it.
                        .CommandText = "SELECT nEtiketPrintID FROM tbEtiketPrint WHERE nEtiketPrintID=" & Me.nEtiketPrintID
                        dr_Control = .ExecuteReader
                        If dr_Control.Read Then
                            bNew = False
                        End If
                        dr_Control.Close()
                        dr_Control.Dispose()
                        .Dispose()
                    End With

                    If bNew Then
                        Me.Insert_Local()
                    Else
                        Me.Update_Local()
                    End If

                End If

                ' DoEvents runs pending UI messages between rows, which is the only point in the
                ' loop where glb_ProsesCanceled can change before it is tested.
                System.Windows.Forms.Application.DoEvents() 'Kontrolün bırakılması için
                If glb_ProsesCanceled Then Exit While 'Prosesi iptal et

            End While
            dr.Close()

            ' Runs after the loop, even after a cancel. It removes every local row copied with
            ' bDeleted = 1, so server-side deletions reach the local table and the remaining local
            ' rows are active.
            Command_Control = New SqlServerCe.SqlCeCommand
            With Command_Control
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbEtiketPrint WHERE bDeleted =1"
                .ExecuteNonQuery()
                .Dispose()
            End With

        End With

        ' True is also returned after a cancel; only glb_ProsesCanceled tells a complete download
        ' from a partial one.
        Download_All_FromServer = True

        If bWasServerConnOpen = False Then StopDBConn()

        Exit Function
' Closes any reader that was opened; the result stays False from the start of the function.
hata:

        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(dr_Local) Then dr_Local.Close()
        If Not IsNothing(dr_Control) Then dr_Control.Close()

    End Function

    ''' <summary>
    ''' Drops the local table when INFORMATION_SCHEMA.TABLES lists it, and does nothing when the
    ''' local connection is closed. A later constructor call without bNoControl creates the table
    ''' again.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim Command As New SqlServerCe.SqlCeCommand, bTableIsExist As Boolean, dr As SqlServerCe.SqlCeDataReader

        bTableIsExist = False

        With Command
            .Connection = dbConnCE

            'tbEtiketPrint Tablosu Varsa DROP yap
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbEtiketPrint'"
            dr = .ExecuteReader
            If dr.Read Then bTableIsExist = True
            dr.Close() : dr.Dispose()
            .Dispose()
            ' The first command is already disposed, so DROP runs on a new command, reached
            ' through the variable Command. The With block still refers to the disposed object.
            If bTableIsExist Then
                Command = New SqlServerCe.SqlCeCommand
                Command.Connection = dbConnCE
                Command.CommandText = "DROP TABLE tbEtiketPrint"
                Command.ExecuteNonQuery()
                Command.Dispose()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets the fields to 0, "" or 1900-01-01 and clears sFilter. sBirimAdi1 to sBirimAdi4 are not
    ''' assigned, so they start as Nothing. Unless bNoControl is True, it also creates the local
    ''' table when it is missing, so plain construction also sets up the schema.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False) 'Sadece Select_local yapmayacaksa 1 gönder

        Me.nEtiketPrintID = 0
        Me.bDeleted = 0
        Me.dteCreateDate = DateSerial(1900, 1, 1)
        Me.nCreateUser = 0
        Me.dteEditDate = DateSerial(1900, 1, 1)
        Me.nEditUser = 0
        Me.sKod = ""
        Me.sIsim = ""
        Me.sRenk = ""
        Me.sBeden = ""
        Me.mFiyat1 = 0
        Me.sParaBirimi = ""
        Me.sBarkod = ""
        Me.sAciklama1 = ""
        Me.sAciklama2 = ""
        Me.bYazdirildi = 0
        Me.nPrintCount = 0
        Me.nTryCount = 0
        Me.sPrinterKod = ""
        Me.mReserved1 = 0
        Me.mReserved2 = 0
        Me.sReserved3 = ""
        Me.sReserved4 = ""
        Me.mFiyat2 = 0
        Me.sKisaIsim = ""
        Me.dtTarih = DateSerial(1900, 1, 1)
        Me.sDovizKod = ""
        Me.sFiyat1 = ""
        Me.sFiyat2 = ""
        Me.sFilter = ""

        ' Passing True skips the schema query completely, for callers that create many instances
        ' or work only with the server.
        If Not bNoControl Then

            ' With the local connection closed, the object keeps its defaults and the table check
            ' is skipped without any message.
            If dbConnCE.State <> ConnectionState.Open Then Exit Sub

            Dim Command As New SqlServerCe.SqlCeCommand, bTableIsExist As Boolean, dr As SqlServerCe.SqlCeDataReader
            bTableIsExist = False
            With Command
                .Connection = dbConnCE

                'tbEtiketPrint Tablosu Yoksa kurulum işlemlerini yap
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbEtiketPrint'"
                dr = .ExecuteReader
                If dr.Read Then bTableIsExist = True
                dr.Close() : dr.Dispose()
                .Dispose()
                ' Creates the table only when the schema query returns no row, so an existing
                ' table and its data are left untouched.
                If Not bTableIsExist Then CreateTable_Local()

            End With

        End If

    End Sub


End Class
