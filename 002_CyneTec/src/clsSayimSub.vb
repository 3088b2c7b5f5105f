''' <summary>
''' Maps one row of tbSayimSub onto public fields and moves it between a local SQL Server CE
''' database (dbConnCE) and a remote SQL Server (dbConn). The constructor resets the fields and
''' creates the local table if it is missing. The local insert, update, delete and select methods
''' build SQL from the current field values and use nSayimSubID as the row key. UploadToServer
''' pushes the fields to the server. Download_All_FromServer reads server rows one at a time into
''' these same fields and saves each locally through Insert_Local or Update_Local, so the object
''' ends up holding the last row read. The remote methods open dbConn only if it is closed and close
''' it again only when they opened it.
''' </summary>
Public Class clsSayimSub

    Public nSayimSubID As Long
    Public nSayimID As Long
    Public sStokKod As String
    Public mMiktar As Double
    Public mFiyat As Double
    Public sBeden As String
    Public sRenk As String
    Public bTransfer As Long

    Public sFilter As String


#Region "CreateTable_Local"
    ''' <summary>
    ''' Creates the local table with an identity column MID. nSayimSubID is a plain INT column, so
    ''' the methods below supply its values themselves.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim o

        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSayimSub(MID INT IDENTITY(1,1) PRIMARY KEY ,nSayimSubID INT DEFAULT 0  ,nSayimID INT DEFAULT 0 ,sStokKod nVARCHAR(25)  DEFAULT '',mMiktar FLOAT DEFAULT 0 ,mFiyat FLOAT DEFAULT 0 ,sBeden nVARCHAR(25)  DEFAULT '',sRenk nVARCHAR(25)  DEFAULT '',bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return o
    End Function
#End Region

#Region "Insert_Local"
    ''' <summary>
    ''' Writes the current fields as a new local row, so Trim runs on the text fields and any single
    ''' quote becomes a space ("A'B" is stored as "A B").
    ''' </summary>
    Public Function Insert_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dR As SqlServerCe.SqlCeDataReader
        Dim cmd1 As New SqlServerCe.SqlCeCommand
        Dim o

        ' An ID of 0 means "assign one". The new ID is the largest local nSayimSubID plus one: a
        ' maximum of 41 gives 42, and an empty table gives NULL from MAX, so the ID stays 0 and
        ' becomes 1. A nonzero ID, such as one copied from the server during download, is inserted
        ' unchanged.
        If nSayimSubID = 0 Then
            With cmd1
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(nSayimSubID) as MAXID FROM tbSayimSub WHERE 1=1 "
                dR = .ExecuteReader
                If dR.Read() Then
                    If Not IsDBNull(dR.Item("MAXID")) Then nSayimSubID = dR.Item("MAXID")
                End If
                dR.Close()
                dR.Dispose()
                .Dispose()
            End With
            nSayimSubID = nSayimSubID + 1
        End If

        With cmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbSayimSub (nSayimSubID, nSayimID,sStokKod,mMiktar,mFiyat,sBeden,sRenk,bTransfer) VALUES (" & nSayimSubID & ", " & nSayimID & ",'" & Replace(Trim(sStokKod), "'", " ") & "'," & CommaToPoint(mMiktar) & "," & CommaToPoint(mFiyat) & ",'" & Replace(Trim(sBeden), "'", " ") & "','" & Replace(Trim(sRenk), "'", " ") & "'," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return o
    End Function
#End Region

#Region "Update_Local"
    ''' <summary>
    ''' Overwrites the local row whose nSayimSubID equals the field, using the same Trim and quote
    ''' replacement as Insert_Local. If no row has that ID, the statement changes nothing and no row
    ''' is added.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd1 As New SqlServerCe.SqlCeCommand
        Dim o

        With cmd1
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSayimSub SET nSayimSubID = " & nSayimSubID & ",nSayimID = " & nSayimID & ",sStokKod = '" & Replace(Trim(sStokKod), "'", " ") & "',mMiktar = " & CommaToPoint(mMiktar) & ",mFiyat = " & CommaToPoint(mFiyat) & ",sBeden = '" & Replace(Trim(sBeden), "'", " ") & "',sRenk = '" & Replace(Trim(sRenk), "'", " ") & "' ,bTransfer = " & bTransfer & " WHERE nSayimSubID = " & nSayimSubID
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return o
    End Function
#End Region

#Region "Delete_Local"
    ''' <summary>
    ''' Removes the local row matching nSayimSubID. An unmatched ID deletes nothing.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd1 As New SqlServerCe.SqlCeCommand
        With cmd1
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSayimSub WHERE nSayimSubID = " & nSayimSubID
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
#End Region

#Region "Select_Local"
    ''' <summary>
    ''' Loads the local row for nSayimSubID into the fields and returns False only when the local
    ''' connection is closed.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmd1 As New SqlServerCe.SqlCeCommand
        Dim dR As SqlServerCe.SqlCeDataReader

        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmd1

            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSayimSub WHERE nSayimSubID = " & nSayimSubID
            dR = .ExecuteReader
            ' If no row matches, the fields keep their previous values and the function still
            ' returns True.
            If dR.Read() Then

                nSayimSubID = IfDBNull(dR.Item("nSayimSubID"), 0)
                nSayimID = IfDBNull(dR.Item("nSayimID"), 0)
                sStokKod = IfDBNull(dR.Item("sStokKod"), "")
                mMiktar = IfDBNull(dR.Item("mMiktar"), 0)
                mFiyat = IfDBNull(dR.Item("mFiyat"), 0)
                sBeden = IfDBNull(dR.Item("sBeden"), "")
                sRenk = IfDBNull(dR.Item("sRenk"), "")
                ' Unlike the other columns, bTransfer is read without IfDBNull. The column is
                ' declared DEFAULT 0 in CreateTable_Local.
                bTransfer = dR.Item("bTransfer")

            End If
            dR.Close()
            dR.Dispose()
            .Dispose()
        End With

        Select_Local = True

    End Function
