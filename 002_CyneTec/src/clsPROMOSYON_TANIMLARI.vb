Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' Holds one row of the PROMOSYON_TANIMLARI table as public fields and moves it between two stores:
''' a local SQL Server Compact table reached through dbConnCE, and a server table reached through
''' dbConn. The public fields act as the row buffer. Each Select or Download step overwrites them,
''' and each Insert, Update, Delete or Upload step reads them, so callers must set or load the
''' fields before calling a write method.
''' </summary>
Public Class clsPROMOSYON_TANIMLARI
    ''' <summary>
    ''' Key used in the WHERE clause of every single-row read, update and delete, both local and on
    ''' the server. A value of 0 means "not yet numbered": Insert_Local then assigns the next local
    ''' number, and UploadToServer runs an INSERT instead of an UPDATE.
    ''' </summary>
    Public Promo_RECno As Long
    Public Promo_RECid_DBCno As Integer
    ''' <summary>
    ''' After a server insert, UploadToServer copies the server's new Promo_RECno into this column
    ''' on the server row. That server row therefore ends up with Promo_RECid_RECno equal to its own
    ''' Promo_RECno.
    ''' </summary>
    Public Promo_RECid_RECno As Long
    Public Promo_SpecRECNo As Long
    Public Promo_iptal As Long
    Public Promo_fileid As Integer
    Public Promo_hidden As Long
    Public Promo_kilitli As Long
    Public Promo_degisti As Long
    Public Promo_CheckSum As Long
    ''' <summary>
    ''' The create and lastup user/date pairs are sent as-is by the local writers. UploadToServer
    ''' ignores the values held here: it sends glb_User_no and the server's GETDATE(), and on update
    ''' it leaves the server's create pair untouched.
    ''' </summary>
    Public Promo_create_user As Integer
    Public Promo_create_date As Date
    Public Promo_lastup_user As Integer
    Public Promo_lastup_date As Date
    Public Promo_special1 As String
    Public Promo_special2 As String
    Public Promo_special3 As String
    Public Promo_kodu As String
    Public Promo_ismi As String
    ''' <summary>
    ''' The columns for these text fields are nVARCHAR(25) or nVARCHAR(255), as declared in
    ''' CreateTable_Local. No writer in this class shortens a value to fit; each writer only trims
    ''' it and replaces its single quotes.
    ''' </summary>
    Public Promo_stok_kod_yapisi As String
    Public Promo_stok_sorgu_cumlesi As String
    Public Promo_musteri_kod_yapisi As String
    Public Promo_musteri_sorgu_cumlesi As String
    ''' <summary>
    ''' These Byte fields are stored in INT columns. When read back they are assigned from the
    ''' column value, so a stored value outside 0 to 255 would not fit the field.
    ''' </summary>
    Public Promo_stok_promosyon_tipi As Byte
    Public Promo_belge_Promosyon_tipi As Byte
    ''' <summary>
    ''' The four D values and the two hediye D values are written through CommaToPoint in every
    ''' local and server statement. They are read back through IfDBNull with a fallback of 0.
    ''' </summary>
    Public Promo_D1 As Double
    Public Promo_D2 As Double
    Public Promo_D3 As Double
    Public Promo_D4 As Double
    Public Promo_hediye_tipi As Byte
    Public Promo_hediye_kodu As String
    Public Promo_hediye_D1 As Double
    Public Promo_hediye_D2 As Double
    Public Promo_uygulama_tipi As Byte
    ''' <summary>
    ''' Date fields that are never set keep the constructor's default of DateSerial(1900, 1, 1). The
    ''' same date is the read fallback when a column is DBNull.
    ''' </summary>
    Public Promo_baslangic_gunu As Date
    Public Promo_bitis_gunu As Date
    ''' <summary>
    ''' Seven separate values, each stored in its own INT column, and always written and read in the
    ''' order 1 to 7.
    ''' </summary>
    Public Promo_uygulama_gunleri1 As Long
    Public Promo_uygulama_gunleri2 As Long
    Public Promo_uygulama_gunleri3 As Long
    Public Promo_uygulama_gunleri4 As Long
    Public Promo_uygulama_gunleri5 As Long
    Public Promo_uygulama_gunleri6 As Long
    Public Promo_uygulama_gunleri7 As Long
    Public Promo_gun_ici_baslangic_saati As Date
    Public Promo_gun_ici_bitis_saati As Date
    Public Promo_zaman_promosyon_tipi As Byte
    ''' <summary>
    ''' Stored in an nVARCHAR(40) column. Like the other text fields, it is trimmed and has single
    ''' quotes replaced with spaces before it goes into SQL.
    ''' </summary>
    Public Promo_kasaya_gidecek_mesaj As String
    ''' <summary>
    ''' Exists only in the local table. Insert_Local, Update_Local and Select_Local carry it, but
    ''' the server statements never send or read it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Raw SQL text appended directly after "WHERE 1=1" in the Download queries, so any value must
    ''' begin with " AND ...". Download_All_FromServer with bOnlyModified appends a date condition
    ''' to this same field, so the added clause stays for later calls on this instance.
    ''' </summary>
    Public sFilter As String
    ''' <summary>
    ''' Creates the local table with MID as its identity primary key. Promo_RECno is a plain INT
    ''' with no uniqueness constraint, so the Update_Local and Delete_Local statements keyed on
    ''' Promo_RECno affect every local row that shares that number.
    ''' </summary>
    Function CreateTable_Local()
        Dim command00 As SqlCeCommand = New SqlCeCommand
        With command00
            .Connection = dbConnCE
            ' Numeric columns default to 0, text columns to an empty string, and DATETIME columns
            ' to 0. Apart from MID, the column list here matches the one used by Insert_Local, so
            ' a new column must be added to both the SQL and the field list.
            .CommandText = "CREATE TABLE PROMOSYON_TANIMLARI(" & _
                "MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                "Promo_RECno INT DEFAULT 0  ," & _
                "Promo_RECid_DBCno INT DEFAULT 0 ," & _
                "Promo_RECid_RECno INT DEFAULT 0 ," & _
                "Promo_SpecRECNo INT DEFAULT 0 ," & _
                "Promo_iptal INT DEFAULT 0 ," & _
                "Promo_fileid INT DEFAULT 0 ," & _
                "Promo_hidden INT DEFAULT 0 ," & _
                "Promo_kilitli INT DEFAULT 0  ," & _
                "Promo_degisti INT DEFAULT 0 ," & _
                "Promo_CheckSum INT DEFAULT 0 ," & _
                "Promo_create_user INT DEFAULT 0 ," & _
                "Promo_create_date DATETIME DEFAULT 0 ," & _
                "Promo_lastup_user INT DEFAULT 0 ," & _
                "Promo_lastup_date DATETIME DEFAULT 0 ," & _
                "Promo_special1 nVARCHAR(4)  DEFAULT '' ," & _
                "Promo_special2 nVARCHAR(4)  DEFAULT ''," & _
                "Promo_special3 nVARCHAR(4)  DEFAULT ''," & _
                "Promo_kodu nVARCHAR(25)  DEFAULT ''," & _
                "Promo_ismi nVARCHAR(50)  DEFAULT ''," & _
                "Promo_stok_kod_yapisi nVARCHAR(25)  DEFAULT ''," & _
                "Promo_stok_sorgu_cumlesi nVARCHAR(255)  DEFAULT ''," & _
                "Promo_musteri_kod_yapisi nVARCHAR(25)  DEFAULT '' ," & _
                "Promo_musteri_sorgu_cumlesi nVARCHAR(255)  DEFAULT ''," & _
                "Promo_stok_promosyon_tipi INT DEFAULT 0 ," & _
                "Promo_belge_Promosyon_tipi INT DEFAULT 0 ," & _
                "Promo_D1 FLOAT DEFAULT 0 ," & _
                "Promo_D2 FLOAT DEFAULT 0 ," & _
                "Promo_D3 FLOAT DEFAULT 0 ," & _
                "Promo_D4 FLOAT DEFAULT 0  ," & _
                "Promo_hediye_tipi INT DEFAULT 0 ," & _
                "Promo_hediye_kodu nVARCHAR(25)  DEFAULT ''," & _
                "Promo_hediye_D1 FLOAT DEFAULT 0 ," & _
                "Promo_hediye_D2 FLOAT DEFAULT 0 ," & _
                "Promo_uygulama_tipi INT DEFAULT 0 ," & _
                "Promo_baslangic_gunu DATETIME DEFAULT 0 ," & _
                "Promo_bitis_gunu DATETIME DEFAULT 0  ," & _
                "Promo_uygulama_gunleri1 INT DEFAULT 0 ," & _
                "Promo_uygulama_gunleri2 INT DEFAULT 0 ," & _
                "Promo_uygulama_gunleri3 INT DEFAULT 0 ," & _
                "Promo_uygulama_gunleri4 INT DEFAULT 0 ," & _
                "Promo_uygulama_gunleri5 INT DEFAULT 0 ," & _
                "Promo_uygulama_gunleri6 INT DEFAULT 0 ," & _
                "Promo_uygulama_gunleri7 INT DEFAULT 0  ," & _
                "Promo_gun_ici_baslangic_saati DATETIME DEFAULT 0 ," & _
                "Promo_gun_ici_bitis_saati DATETIME DEFAULT 0 ," & _
                "Promo_zaman_promosyon_tipi INT DEFAULT 0 ," & _
                "Promo_kasaya_gidecek_mesaj nVARCHAR(40)  DEFAULT ''," & _
                "bTransfer INT DEFAULT 0)"
            ' CREATE TABLE fails if the table already exists. The constructor avoids this by
            ' calling this method only after INFORMATION_SCHEMA shows no PROMOSYON_TANIMLARI
            ' table.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Writes the current field values as a new local row. If Promo_RECno is 0, it first picks a
    ''' number one above the local maximum. A nonzero Promo_RECno, such as one loaded from the
    ''' server, is inserted unchanged, and nothing checks whether a row with that number already
    ''' exists.
    ''' </summary>
    Function Insert_Local()
        Dim command00 As SqlCeCommand = New SqlCeCommand
        Dim cmd As SqlCeCommand = New SqlCeCommand
        Dim sSQL As String
        Dim reader As SqlCeDataReader

        ' Example: if the largest local Promo_RECno is 41, the field becomes 41 and then 42 after
        ' the increment below. This uses a separate command and reader that are closed before the
        ' INSERT runs on the same connection.
        If Promo_RECno = 0 Then
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(Promo_RECno) as MAXID FROM PROMOSYON_TANIMLARI WHERE 1=1 "
                reader = .ExecuteReader
                If reader.Read Then
                    ' On an empty table MAX returns DBNull, so the field stays 0 and the increment
                    ' below makes the first local number 1.
                    If Not IsDBNull(reader.Item("MAXID")) Then
                        Promo_RECno = reader.Item("MAXID")
                    End If
                End If
                reader.Close()
                reader.Dispose()
                .Dispose()
            End With
            ' The increment sits outside the reader block, so it runs even when MAX returned no
            ' row or DBNull.
            Promo_RECno += 1
        End If

        With command00
            .Connection = dbConnCE
            ' The values are joined into the SQL text in the same order as the column list. Each
            ' text value is trimmed, and each single quote is replaced with a space so it cannot
            ' end the quoted literal early; for example, O'NEIL is stored as "O NEIL". Dates go
            ' through SQLDateTime and doubles through CommaToPoint.
            sSQL = "INSERT INTO PROMOSYON_TANIMLARI " & _
                    "(Promo_RECno, " & _
                    "Promo_RECid_DBCno,Promo_RECid_RECno," & _
                    "Promo_SpecRECNo,Promo_iptal," & _
                    "Promo_fileid,Promo_hidden,Promo_kilitli, " & _
                    "Promo_degisti,Promo_CheckSum,Promo_create_user," & _
                    "Promo_create_date,Promo_lastup_user,Promo_lastup_date," & _
                    "Promo_special1, " & _
                    "Promo_special2,Promo_special3,Promo_kodu," & _
                    "Promo_ismi,Promo_stok_kod_yapisi,Promo_stok_sorgu_cumlesi," & _
                    "Promo_musteri_kod_yapisi, " & _
                    "Promo_musteri_sorgu_cumlesi,Promo_stok_promosyon_tipi,Promo_belge_Promosyon_tipi," & _
                    "Promo_D1,Promo_D2,Promo_D3,Promo_D4, " & _
                    "Promo_hediye_tipi,Promo_hediye_kodu,Promo_hediye_D1,Promo_hediye_D2,Promo_uygulama_tipi," & _
                    "Promo_baslangic_gunu,Promo_bitis_gunu, " & _
                    "Promo_uygulama_gunleri1,Promo_uygulama_gunleri2,Promo_uygulama_gunleri3," & _
                    "Promo_uygulama_gunleri4,Promo_uygulama_gunleri5,Promo_uygulama_gunleri6,Promo_uygulama_gunleri7, " & _
                    "Promo_gun_ici_baslangic_saati,Promo_gun_ici_bitis_saati,Promo_zaman_promosyon_tipi,Promo_kasaya_gidecek_mesaj,bTransfer" & _
                    ") VALUES (" & _
                    Promo_RECno & ", " & _
                    Promo_RECid_DBCno & "," & _
                    Promo_RECid_RECno & "," & _
                    Promo_SpecRECNo & "," & _
                    Promo_iptal & "," & _
                    Promo_fileid & "," & _
                    Promo_hidden & "," & _
                    Promo_kilitli & ", " & _
                    Promo_degisti & "," & _
                    Promo_CheckSum & "," & _
                    Promo_create_user & "," & _
                    SQLDateTime(Promo_create_date) & "," & _
                    Promo_lastup_user & "," & _
                    SQLDateTime(Promo_lastup_date) & ",'" & _
                    Replace(Trim(Promo_special1), "'", " ") & "', '" & _
                    Replace(Trim(Promo_special2), "'", " ") & "','" & _
                    Replace(Trim(Promo_special3), "'", " ") & "','" & _
                    Replace(Trim(Promo_kodu), "'", " ") & "','" & _
                    Replace(Trim(Promo_ismi), "'", " ") & "','" & _
                    Replace(Trim(Promo_stok_kod_yapisi), "'", " ") & "','" & _
                    Replace(Trim(Promo_stok_sorgu_cumlesi), "'", " ") & "','" & _
                    Replace(Trim(Promo_musteri_kod_yapisi), "'", " ") & "', '" & _
                    Replace(Trim(Promo_musteri_sorgu_cumlesi), "'", " ") & "'," & _
                    Promo_stok_promosyon_tipi & "," & _
                    Promo_belge_Promosyon_tipi & "," & _
                    CommaToPoint(Promo_D1) & "," & _
                    CommaToPoint(Promo_D2) & "," & _
                    CommaToPoint(Promo_D3) & "," & _
                    CommaToPoint(Promo_D4) & ", " & _
                    Promo_hediye_tipi & ",'" & _
                    Replace(Trim(Promo_hediye_kodu), "'", " ") & "'," & _
                    CommaToPoint(Promo_hediye_D1) & "," & _
                    CommaToPoint(Promo_hediye_D2) & "," & _
                    Promo_uygulama_tipi & "," & _
                    SQLDateTime(Promo_baslangic_gunu) & "," & _
                    SQLDateTime(Promo_bitis_gunu) & ", " & _
                    Promo_uygulama_gunleri1 & "," & _
                    Promo_uygulama_gunleri2 & "," & _
                    Promo_uygulama_gunleri3 & "," & _
                    Promo_uygulama_gunleri4 & "," & _
                    Promo_uygulama_gunleri5 & "," & _
                    Promo_uygulama_gunleri6 & "," & _
                    Promo_uygulama_gunleri7 & ", " & _
                    SQLDateTime(Promo_gun_ici_baslangic_saati) & "," & _
                    SQLDateTime(Promo_gun_ici_bitis_saati) & "," & _
                    Promo_zaman_promosyon_tipi & ",'" & _
                    Replace(Trim(Promo_kasaya_gidecek_mesaj), "'", " ") & "'," & _
                    bTransfer & ")"
            ' The statement text is assigned only after it is fully built. The command is disposed
            ' right after running, so this method leaves no open command behind.
            .CommandText = sSQL
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Rewrites every local column, bTransfer included, from the current fields for the rows whose
    ''' Promo_RECno matches. If no row matches, nothing changes and no error is raised.
    ''' </summary>
    Function Update_Local()
        Dim command00 As SqlCeCommand = New SqlCeCommand
        With command00
            .Connection = dbConnCE
            ' Promo_RECno is set to its own current value, so the key used in the WHERE clause is
            ' never changed by this update. Text, date and double values get the same trimming,
            ' quote replacement and formatting as in Insert_Local.
            .CommandText = "UPDATE PROMOSYON_TANIMLARI SET Promo_RECno = " & Promo_RECno & "," & _
                            "Promo_RECid_DBCno = " & Promo_RECid_DBCno & "," & _
                            "Promo_RECid_RECno = " & Promo_RECid_RECno & "," & _
                            "Promo_SpecRECNo = " & Promo_SpecRECNo & "," & _
                            "Promo_iptal = " & Promo_iptal & "," & _
                            "Promo_fileid = " & Promo_fileid & "," & _
                            "Promo_hidden = " & Promo_hidden & "," & _
                            "Promo_kilitli = " & Promo_kilitli & "," & _
                            "Promo_degisti = " & Promo_degisti & "," & _
                            "Promo_CheckSum = " & Promo_CheckSum & "," & _
                            "Promo_create_user = " & Promo_create_user & "," & _
                            "Promo_create_date = " & SQLDateTime(Promo_create_date) & "," & _
                            "Promo_lastup_user = " & Promo_lastup_user & "," & _
                            "Promo_lastup_date = " & SQLDateTime(Promo_lastup_date) & "," & _
                            "Promo_special1 = '" & Replace(Trim(Promo_special1), "'", " ") & "'," & _
                            "Promo_special2 = '" & Replace(Trim(Promo_special2), "'", " ") & "'," & _
                            "Promo_special3 = '" & Replace(Trim(Promo_special3), "'", " ") & "'," & _
                            "Promo_kodu = '" & Replace(Trim(Promo_kodu), "'", " ") & "'," & _
                            "Promo_ismi = '" & Replace(Trim(Promo_ismi), "'", " ") & "'," & _
                            "Promo_stok_kod_yapisi = '" & Replace(Trim(Promo_stok_kod_yapisi), "'", " ") & "'," & _
                            "Promo_stok_sorgu_cumlesi = '" & Replace(Trim(Promo_stok_sorgu_cumlesi), "'", " ") & "'," & _
                            "Promo_musteri_kod_yapisi = '" & Replace(Trim(Promo_musteri_kod_yapisi), "'", " ") & "'," & _
                            "Promo_musteri_sorgu_cumlesi = '" & Replace(Trim(Promo_musteri_sorgu_cumlesi), "'", " ") & "'," & _
                            "Promo_stok_promosyon_tipi = " & Promo_stok_promosyon_tipi & "," & _
                            "Promo_belge_Promosyon_tipi = " & Promo_belge_Promosyon_tipi & "," & _
                            "Promo_D1 = " & CommaToPoint(Promo_D1) & "," & _
                            "Promo_D2 = " & CommaToPoint(Promo_D2) & "," & _
                            "Promo_D3 = " & CommaToPoint(Promo_D3) & "," & _
                            "Promo_D4 = " & CommaToPoint(Promo_D4) & "," & _
                            "Promo_hediye_tipi = " & Promo_hediye_tipi & "," & _
                            "Promo_hediye_kodu = '" & Replace(Trim(Promo_hediye_kodu), "'", " ") & "'," & _
                            "Promo_hediye_D1 = " & CommaToPoint(Promo_hediye_D1) & "," & _
                            "Promo_hediye_D2 = " & CommaToPoint(Promo_hediye_D2) & "," & _
                            "Promo_uygulama_tipi = " & Promo_uygulama_tipi & "," & _
                            "Promo_baslangic_gunu = " & SQLDateTime(Promo_baslangic_gunu) & "," & _
                            "Promo_bitis_gunu = " & SQLDateTime(Promo_bitis_gunu) & "," & _
                            "Promo_uygulama_gunleri1 = " & Promo_uygulama_gunleri1 & "," & _
                            "Promo_uygulama_gunleri2 = " & Promo_uygulama_gunleri2 & "," & _
                            "Promo_uygulama_gunleri3 = " & Promo_uygulama_gunleri3 & "," & _
                            "Promo_uygulama_gunleri4 = " & Promo_uygulama_gunleri4 & "," & _
                            "Promo_uygulama_gunleri5 = " & Promo_uygulama_gunleri5 & "," & _
                            "Promo_uygulama_gunleri6 = " & Promo_uygulama_gunleri6 & "," & _
                            "Promo_uygulama_gunleri7 = " & Promo_uygulama_gunleri7 & "," & _
                            "Promo_gun_ici_baslangic_saati = " & SQLDateTime(Promo_gun_ici_baslangic_saati) & "," & _
                            "Promo_gun_ici_bitis_saati = " & SQLDateTime(Promo_gun_ici_bitis_saati) & "," & _
                            "Promo_zaman_promosyon_tipi = " & Promo_zaman_promosyon_tipi & "," & _
                            "Promo_kasaya_gidecek_mesaj = '" & Replace(Trim(Promo_kasaya_gidecek_mesaj), "'", " ") & "' " & _
                            ",bTransfer = " & bTransfer & _
                            " WHERE Promo_RECno = " & Promo_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Deletes every local row whose Promo_RECno equals the field. With Promo_RECno at 0, only rows
    ''' stored with 0 are removed.
    ''' </summary>
    Sub Delete_Local()
        Dim command00 As SqlCeCommand = New SqlCeCommand
        With command00
            .Connection = dbConnCE
            .CommandText = "DELETE FROM PROMOSYON_TANIMLARI WHERE Promo_RECno = " & Promo_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row whose number matches Promo_RECno into the fields. It returns False only
    ''' when the local connection is not open. It returns True once the query has run, whether or
    ''' not a row was found, so callers cannot use the result to tell whether the row exists.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim command00 As SqlCeCommand = New SqlCeCommand
        Dim reader As SqlCeDataReader
        Select_Local = False
        ' The result was already set to False above, so exiting here reports failure without
        ' touching any field.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With command00
            .Connection = dbConnCE
            ' SELECT * is read by column name below, so the order of columns in the table does not
            ' matter. MID is returned but never read.
            .CommandText = "SELECT * FROM PROMOSYON_TANIMLARI WHERE Promo_RECno = " & Promo_RECno
            reader = .ExecuteReader()
            ' When no row matches, this block is skipped and every field keeps whatever value it
            ' held before the call.
            If reader.Read Then
                Promo_RECno = IfDBNull(reader.Item("Promo_RECno"), 0)
                Promo_RECid_DBCno = IfDBNull(reader.Item("Promo_RECid_DBCno"), 0)
                Promo_RECid_RECno = IfDBNull(reader.Item("Promo_RECid_RECno"), 0)
                Promo_SpecRECNo = IfDBNull(reader.Item("Promo_SpecRECNo"), 0)
                Promo_iptal = IfDBNull(reader.Item("Promo_iptal"), 0)
                Promo_fileid = IfDBNull(reader.Item("Promo_fileid"), 0)
                Promo_hidden = IfDBNull(reader.Item("Promo_hidden"), 0)
                Promo_kilitli = IfDBNull(reader.Item("Promo_kilitli"), 0)
                Promo_degisti = IfDBNull(reader.Item("Promo_degisti"), 0)
                Promo_CheckSum = IfDBNull(reader.Item("Promo_CheckSum"), 0)
                Promo_create_user = IfDBNull(reader.Item("Promo_create_user"), 0)
                ' Each column is read with a fallback chosen by its type: 0 for numbers, "" for
                ' text, and DateSerial(1900, 1, 1) for dates. These match the defaults set in the
                ' constructor.
                Promo_create_date = IfDBNull(reader.Item("Promo_create_date"), DateSerial(1900, 1, 1))
                Promo_lastup_user = IfDBNull(reader.Item("Promo_lastup_user"), 0)
                Promo_lastup_date = IfDBNull(reader.Item("Promo_lastup_date"), DateSerial(1900, 1, 1))
                Promo_special1 = IfDBNull(reader.Item("Promo_special1"), "")
                Promo_special2 = IfDBNull(reader.Item("Promo_special2"), "")
                Promo_special3 = IfDBNull(reader.Item("Promo_special3"), "")
                Promo_kodu = IfDBNull(reader.Item("Promo_kodu"), "")
                Promo_ismi = IfDBNull(reader.Item("Promo_ismi"), "")
                Promo_stok_kod_yapisi = IfDBNull(reader.Item("Promo_stok_kod_yapisi"), "")
                Promo_stok_sorgu_cumlesi = IfDBNull(reader.Item("Promo_stok_sorgu_cumlesi"), "")
                Promo_musteri_kod_yapisi = IfDBNull(reader.Item("Promo_musteri_kod_yapisi"), "")
                Promo_musteri_sorgu_cumlesi = IfDBNull(reader.Item("Promo_musteri_sorgu_cumlesi"), "")
                Promo_stok_promosyon_tipi = IfDBNull(reader.Item("Promo_stok_promosyon_tipi"), 0)
                Promo_belge_Promosyon_tipi = IfDBNull(reader.Item("Promo_belge_Promosyon_tipi"), 0)
                Promo_D1 = IfDBNull(reader.Item("Promo_D1"), 0)
                Promo_D2 = IfDBNull(reader.Item("Promo_D2"), 0)
                Promo_D3 = IfDBNull(reader.Item("Promo_D3"), 0)
                Promo_D4 = IfDBNull(reader.Item("Promo_D4"), 0)
                Promo_hediye_tipi = IfDBNull(reader.Item("Promo_hediye_tipi"), 0)
                Promo_hediye_kodu = IfDBNull(reader.Item("Promo_hediye_kodu"), "")
                Promo_hediye_D1 = IfDBNull(reader.Item("Promo_hediye_D1"), 0)
                Promo_hediye_D2 = IfDBNull(reader.Item("Promo_hediye_D2"), 0)
                Promo_uygulama_tipi = IfDBNull(reader.Item("Promo_uygulama_tipi"), 0)
                Promo_baslangic_gunu = IfDBNull(reader.Item("Promo_baslangic_gunu"), DateSerial(1900, 1, 1))
                Promo_bitis_gunu = IfDBNull(reader.Item("Promo_bitis_gunu"), DateSerial(1900, 1, 1))
                Promo_uygulama_gunleri1 = IfDBNull(reader.Item("Promo_uygulama_gunleri1"), 0)
                Promo_uygulama_gunleri2 = IfDBNull(reader.Item("Promo_uygulama_gunleri2"), 0)
                Promo_uygulama_gunleri3 = IfDBNull(reader.Item("Promo_uygulama_gunleri3"), 0)
                Promo_uygulama_gunleri4 = IfDBNull(reader.Item("Promo_uygulama_gunleri4"), 0)
                Promo_uygulama_gunleri5 = IfDBNull(reader.Item("Promo_uygulama_gunleri5"), 0)
                Promo_uygulama_gunleri6 = IfDBNull(reader.Item("Promo_uygulama_gunleri6"), 0)
                Promo_uygulama_gunleri7 = IfDBNull(reader.Item("Promo_uygulama_gunleri7"), 0)
                Promo_gun_ici_baslangic_saati = IfDBNull(reader.Item("Promo_gun_ici_baslangic_saati"), DateSerial(1900, 1, 1))
                Promo_gun_ici_bitis_saati = IfDBNull(reader.Item("Promo_gun_ici_bitis_saati"), DateSerial(1900, 1, 1))
                Promo_zaman_promosyon_tipi = IfDBNull(reader.Item("Promo_zaman_promosyon_tipi"), 0)
                Promo_kasaya_gidecek_mesaj = IfDBNull(reader.Item("Promo_kasaya_gidecek_mesaj"), "")
                ' Read without IfDBNull, unlike the other columns. The local column is created
                ' with DEFAULT 0 and every local writer here sends a value.
                bTransfer = reader.Item("bTransfer")
            End If
            reader.Close()
            reader.Dispose()
            .Dispose()
            ' Set after the reader and command are closed, inside the same With block. It is
            ' reached on every path once the connection check has passed.
            Select_Local = True
        End With
    End Function
    ''' <summary>
    ''' Loads the server row whose number matches Promo_RECno into the fields. It opens the server
    ''' connection if needed and closes it again only if this call opened it. If the connection
    ''' cannot be opened, it shows a message box and returns False with no field changed.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim bStatus As Boolean
        Dim command00 As SqlCommand = New SqlCommand
        Dim reader As SqlDataReader
        Select_Online = False
        ' bStatus records whether the connection was already open on entry. False means this call
        ' opened it and must close it before returning.
        If dbConn.State <> ConnectionState.Open Then
            bStatus = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bStatus = True
        End If

        With command00
            .Connection = dbConn
            ' The column list is explicit and leaves out bTransfer, which exists only locally.
            ' bTransfer therefore keeps its current value after this read.
            .CommandText = "SELECT Promo_RECno, " & _
                    "Promo_RECid_DBCno,Promo_RECid_RECno," & _
                    "Promo_SpecRECNo,Promo_iptal," & _
                    "Promo_fileid,Promo_hidden,Promo_kilitli, " & _
                    "Promo_degisti,Promo_CheckSum,Promo_create_user," & _
                    "Promo_create_date,Promo_lastup_user,Promo_lastup_date," & _
                    "Promo_special1, " & _
                    "Promo_special2,Promo_special3,Promo_kodu," & _
                    "Promo_ismi,Promo_stok_kod_yapisi,Promo_stok_sorgu_cumlesi," & _
                    "Promo_musteri_kod_yapisi, " & _
                    "Promo_musteri_sorgu_cumlesi,Promo_stok_promosyon_tipi,Promo_belge_Promosyon_tipi," & _
                    "Promo_D1,Promo_D2,Promo_D3,Promo_D4, " & _
                    "Promo_hediye_tipi,Promo_hediye_kodu,Promo_hediye_D1,Promo_hediye_D2,Promo_uygulama_tipi," & _
                    "Promo_baslangic_gunu,Promo_bitis_gunu, " & _
                    "Promo_uygulama_gunleri1,Promo_uygulama_gunleri2,Promo_uygulama_gunleri3," & _
                    "Promo_uygulama_gunleri4,Promo_uygulama_gunleri5,Promo_uygulama_gunleri6,Promo_uygulama_gunleri7, " & _
                    "Promo_gun_ici_baslangic_saati,Promo_gun_ici_bitis_saati,Promo_zaman_promosyon_tipi,Promo_kasaya_gidecek_mesaj " & _
                    "FROM PROMOSYON_TANIMLARI WHERE Promo_RECno = " & Promo_RECno
            reader = .ExecuteReader()
            ' As in Select_Local, the fields keep their earlier values when no server row matches,
            ' and the method still returns True.
            If reader.Read Then
                Promo_RECno = IfDBNull(reader.Item("Promo_RECno"), 0)
                Promo_RECid_DBCno = IfDBNull(reader.Item("Promo_RECid_DBCno"), 0)
                Promo_RECid_RECno = IfDBNull(reader.Item("Promo_RECid_RECno"), 0)
                Promo_SpecRECNo = IfDBNull(reader.Item("Promo_SpecRECNo"), 0)
                Promo_iptal = IfDBNull(reader.Item("Promo_iptal"), 0)
                Promo_fileid = IfDBNull(reader.Item("Promo_fileid"), 0)
                Promo_hidden = IfDBNull(reader.Item("Promo_hidden"), 0)
                Promo_kilitli = IfDBNull(reader.Item("Promo_kilitli"), 0)
                Promo_degisti = IfDBNull(reader.Item("Promo_degisti"), 0)
                Promo_CheckSum = IfDBNull(reader.Item("Promo_CheckSum"), 0)
                Promo_create_user = IfDBNull(reader.Item("Promo_create_user"), 0)
                Promo_create_date = IfDBNull(reader.Item("Promo_create_date"), DateSerial(1900, 1, 1))
                Promo_lastup_user = IfDBNull(reader.Item("Promo_lastup_user"), 0)
                Promo_lastup_date = IfDBNull(reader.Item("Promo_lastup_date"), DateSerial(1900, 1, 1))
                Promo_special1 = IfDBNull(reader.Item("Promo_special1"), "")
                Promo_special2 = IfDBNull(reader.Item("Promo_special2"), "")
                Promo_special3 = IfDBNull(reader.Item("Promo_special3"), "")
                Promo_kodu = IfDBNull(reader.Item("Promo_kodu"), "")
                Promo_ismi = IfDBNull(reader.Item("Promo_ismi"), "")
                Promo_stok_kod_yapisi = IfDBNull(reader.Item("Promo_stok_kod_yapisi"), "")
                Promo_stok_sorgu_cumlesi = IfDBNull(reader.Item("Promo_stok_sorgu_cumlesi"), "")
                Promo_musteri_kod_yapisi = IfDBNull(reader.Item("Promo_musteri_kod_yapisi"), "")
                Promo_musteri_sorgu_cumlesi = IfDBNull(reader.Item("Promo_musteri_sorgu_cumlesi"), "")
                Promo_stok_promosyon_tipi = IfDBNull(reader.Item("Promo_stok_promosyon_tipi"), 0)
                Promo_belge_Promosyon_tipi = IfDBNull(reader.Item("Promo_belge_Promosyon_tipi"), 0)
                Promo_D1 = IfDBNull(reader.Item("Promo_D1"), 0)
                Promo_D2 = IfDBNull(reader.Item("Promo_D2"), 0)
                Promo_D3 = IfDBNull(reader.Item("Promo_D3"), 0)
                Promo_D4 = IfDBNull(reader.Item("Promo_D4"), 0)
                Promo_hediye_tipi = IfDBNull(reader.Item("Promo_hediye_tipi"), 0)
                Promo_hediye_kodu = IfDBNull(reader.Item("Promo_hediye_kodu"), "")
                Promo_hediye_D1 = IfDBNull(reader.Item("Promo_hediye_D1"), 0)
                Promo_hediye_D2 = IfDBNull(reader.Item("Promo_hediye_D2"), 0)
                Promo_uygulama_tipi = IfDBNull(reader.Item("Promo_uygulama_tipi"), 0)
                Promo_baslangic_gunu = IfDBNull(reader.Item("Promo_baslangic_gunu"), DateSerial(1900, 1, 1))
                Promo_bitis_gunu = IfDBNull(reader.Item("Promo_bitis_gunu"), DateSerial(1900, 1, 1))
                Promo_uygulama_gunleri1 = IfDBNull(reader.Item("Promo_uygulama_gunleri1"), 0)
                Promo_uygulama_gunleri2 = IfDBNull(reader.Item("Promo_uygulama_gunleri2"), 0)
                Promo_uygulama_gunleri3 = IfDBNull(reader.Item("Promo_uygulama_gunleri3"), 0)
                Promo_uygulama_gunleri4 = IfDBNull(reader.Item("Promo_uygulama_gunleri4"), 0)
                Promo_uygulama_gunleri5 = IfDBNull(reader.Item("Promo_uygulama_gunleri5"), 0)
                Promo_uygulama_gunleri6 = IfDBNull(reader.Item("Promo_uygulama_gunleri6"), 0)
                Promo_uygulama_gunleri7 = IfDBNull(reader.Item("Promo_uygulama_gunleri7"), 0)
                Promo_gun_ici_baslangic_saati = IfDBNull(reader.Item("Promo_gun_ici_baslangic_saati"), DateSerial(1900, 1, 1))
                Promo_gun_ici_bitis_saati = IfDBNull(reader.Item("Promo_gun_ici_bitis_saati"), DateSerial(1900, 1, 1))
                Promo_zaman_promosyon_tipi = IfDBNull(reader.Item("Promo_zaman_promosyon_tipi"), 0)
                Promo_kasaya_gidecek_mesaj = IfDBNull(reader.Item("Promo_kasaya_gidecek_mesaj"), "")
            End If
            reader.Close()
            Select_Online = True
            ' The connection is closed only when it was opened above, so a caller that opened the
            ' server connection itself still has it open afterwards.
            If bStatus = False Then
                StopDBConn()
            End If
        End With

    End Function
    ''' <summary>
    ''' Sends the current fields to the server. When Promo_RECno is 0 it inserts a new server row
    ''' and then stores the server-assigned number back into Promo_RECno. Otherwise it updates the
    ''' server row with that number. It needs an open local connection and an open, or openable,
    ''' server connection, and returns True only when the statements finish without error.
    ''' </summary>
    Function UploadToServer() As Boolean
        Dim bStatus As Boolean
        Dim bUpdate As Boolean
        Dim cmd As SqlCommand = New SqlCommand
        Dim reader As SqlDataReader
        ' Any runtime error from here on jumps to ErrorHandler. The handler reports the error and
        ' returns False instead of letting the exception reach the caller.
        On Error GoTo ErrorHandler
        UploadToServer = False
        ' The local connection is checked even though this method only runs server statements. A
        ' closed local connection stops the upload with a message box before the server is
        ' touched.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bStatus = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bStatus = True
        End If
        cmd.Connection = dbConn
        ' bUpdate set to True selects the INSERT branch, used for an unnumbered record. It becomes
        ' False, selecting the UPDATE branch, whenever Promo_RECno already has a value.
        bUpdate = True
        If Promo_RECno = 0 Then
            bUpdate = True
        Else
            bUpdate = False
        End If
        If bUpdate Then
            With cmd
                ' Promo_RECno is not in the column list, so the server supplies its value. Both
                ' user columns get glb_User_no, and both date columns get the server's GETDATE(),
                ' so the local create and lastup fields are not sent.
                .CommandText = "INSERT INTO PROMOSYON_TANIMLARI " & _
                                "(Promo_RECid_DBCno,Promo_RECid_RECno," & _
                                "Promo_SpecRECNo,Promo_iptal," & _
                                "Promo_fileid,Promo_hidden,Promo_kilitli, " & _
                                "Promo_degisti,Promo_CheckSum,Promo_create_user," & _
                                "Promo_create_date,Promo_lastup_user,Promo_lastup_date," & _
                                "Promo_special1, " & _
                                "Promo_special2,Promo_special3,Promo_kodu," & _
                                "Promo_ismi,Promo_stok_kod_yapisi,Promo_stok_sorgu_cumlesi," & _
                                "Promo_musteri_kod_yapisi, " & _
                                "Promo_musteri_sorgu_cumlesi,Promo_stok_promosyon_tipi,Promo_belge_Promosyon_tipi," & _
                                "Promo_D1,Promo_D2,Promo_D3,Promo_D4, " & _
                                "Promo_hediye_tipi,Promo_hediye_kodu,Promo_hediye_D1,Promo_hediye_D2,Promo_uygulama_tipi," & _
                                "Promo_baslangic_gunu,Promo_bitis_gunu, " & _
                                "Promo_uygulama_gunleri1,Promo_uygulama_gunleri2,Promo_uygulama_gunleri3," & _
                                "Promo_uygulama_gunleri4,Promo_uygulama_gunleri5,Promo_uygulama_gunleri6,Promo_uygulama_gunleri7, " & _
                                "Promo_gun_ici_baslangic_saati,Promo_gun_ici_bitis_saati,Promo_zaman_promosyon_tipi,Promo_kasaya_gidecek_mesaj" & _
                                ") VALUES (" & _
                                Promo_RECid_DBCno & "," & _
                                Promo_RECid_RECno & "," & _
                                Promo_SpecRECNo & "," & _
                                Promo_iptal & "," & _
                                Promo_fileid & "," & _
                                Promo_hidden & "," & _
                                Promo_kilitli & "," & _
                                Promo_degisti & "," & _
                                Promo_CheckSum & "," & _
                                glb_User_no & ", GETDATE()," & _
                                glb_User_no & ",GETDATE(),'" & _
                                Replace(Trim(Promo_special1), "'", " ") & "','" & _
                                Replace(Trim(Promo_special2), "'", " ") & "','" & _
                                Replace(Trim(Promo_special3), "'", " ") & "','" & _
                                Replace(Trim(Promo_kodu), "'", " ") & "','" & _
                                Replace(Trim(Promo_ismi), "'", " ") & "','" & _
                                Replace(Trim(Promo_stok_kod_yapisi), "'", " ") & "','" & _
                                Replace(Trim(Promo_stok_sorgu_cumlesi), "'", " ") & "', '" & _
                                Replace(Trim(Promo_musteri_kod_yapisi), "'", " ") & "','" & _
                                Replace(Trim(Promo_musteri_sorgu_cumlesi), "'", " ") & "'," & _
                                Promo_stok_promosyon_tipi & "," & _
                                Promo_belge_Promosyon_tipi & "," & _
                                CommaToPoint(Promo_D1) & "," & _
                                CommaToPoint(Promo_D2) & "," & _
                                CommaToPoint(Promo_D3) & "," & _
                                CommaToPoint(Promo_D4) & "," & _
                                Promo_hediye_tipi & ",'" & _
                                Replace(Trim(Promo_hediye_kodu), "'", " ") & "', " & _
                                CommaToPoint(Promo_hediye_D1) & "," & _
                                CommaToPoint(Promo_hediye_D2) & "," & _
                                Promo_uygulama_tipi & "," & _
                                SQLDateTime(Promo_baslangic_gunu) & "," & _
                                SQLDateTime(Promo_bitis_gunu) & "," & _
                                Promo_uygulama_gunleri1 & "," & _
                                Promo_uygulama_gunleri2 & "," & _
                                Promo_uygulama_gunleri3 & "," & _
                                Promo_uygulama_gunleri4 & "," & _
                                Promo_uygulama_gunleri5 & ", " & _
                                Promo_uygulama_gunleri6 & "," & _
                                Promo_uygulama_gunleri7 & "," & _
                                SQLDateTime(Promo_gun_ici_baslangic_saati) & "," & _
                                SQLDateTime(Promo_gun_ici_bitis_saati) & "," & _
                                Promo_zaman_promosyon_tipi & ",'" & _
                                Replace(Trim(Promo_kasaya_gidecek_mesaj), "'", " ") & "' )"
                .ExecuteNonQuery()
                .Dispose()
            End With

            With cmd
                ' @@IDENTITY is the last identity value produced on this server connection. The
                ' WHERE clause therefore finds the row just inserted and copies its new number
                ' into Promo_RECid_RECno.
                .CommandText = "UPDATE PROMOSYON_TANIMLARI SET Promo_RECid_RECno=Promo_RECno WHERE Promo_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' The same identity value is read back into Promo_RECno, so after an insert the
                ' fields refer to the new server row. A later UploadToServer call on the same
                ' instance will then take the UPDATE branch.
                .CommandText = "select @@IDENTITY as RECid"
                reader = .ExecuteReader()
                If reader.Read Then
                    Promo_RECno = reader.Item("RECid")
                End If
                reader.Close()
            End With
        Else
            ' The update leaves Promo_create_user and Promo_create_date as they are on the server.
            ' It sets Promo_lastup_user to glb_User_no and Promo_lastup_date to GETDATE(), which
            ' moves the row forward for incremental downloads filtered on Promo_lastup_date.
            With cmd
                .CommandText = "UPDATE PROMOSYON_TANIMLARI SET Promo_RECid_DBCno = " & Promo_RECid_DBCno & "," & _
                                "Promo_RECid_RECno = " & Promo_RECid_RECno & "," & _
                                "Promo_SpecRECNo = " & Promo_SpecRECNo & "," & _
                                "Promo_iptal = " & Promo_iptal & "," & _
                                "Promo_fileid = " & Promo_fileid & "," & _
                                "Promo_hidden = " & Promo_hidden & "," & _
                                "Promo_kilitli = " & Promo_kilitli & "," & _
                                "Promo_degisti = " & Promo_degisti & "," & _
                                "Promo_CheckSum = " & Promo_CheckSum & "," & _
                                "Promo_lastup_user = " & glb_User_no & "," & _
                                "Promo_lastup_date = GETDATE(),Promo_special1 = '" & Replace(Trim(Promo_special1), "'", " ") & "'," & _
                                "Promo_special2 = '" & Replace(Trim(Promo_special2), "'", " ") & "'," & _
                                "Promo_special3 = '" & Replace(Trim(Promo_special3), "'", " ") & "'," & _
                                "Promo_kodu = '" & Replace(Trim(Promo_kodu), "'", " ") & "'," & _
                                "Promo_ismi = '" & Replace(Trim(Promo_ismi), "'", " ") & "'," & _
                                "Promo_stok_kod_yapisi = '" & Replace(Trim(Promo_stok_kod_yapisi), "'", " ") & "'," & _
                                "Promo_stok_sorgu_cumlesi = '" & Replace(Trim(Promo_stok_sorgu_cumlesi), "'", " ") & "'," & _
                                "Promo_musteri_kod_yapisi = '" & Replace(Trim(Promo_musteri_kod_yapisi), "'", " ") & "'," & _
                                "Promo_musteri_sorgu_cumlesi = '" & Replace(Trim(Promo_musteri_sorgu_cumlesi), "'", " ") & "'," & _
                                "Promo_stok_promosyon_tipi = " & Promo_stok_promosyon_tipi & "," & _
                                "Promo_belge_Promosyon_tipi = " & Promo_belge_Promosyon_tipi & "," & _
                                "Promo_D1 = " & CommaToPoint(Promo_D1) & "," & _
                                "Promo_D2 = " & CommaToPoint(Promo_D2) & "," & _
                                "Promo_D3 = " & CommaToPoint(Promo_D3) & "," & _
                                "Promo_D4 = " & CommaToPoint(Promo_D4) & "," & _
                                "Promo_hediye_tipi = " & Promo_hediye_tipi & "," & _
                                "Promo_hediye_kodu = '" & Replace(Trim(Promo_hediye_kodu), "'", " ") & "'," & _
                                "Promo_hediye_D1 = " & CommaToPoint(Promo_hediye_D1) & "," & _
                                "Promo_hediye_D2 = " & CommaToPoint(Promo_hediye_D2) & "," & _
                                "Promo_uygulama_tipi = " & Promo_uygulama_tipi & "," & _
                                "Promo_baslangic_gunu = " & SQLDateTime(Promo_baslangic_gunu) & "," & _
                                "Promo_bitis_gunu = " & SQLDateTime(Promo_bitis_gunu) & "," & _
                                "Promo_uygulama_gunleri1 = " & Promo_uygulama_gunleri1 & "," & _
                                "Promo_uygulama_gunleri2 = " & Promo_uygulama_gunleri2 & "," & _
                                "Promo_uygulama_gunleri3 = " & Promo_uygulama_gunleri3 & "," & _
                                "Promo_uygulama_gunleri4 = " & Promo_uygulama_gunleri4 & "," & _
                                "Promo_uygulama_gunleri5 = " & Promo_uygulama_gunleri5 & "," & _
                                "Promo_uygulama_gunleri6 = " & Promo_uygulama_gunleri6 & "," & _
                                "Promo_uygulama_gunleri7 = " & Promo_uygulama_gunleri7 & "," & _
                                "Promo_gun_ici_baslangic_saati = " & SQLDateTime(Promo_gun_ici_baslangic_saati) & "," & _
                                "Promo_gun_ici_bitis_saati = " & SQLDateTime(Promo_gun_ici_bitis_saati) & "," & _
                                "Promo_zaman_promosyon_tipi = " & Promo_zaman_promosyon_tipi & "," & _
                                "Promo_kasaya_gidecek_mesaj = '" & Replace(Trim(Promo_kasaya_gidecek_mesaj), "'", " ") & "' WHERE Promo_RECno = " & Promo_RECno
                ' An UPDATE that matches no server row still succeeds. The method then returns
                ' True without having created anything.
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

        If bStatus = False Then
            StopDBConn()
        End If
        ' Returning here keeps the success path from falling through into ErrorHandler below. The
        ' connection is closed just above when this call opened it.
        Return (True)