#End Region

#Region "Select_Online"
    ''' <summary>
    ''' Same lookup as Select_Local but against the server. It shows a message and returns False if
    ''' the server connection cannot be opened. bTransfer is not read, so it keeps its current
    ''' value.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim cmd As New SqlClient.SqlCommand
        Dim dR As SqlClient.SqlDataReader
        Dim bConnInTheBeginning As Boolean

        Select_Online = False

        bConnInTheBeginning = False
        If dbConn.State <> ConnectionState.Open Then
            bConnInTheBeginning = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.OkOnly)
                Exit Function
            End If
        Else
            bConnInTheBeginning = True
        End If

        With cmd
            .Connection = dbConn
            .CommandText = "SELECT nSayimSubID, nSayimID,sStokKod,mMiktar,mFiyat,sBeden,sRenk FROM tbSayimSub WHERE nSayimSubID = " & nSayimSubID
            dR = .ExecuteReader()

            If dR.Read() Then
                nSayimSubID = IfDBNull(dR.Item("nSayimSubID"), 0)
                nSayimID = IfDBNull(dR.Item("nSayimID"), 0)
                sStokKod = IfDBNull(dR.Item("sStokKod"), "")
                mMiktar = IfDBNull(dR.Item("mMiktar"), 0)
                mFiyat = IfDBNull(dR.Item("mFiyat"), 0)
                sBeden = IfDBNull(dR.Item("sBeden"), "")
                sRenk = IfDBNull(dR.Item("sRenk"), "")
            End If

            dR.Close()

            Select_Online = True

            ' The connection is closed here only if this method opened it, so a caller's open
            ' connection stays usable.
            If bConnInTheBeginning = False Then StopDBConn()
        End With

    End Function
#End Region