' Reached only through On Error. The reader is closed if a read was in progress, and the server
' connection is closed if this call opened it, before the error number and description are shown.
ErrorHandler:
        UploadToServer = False
        ' reader is assigned only in the insert branch, so on an update error it is still Nothing
        ' and this check skips it.
        If Not reader Is Nothing AndAlso Not reader.IsClosed Then reader.Close()
        If bStatus = False Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. With bOnlyModified False, it clears the local table
    ''' and reinserts every server row that matches sFilter. With True, it narrows sFilter to rows
    ''' whose Promo_lastup_date is at or after the newest local date, then inserts or updates each
    ''' row by Promo_RECno. Progress goes into glb_ProsesMaxRecord and glb_ProsesActiveRecord, and
    ''' glb_ProsesCanceled can stop the loop early.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bSource As Boolean
        Dim bExist As Boolean
        Dim cmd As SqlCommand = New SqlCommand
        Dim cmdCE As SqlCeCommand = New SqlCeCommand
        Dim cmdCEI As SqlCeCommand = New SqlCeCommand
        Dim reader As SqlDataReader
        Dim readerCE As SqlCeDataReader
        Download_All_FromServer = False
        ' bSource plays the same role as bStatus in the other methods: False means this call
        ' opened the server connection and closes it at the end.
        If dbConn.State <> ConnectionState.Open Then
            bSource = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bSource = True
        End If
        ' The full mode deletes all local rows before the download starts, whatever sFilter holds.
        ' If the server read then fails or is cancelled, the local table is left with fewer rows
        ' than before.
        If bOnlyModified = False Then
            With cmdCE
                .Connection = dbConnCE
                .CommandText = "DELETE FROM PROMOSYON_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With cmdCEI
                .Connection = dbConnCE
                ' The local maximum is taken with the current sFilter applied. The result then
                ' becomes the lower bound for the server query.
                .CommandText = "SELECT MAX(Promo_lastup_date) as MAX_EditDate FROM PROMOSYON_TANIMLARI WHERE 1=1 " & sFilter
                readerCE = .ExecuteReader
                If readerCE.Read Then
                    If Not IsDBNull(readerCE.Item("MAX_EditDate")) Then
                        ' Example: if the newest local Promo_lastup_date is 10:15:00 on some day,
                        ' only server rows with that stamp or later are fetched. Rows stamped
                        ' exactly 10:15:00 come again and go through the update path. On an empty
                        ' local table MAX is DBNull and sFilter is left as it was.
                        sFilter += " AND Promo_lastup_date>=" & SQLDateTime(readerCE.Item("MAX_EditDate")) & " "
                    End If
                End If
                readerCE.Close()
                readerCE.Dispose()
                .Dispose()
            End With
        End If

        With cmd
            .Connection = dbConn
            ' Counts the rows the main query will return, so progress can be shown against
            ' glb_ProsesMaxRecord. Both counters are reset here before any row is read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM PROMOSYON_TANIMLARI WHERE 1=1 " & sFilter
            reader = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If reader.Read Then
                glb_ProsesMaxRecord = IfDBNull(reader.Item("ToplamKayit"), 0)
            End If
            reader.Close()

            ' The same explicit column list as Select_Online, without bTransfer. Rows loaded here
            ' are stored locally with whatever bTransfer value the instance already holds.
            .CommandText = "SELECT Promo_RECno, " & _
                        "Promo_RECid_DBCno,Promo_RECid_RECno," & _
                        "Promo_SpecRECNo,Promo_iptal," & _
                        "Promo_fileid,Promo_hidden,Promo_kilitli, " & _
                        "Promo_degisti,Promo_CheckSum,Promo_create_user," & _
                        "Promo_create_date,Promo_lastup_user,Promo_lastup_date," & _
                        "Promo_special1, " & _
                        "Promo_special2,Promo_special3,Promo_kodu," & _
                        "Promo_ismi,Promo_stok_kod_yapisi,Promo_stok_sorgu_cumlesi," & _
                        "Promo_musteri_kod_yapisi, " & _
                        "Promo_musteri_sorgu_cumlesi,Promo_stok_promosyon_tipi,Promo_belge_Promosyon_tipi," & _
                        "Promo_D1,Promo_D2,Promo_D3,Promo_D4, " & _
                        "Promo_hediye_tipi,Promo_hediye_kodu,Promo_hediye_D1,Promo_hediye_D2,Promo_uygulama_tipi," & _
                        "Promo_baslangic_gunu,Promo_bitis_gunu, " & _
                        "Promo_uygulama_gunleri1,Promo_uygulama_gunleri2,Promo_uygulama_gunleri3," & _
                        "Promo_uygulama_gunleri4,Promo_uygulama_gunleri5,Promo_uygulama_gunleri6,Promo_uygulama_gunleri7, " & _
                        "Promo_gun_ici_baslangic_saati,Promo_gun_ici_bitis_saati,Promo_zaman_promosyon_tipi,Promo_kasaya_gidecek_mesaj " & _
                        "FROM PROMOSYON_TANIMLARI  WHERE 1=1 "
            .CommandText += sFilter
            ' Ordering by Promo_lastup_date and then Promo_RECno processes older changes first. If
            ' the loop stops early, the newest stored date is one the next incremental run can
            ' start from.
            .CommandText += "  ORDER BY Promo_lastup_date,Promo_RECno "
            reader = .ExecuteReader
            ' Each row overwrites the instance's fields, which then serve as the input to
            ' Insert_Local or Update_Local. When the loop ends, the fields hold the last row
            ' processed.
            Do While reader.Read
                glb_ProsesActiveRecord += 1
                Promo_RECno = IfDBNull(reader.Item("Promo_RECno"), 0)
                Promo_RECid_DBCno = IfDBNull(reader.Item("Promo_RECid_DBCno"), 0)
                Promo_RECid_RECno = IfDBNull(reader.Item("Promo_RECid_RECno"), 0)
                Promo_SpecRECNo = IfDBNull(reader.Item("Promo_SpecRECNo"), 0)
                Promo_iptal = IfDBNull(reader.Item("Promo_iptal"), 0)
                Promo_fileid = IfDBNull(reader.Item("Promo_fileid"), 0)
                Promo_hidden = IfDBNull(reader.Item("Promo_hidden"), 0)
                Promo_kilitli = IfDBNull(reader.Item("Promo_kilitli"), 0)
                Promo_degisti = IfDBNull(reader.Item("Promo_degisti"), 0)
                Promo_CheckSum = IfDBNull(reader.Item("Promo_CheckSum"), 0)
                Promo_create_user = IfDBNull(reader.Item("Promo_create_user"), 0)
                Promo_create_date = IfDBNull(reader.Item("Promo_create_date"), DateSerial(1900, 1, 1))
                Promo_lastup_user = IfDBNull(reader.Item("Promo_lastup_user"), 0)
                Promo_lastup_date = IfDBNull(reader.Item("Promo_lastup_date"), DateSerial(1900, 1, 1))
                Promo_special1 = IfDBNull(reader.Item("Promo_special1"), "")
                Promo_special2 = IfDBNull(reader.Item("Promo_special2"), "")
                Promo_special3 = IfDBNull(reader.Item("Promo_special3"), "")
                Promo_kodu = IfDBNull(reader.Item("Promo_kodu"), "")
                Promo_ismi = IfDBNull(reader.Item("Promo_ismi"), "")
                Promo_stok_kod_yapisi = IfDBNull(reader.Item("Promo_stok_kod_yapisi"), "")
                Promo_stok_sorgu_cumlesi = IfDBNull(reader.Item("Promo_stok_sorgu_cumlesi"), "")
                Promo_musteri_kod_yapisi = IfDBNull(reader.Item("Promo_musteri_kod_yapisi"), "")
                Promo_musteri_sorgu_cumlesi = IfDBNull(reader.Item("Promo_musteri_sorgu_cumlesi"), "")
                Promo_stok_promosyon_tipi = IfDBNull(reader.Item("Promo_stok_promosyon_tipi"), 0)
                Promo_belge_Promosyon_tipi = IfDBNull(reader.Item("Promo_belge_Promosyon_tipi"), 0)
                Promo_D1 = IfDBNull(reader.Item("Promo_D1"), 0)
                Promo_D2 = IfDBNull(reader.Item("Promo_D2"), 0)
                Promo_D3 = IfDBNull(reader.Item("Promo_D3"), 0)
                Promo_D4 = IfDBNull(reader.Item("Promo_D4"), 0)
                Promo_hediye_tipi = IfDBNull(reader.Item("Promo_hediye_tipi"), 0)
                Promo_hediye_kodu = IfDBNull(reader.Item("Promo_hediye_kodu"), "")
                Promo_hediye_D1 = IfDBNull(reader.Item("Promo_hediye_D1"), 0)
                Promo_hediye_D2 = IfDBNull(reader.Item("Promo_hediye_D2"), 0)
                Promo_uygulama_tipi = IfDBNull(reader.Item("Promo_uygulama_tipi"), 0)
                Promo_baslangic_gunu = IfDBNull(reader.Item("Promo_baslangic_gunu"), DateSerial(1900, 1, 1))
                Promo_bitis_gunu = IfDBNull(reader.Item("Promo_bitis_gunu"), DateSerial(1900, 1, 1))
                Promo_uygulama_gunleri1 = IfDBNull(reader.Item("Promo_uygulama_gunleri1"), 0)
                Promo_uygulama_gunleri2 = IfDBNull(reader.Item("Promo_uygulama_gunleri2"), 0)
                Promo_uygulama_gunleri3 = IfDBNull(reader.Item("Promo_uygulama_gunleri3"), 0)
                Promo_uygulama_gunleri4 = IfDBNull(reader.Item("Promo_uygulama_gunleri4"), 0)
                Promo_uygulama_gunleri5 = IfDBNull(reader.Item("Promo_uygulama_gunleri5"), 0)
                Promo_uygulama_gunleri6 = IfDBNull(reader.Item("Promo_uygulama_gunleri6"), 0)
                Promo_uygulama_gunleri7 = IfDBNull(reader.Item("Promo_uygulama_gunleri7"), 0)
                Promo_gun_ici_baslangic_saati = IfDBNull(reader.Item("Promo_gun_ici_baslangic_saati"), DateSerial(1900, 1, 1))
                Promo_gun_ici_bitis_saati = IfDBNull(reader.Item("Promo_gun_ici_bitis_saati"), DateSerial(1900, 1, 1))
                Promo_zaman_promosyon_tipi = IfDBNull(reader.Item("Promo_zaman_promosyon_tipi"), 0)
                Promo_kasaya_gidecek_mesaj = IfDBNull(reader.Item("Promo_kasaya_gidecek_mesaj"), "")

                ' An empty sFilter, as in the full mode after the local table was cleared, means
                ' every row is inserted without a check. This also applies in incremental mode on
                ' an empty local table, because the date clause was not added.
                If sFilter = "" Then
                    Me.Insert_Local()
                Else
                    ' bExist starts True, meaning "insert". It is turned False when a local row
                    ' with the same Promo_RECno is found, and that row is then updated instead.
                    bExist = True
                    cmdCE = New SqlCeCommand
                    cmdCE.Connection = dbConnCE
                    cmdCE.CommandText = "SELECT Promo_RECno FROM PROMOSYON_TANIMLARI WHERE Promo_RECno=" & Promo_RECno
                    readerCE = cmdCE.ExecuteReader()
                    If readerCE.Read Then
                        bExist = False
                    End If
                    readerCE.Close()
                    readerCE.Dispose()
                    cmdCE.Dispose()

                    If bExist Then
                        Me.Insert_Local()
                    Else
                        Me.Update_Local()
                    End If
                End If

                ' DoEvents lets the user interface handle input between rows, so a cancel action
                ' can set glb_ProsesCanceled. The flag is checked after the current row has been
                ' stored.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do

            Loop
            reader.Close()

            ' Set to True even when the loop ended through cancellation, so callers must check
            ' glb_ProsesCanceled to tell a full copy from a partial one.
            Download_All_FromServer = True
            If bSource = False Then
                StopDBConn()
            End If
        End With
    End Function
    ''' <summary>
    ''' Removes the local table when it exists. It does nothing when the local connection is closed
    ''' or the table is missing.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim bExist As Boolean
        Dim cmd As SqlCeCommand = New SqlCeCommand
        Dim reader As SqlCeDataReader
        bExist = False
        With cmd
            .Connection = dbConnCE
            ' Checking INFORMATION_SCHEMA first keeps DROP TABLE from running against a missing
            ' table, which would raise an error.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PROMOSYON_TANIMLARI'"
            reader = .ExecuteReader
            If reader.Read Then
                bExist = True
            End If
            reader.Close()
            reader.Dispose()
            .Dispose()
        End With
        If bExist = True Then
            ' A fresh command is created here because the previous one was disposed inside the
            ' With block above.
            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE PROMOSYON_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets every field to its empty value: 0 for numbers, "" for text, and DateSerial(1900, 1, 1)
    ''' for dates. It then makes sure the local table exists. A new instance therefore has
    ''' Promo_RECno 0, so Insert_Local and UploadToServer treat it as a new record until a number is
    ''' set or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Promo_RECno = 0
        Promo_RECid_DBCno = 0
        Promo_RECid_RECno = 0
        Promo_SpecRECNo = 0
        Promo_iptal = 0
        Promo_fileid = 0
        Promo_hidden = 0
        Promo_kilitli = 0
        Promo_degisti = 0
        Promo_CheckSum = 0
        Promo_create_user = 0
        Promo_create_date = DateSerial(1900, 1, 1)
        Promo_lastup_user = 0
        Promo_lastup_date = DateSerial(1900, 1, 1)
        Promo_special1 = ""
        Promo_special2 = ""
        Promo_special3 = ""
        Promo_kodu = ""
        Promo_ismi = ""
        Promo_stok_kod_yapisi = ""
        Promo_stok_sorgu_cumlesi = ""
        Promo_musteri_kod_yapisi = ""
        Promo_musteri_sorgu_cumlesi = ""
        Promo_stok_promosyon_tipi = 0
        Promo_belge_Promosyon_tipi = 0
        Promo_D1 = 0
        Promo_D2 = 0
        Promo_D3 = 0
        Promo_D4 = 0
        Promo_hediye_tipi = 0
        Promo_hediye_kodu = ""
        Promo_hediye_D1 = 0
        Promo_hediye_D2 = 0
        Promo_uygulama_tipi = 0
        Promo_baslangic_gunu = DateSerial(1900, 1, 1)
        Promo_bitis_gunu = DateSerial(1900, 1, 1)
        Promo_uygulama_gunleri1 = 0
        Promo_uygulama_gunleri2 = 0
        Promo_uygulama_gunleri3 = 0
        Promo_uygulama_gunleri4 = 0
        Promo_uygulama_gunleri5 = 0
        Promo_uygulama_gunleri6 = 0
        Promo_uygulama_gunleri7 = 0
        Promo_gun_ici_baslangic_saati = DateSerial(1900, 1, 1)
        Promo_gun_ici_bitis_saati = DateSerial(1900, 1, 1)
        Promo_zaman_promosyon_tipi = 0
        Promo_kasaya_gidecek_mesaj = ""
        sFilter = ""
        ' The field defaults above are applied first, so they hold even when the local connection
        ' is closed. In that case the table check and creation are skipped.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim bExist As Boolean
        Dim cmd As SqlCeCommand = New SqlCeCommand
        Dim reader As SqlCeDataReader
        bExist = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PROMOSYON_TANIMLARI'"
            reader = .ExecuteReader
            If reader.Read Then
                bExist = True
            End If
            reader.Close()
            reader.Dispose()
            .Dispose()
        End With
        ' CreateTable_Local runs only when the lookup found no table of this name. This keeps the
        ' constructor from failing when the table already exists.
        If bExist = False Then
            CreateTable_Local()
        End If
    End Sub
End Class