#Region "UploadToServer"
    ''' <summary>
    ''' Sends the current fields to the server. An ID of 0 produces an INSERT, and any other ID
    ''' produces an UPDATE of the matching server row. bTransfer is not sent in either case.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Yerel kayit Sunucuya yuklenir.
        On Error GoTo Err_Renamed
        Dim cmd As SqlClient.SqlCommand
        Dim bConnInTheBeginning, bInsert As Boolean
        Dim dR As SqlClient.SqlDataReader


        UploadToServer = False

        cmd = New SqlClient.SqlCommand

        ' Both connections are checked before any SQL runs. A missing local connection or a failed
        ' server connection ends the method with False and a message.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.OkOnly)
            Exit Function
        End If


        bConnInTheBeginning = False
        If dbConn.State <> ConnectionState.Open Then
            bConnInTheBeginning = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.OkOnly)
                Exit Function
            End If
        Else
            bConnInTheBeginning = True
        End If

        With cmd
            .Connection = dbConn

            bInsert = True
            If nSayimSubID = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If

            If bInsert = True Then
                With cmd
                    .CommandText = "INSERT INTO tbSayimSub (nSayimID,sStokKod,mMiktar,mFiyat,sBeden,sRenk) VALUES (" & nSayimID & ",'" & Replace(Trim(sStokKod), "'", " ") & "'," & CommaToPoint(mMiktar) & "," & CommaToPoint(mFiyat) & ",'" & Replace(Trim(sBeden), "'", " ") & "','" & Replace(Trim(sRenk), "'", " ") & "' )"
                    .ExecuteNonQuery()
                    .Dispose()
                    'YENI
                    .CommandText = "UPDATE tbSayimSub SET sStokKod=sStokKod" & " WHERE nSayimSubID=@@IDENTITY"
                    .ExecuteNonQuery()

                    ' The server assigns the new row's identity. Reading @@IDENTITY back into
                    ' nSayimSubID means the next call on this object takes the UPDATE branch
                    ' instead of inserting a duplicate.
                    .CommandText = "select @@IDENTITY as RECid"
                    dR = .ExecuteReader()
                    If dR.Read() Then
                        nSayimSubID = dR.Item("RECid")
                    End If
                    dR.Close()


                End With
            Else

                ' ************************************
                'Update
                ' ************************************
                With cmd
                    .CommandText = "UPDATE tbSayimSub SET nSayimID = " & nSayimID & ",sStokKod = '" & Replace(Trim(sStokKod), "'", " ") & "',mMiktar = " & CommaToPoint(mMiktar) & ",mFiyat = " & CommaToPoint(mFiyat) & ",sBeden = '" & Replace(Trim(sBeden), "'", " ") & "',sRenk = '" & Replace(Trim(sRenk), "'", " ") & "' WHERE nSayimSubID = " & nSayimSubID
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If

            If bConnInTheBeginning = False Then
                StopDBConn()
            End If

        End With

        UploadToServer = True

        Exit Function
' Any runtime error jumps here, so the function returns False. The open reader is closed, and so
' is the server connection if this call opened it. The error number and text are then shown.
Err_Renamed:
        UploadToServer = False
        If Not dR Is Nothing AndAlso Not dR.IsClosed Then dR.Close()
        If bConnInTheBeginning = False AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function
#End Region

#Region "Download_All_FromServer"

    ''' <summary>
    ''' Copies server rows into the local table. sFilter is appended to every server WHERE clause,
    ''' so it must be empty or start with an operator such as " AND ...".
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        'True ise sadece degisenleri al...
        Dim cmd1 As New SqlClient.SqlCommand
        Dim cmd2 As New SqlServerCe.SqlCeCommand
        Dim cmd3 As New SqlServerCe.SqlCeCommand
        Dim dR As SqlClient.SqlDataReader
        Dim dR1 As SqlServerCe.SqlCeDataReader
        Dim bExist, bConnInTheBeginning As Boolean
        Dim tableName As String = "tbSayimSub"

        Download_All_FromServer = False

        'Eger bir register geldiyse Sunucdan...
        bConnInTheBeginning = False
        If dbConn.State <> ConnectionState.Open Then
            bConnInTheBeginning = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.OkOnly)
                Exit Function
            End If
        Else
            bConnInTheBeginning = True
        End If

        ' A full download (bOnlyModified False) first empties the local table, so the rows that
        ' follow are written as fresh inserts.
        If bOnlyModified = False Then
            'Lokal Bakiye Bitir.
            With cmd3
                .Connection = dbConnCE
                .CommandText = "DELETE FROM " & tableName
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Local saadce modifiye olanlari get...
            With cmd2
                .Connection = dbConnCE
                .CommandText = "SELECT MAX() as MAX_EditDate FROM " & tableName & " WHERE 1=1 " & sFilter
                dR1 = .ExecuteReader()

                If dR1.Read() Then
                    If Not IsDBNull(dR1.Item("MAX_EditDate")) Then
                        sFilter = sFilter & " AND >=" & SQLDateTime(dR1.Item("MAX_EditDate")) & " "
                    End If
                End If
                dR1.Close()
                dR1.Dispose()
                .Dispose()
            End With
        End If

        Try
        With cmd1
            .Connection = dbConn

            .CommandText = "SELECT COUNT(*) ToplamKayit FROM tbSayimSub WHERE 1=1 " & sFilter
            dR = .ExecuteReader()
            ' These globals carry progress: the maximum is the server count for the same filter,
            ' and the active value rises by one per row read.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dR.Read() Then
                glb_ProsesMaxRecord = CInt(IfDBNull(dR.Item("ToplamKayit"), 0))
            End If
            dR.Close()

            ' Each server row overwrites the object's fields before being saved locally. Ordering
            ' by nSayimSubID makes the rows arrive in ascending key order.
            .CommandText = "SELECT nSayimSubID, nSayimID,sStokKod,mMiktar,mFiyat,sBeden,sRenk FROM tbSayimSub  WHERE 1=1 " & sFilter
            .CommandText = .CommandText & "  ORDER BY nSayimSubID "
            dR = .ExecuteReader()

            Do While dR.Read()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                nSayimSubID = IfDBNull(dR.Item("nSayimSubID"), 0)
                nSayimID = IfDBNull(dR.Item("nSayimID"), 0)
                sStokKod = IfDBNull(dR.Item("sStokKod"), "")
                mMiktar = IfDBNull(dR.Item("mMiktar"), 0)
                mFiyat = IfDBNull(dR.Item("mFiyat"), 0)
                sBeden = IfDBNull(dR.Item("sBeden"), "")
                sRenk = IfDBNull(dR.Item("sRenk"), "")

                ' With no filter, rows are inserted without an existence check. Insert_Local keeps
                ' the server's nonzero ID.
                If sFilter = "" Then
                    Insert_Local()
                Else
                    'Search Local 
                    bExist = True
                    cmd3 = New SqlServerCe.SqlCeCommand
                    With cmd3
                        .Connection = dbConnCE
                        .CommandText = "SELECT nSayimSubID FROM tbSayimSub WHERE nSayimSubID=" & nSayimSubID
                        dR1 = .ExecuteReader()
                        If dR1.Read() Then
                            bExist = False
                        End If
                        dR1.Close()
                        dR1.Dispose()
                        .Dispose()
                    End With

                    If bExist = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If

                ' DoEvents lets the UI repaint and set glb_ProsesCanceled between rows. A cancel
                ' stops the loop, but rows already written stay in the local table, and the
                ' function still returns True.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit Do
                End If


            Loop
            dR.Close()

            Download_All_FromServer = True

            If bConnInTheBeginning = False Then StopDBConn()

        End With
        Finally
            ' Runs on success and on error. The reader is closed if still open, and the server
            ' connection is closed only if this call opened it and it is still open. This avoids a
            ' second close after the normal path.
            If Not dR Is Nothing AndAlso Not dR.IsClosed Then dR.Close()
            If bConnInTheBeginning = False AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        End Try

    End Function

#End Region

#Region "DropTable"
    ''' <summary>
    ''' Drops the local table only after INFORMATION_SCHEMA confirms it exists. It does nothing when
    ''' the local connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmd1 As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader = Nothing
        Dim bVar As Boolean

        bVar = False

        With cmd1
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSayimSub'"
            dr = .ExecuteReader
            If dr.Read() Then
                bVar = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        If bVar = True Then

            cmd1 = New SqlServerCe.SqlCeCommand
            With cmd1
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbSayimSub"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub
#End Region

#Region "New"
    ''' <summary>
    ''' Resets the key, data and filter fields, then creates the local table on first use. When
    ''' dbConnCE is not open, only the field reset happens and table creation is skipped.
    ''' </summary>
    Public Sub New()
        nSayimSubID = 0
        nSayimID = 0
        sStokKod = ""
        mMiktar = 0
        mFiyat = 0
        sBeden = ""
        sRenk = ""

        sFilter = ""

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmd1 As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader = Nothing
        Dim bVar As Boolean

        bVar = False

        With cmd1
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSayimSub'"
            dr = .ExecuteReader
            If dr.Read() Then
                bVar = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        If bVar = False Then
            CreateTable_Local()
        End If

    End Sub
#End Region

End Class
