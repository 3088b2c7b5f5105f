' Resolves unit multipliers and kirilim labels for stock records, and creates tables in the local
' SQL Server CE database. The two in-memory lookups pick a field from an object the caller has
' already loaded. GetBedenKirilim and GetRenkKirilim read the same kind of column straight from
' STOK_BEDEN_TANIMLARI or STOK_RENK_TANIMLARI. They use either the remote SqlClient connection
' dbConn or the local dbConnCE, depending on glb_OnlineStokKartlari. The Create_ routines check
' INFORMATION_SCHEMA.TABLES, optionally drop the table, then create it; two of them then call a
' CreateIndex_ helper. Errors are caught with On Error GoTo and shown in a MsgBox rather than
' raised to the caller.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing

Imports Microsoft.WindowsCE.Forms

Partial Module modDatabase
    ''' <summary>
    ''' Returns the multiplier whose unit name equals sBirim, testing units 1 to 4 in order so the
    ''' first match wins; if birim2 and birim3 had the same name, birim2's multiplier is returned. A
    ''' name that matches none of the four falls back to unit 1's multiplier, so the result is never
    ''' left at zero by a miss.
    ''' </summary>
    Function BirimKatsayiFrom_clsSTOKLAR(ByVal cSTOKLAR As clsSTOKLAR, ByVal sBirim As String) As Double
        With cSTOKLAR
            Select Case sBirim
                Case .sto_birim1_ad
                    BirimKatsayiFrom_clsSTOKLAR = .sto_birim1_katsayi
                Case .sto_birim2_ad
                    BirimKatsayiFrom_clsSTOKLAR = .sto_birim2_katsayi
                Case .sto_birim3_ad
                    BirimKatsayiFrom_clsSTOKLAR = .sto_birim3_katsayi
                Case .sto_birim4_ad
                    BirimKatsayiFrom_clsSTOKLAR = .sto_birim4_katsayi
                Case Else
                    BirimKatsayiFrom_clsSTOKLAR = .sto_birim1_katsayi
            End Select
        End With
    End Function

    ''' <summary>
    ''' Maps a 1-based index onto bdn_kirilim_1 to bdn_kirilim_40 of an already loaded definition
    ''' object, with no database access. For example, nBeden = 7 returns .bdn_kirilim_7.
    ''' </summary>
    Function GetBedenIsimFromClass(ByVal cSTOK_BEDEN_TANIMLARI As clsSTOK_BEDEN_TANIMLARI, ByVal nBeden As Long) As String
        With cSTOK_BEDEN_TANIMLARI
            ' Values outside 1 to 40 skip the Select entirely, so the function returns its
            ' default, Nothing, rather than an empty string; GetBedenKirilim applies the same
            ' bounds.
            If nBeden >= 1 And nBeden <= 40 Then
                Select Case nBeden
                    Case 1
                        GetBedenIsimFromClass = .bdn_kirilim_1
                    Case 2
                        GetBedenIsimFromClass = .bdn_kirilim_2
                    Case 3
                        GetBedenIsimFromClass = .bdn_kirilim_3
                    Case 4
                        GetBedenIsimFromClass = .bdn_kirilim_4
                    Case 5
                        GetBedenIsimFromClass = .bdn_kirilim_5
                    Case 6
                        GetBedenIsimFromClass = .bdn_kirilim_6
                    Case 7
                        GetBedenIsimFromClass = .bdn_kirilim_7
                    Case 8
                        GetBedenIsimFromClass = .bdn_kirilim_8
                    Case 9
                        GetBedenIsimFromClass = .bdn_kirilim_9
                    Case 10
                        GetBedenIsimFromClass = .bdn_kirilim_10
                    Case 11
                        GetBedenIsimFromClass = .bdn_kirilim_11
                    Case 12
                        GetBedenIsimFromClass = .bdn_kirilim_12
                    Case 13
                        GetBedenIsimFromClass = .bdn_kirilim_13
                    Case 14
                        GetBedenIsimFromClass = .bdn_kirilim_14
                    Case 15
                        GetBedenIsimFromClass = .bdn_kirilim_15
                    Case 16
                        GetBedenIsimFromClass = .bdn_kirilim_16
                    Case 17
                        GetBedenIsimFromClass = .bdn_kirilim_17
                    Case 18
                        GetBedenIsimFromClass = .bdn_kirilim_18
                    Case 19
                        GetBedenIsimFromClass = .bdn_kirilim_19
                    Case 20
                        GetBedenIsimFromClass = .bdn_kirilim_20
                    Case 21
                        GetBedenIsimFromClass = .bdn_kirilim_21
                    Case 22
                        GetBedenIsimFromClass = .bdn_kirilim_22
                    Case 23
                        GetBedenIsimFromClass = .bdn_kirilim_23
                    Case 24
                        GetBedenIsimFromClass = .bdn_kirilim_24
                    Case 25
                        GetBedenIsimFromClass = .bdn_kirilim_25
                    Case 26
                        GetBedenIsimFromClass = .bdn_kirilim_26
                    Case 27
                        GetBedenIsimFromClass = .bdn_kirilim_27
                    Case 28
                        GetBedenIsimFromClass = .bdn_kirilim_28
                    Case 29
                        GetBedenIsimFromClass = .bdn_kirilim_29
                    Case 30
                        GetBedenIsimFromClass = .bdn_kirilim_30
                    Case 31
                        GetBedenIsimFromClass = .bdn_kirilim_31
                    Case 32
                        GetBedenIsimFromClass = .bdn_kirilim_32
                    Case 33
                        GetBedenIsimFromClass = .bdn_kirilim_33
                    Case 34
                        GetBedenIsimFromClass = .bdn_kirilim_34
                    Case 35
                        GetBedenIsimFromClass = .bdn_kirilim_35
                    Case 36
                        GetBedenIsimFromClass = .bdn_kirilim_36
                    Case 37
                        GetBedenIsimFromClass = .bdn_kirilim_37
                    Case 38
                        GetBedenIsimFromClass = .bdn_kirilim_38
                    Case 39
                        GetBedenIsimFromClass = .bdn_kirilim_39
                    Case 40
                        GetBedenIsimFromClass = .bdn_kirilim_40
                End Select
            End If
        End With
    End Function


    ''' <summary>
    ''' Same lookup as GetBedenIsimFromClass, but for the renk object: it covers rnk_kirilim_1 to
    ''' rnk_kirilim_60. Any index outside 1 to 60 returns Nothing. For example, nRenk = 45 returns
    ''' .rnk_kirilim_45.
    ''' </summary>
    Function GetRenkIsimFromClass(ByVal cSTOK_RENK_TANIMLARI As clsSTOK_RENK_TANIMLARI, ByVal nRenk As Long) As String
        With cSTOK_RENK_TANIMLARI
            If nRenk >= 1 And nRenk <= 60 Then
                Select Case nRenk
                    Case 1
                        GetRenkIsimFromClass = .rnk_kirilim_1
                    Case 2
                        GetRenkIsimFromClass = .rnk_kirilim_2
                    Case 3
                        GetRenkIsimFromClass = .rnk_kirilim_3
                    Case 4
                        GetRenkIsimFromClass = .rnk_kirilim_4
                    Case 5
                        GetRenkIsimFromClass = .rnk_kirilim_5
                    Case 6
                        GetRenkIsimFromClass = .rnk_kirilim_6
                    Case 7
                        GetRenkIsimFromClass = .rnk_kirilim_7
                    Case 8
                        GetRenkIsimFromClass = .rnk_kirilim_8
                    Case 9
                        GetRenkIsimFromClass = .rnk_kirilim_9
                    Case 10
                        GetRenkIsimFromClass = .rnk_kirilim_10
                    Case 11
                        GetRenkIsimFromClass = .rnk_kirilim_11
                    Case 12
                        GetRenkIsimFromClass = .rnk_kirilim_12
                    Case 13
                        GetRenkIsimFromClass = .rnk_kirilim_13
                    Case 14
                        GetRenkIsimFromClass = .rnk_kirilim_14
                    Case 15
                        GetRenkIsimFromClass = .rnk_kirilim_15
                    Case 16
                        GetRenkIsimFromClass = .rnk_kirilim_16
                    Case 17
                        GetRenkIsimFromClass = .rnk_kirilim_17
                    Case 18
                        GetRenkIsimFromClass = .rnk_kirilim_18
                    Case 19
                        GetRenkIsimFromClass = .rnk_kirilim_19
                    Case 20
                        GetRenkIsimFromClass = .rnk_kirilim_20
                    Case 21
                        GetRenkIsimFromClass = .rnk_kirilim_21
                    Case 22
                        GetRenkIsimFromClass = .rnk_kirilim_22
                    Case 23
                        GetRenkIsimFromClass = .rnk_kirilim_23
                    Case 24
                        GetRenkIsimFromClass = .rnk_kirilim_24
                    Case 25
                        GetRenkIsimFromClass = .rnk_kirilim_25

                    Case 26
                        GetRenkIsimFromClass = .rnk_kirilim_26
                    Case 27
                        GetRenkIsimFromClass = .rnk_kirilim_27
                    Case 28
                        GetRenkIsimFromClass = .rnk_kirilim_28
                    Case 29
                        GetRenkIsimFromClass = .rnk_kirilim_29
                    Case 30
                        GetRenkIsimFromClass = .rnk_kirilim_30
                    Case 31
                        GetRenkIsimFromClass = .rnk_kirilim_31
                    Case 32
                        GetRenkIsimFromClass = .rnk_kirilim_32
                    Case 33
                        GetRenkIsimFromClass = .rnk_kirilim_33
                    Case 34
                        GetRenkIsimFromClass = .rnk_kirilim_34
                    Case 35
                        GetRenkIsimFromClass = .rnk_kirilim_35
                    Case 36
                        GetRenkIsimFromClass = .rnk_kirilim_36
                    Case 37
                        GetRenkIsimFromClass = .rnk_kirilim_37
                    Case 38
                        GetRenkIsimFromClass = .rnk_kirilim_38
                    Case 39
                        GetRenkIsimFromClass = .rnk_kirilim_39
                    Case 40
                        GetRenkIsimFromClass = .rnk_kirilim_40

                    Case 41
                        GetRenkIsimFromClass = .rnk_kirilim_41
                    Case 42
                        GetRenkIsimFromClass = .rnk_kirilim_42
                    Case 43
                        GetRenkIsimFromClass = .rnk_kirilim_43
                    Case 44
                        GetRenkIsimFromClass = .rnk_kirilim_44
                    Case 45
                        GetRenkIsimFromClass = .rnk_kirilim_45
                    Case 46
                        GetRenkIsimFromClass = .rnk_kirilim_46
                    Case 47
                        GetRenkIsimFromClass = .rnk_kirilim_47
                    Case 48
                        GetRenkIsimFromClass = .rnk_kirilim_48
                    Case 49
                        GetRenkIsimFromClass = .rnk_kirilim_49
                    Case 50
                        GetRenkIsimFromClass = .rnk_kirilim_50

                    Case 51
                        GetRenkIsimFromClass = .rnk_kirilim_51
                    Case 52
                        GetRenkIsimFromClass = .rnk_kirilim_52
                    Case 53
                        GetRenkIsimFromClass = .rnk_kirilim_53
                    Case 54
                        GetRenkIsimFromClass = .rnk_kirilim_54
                    Case 55
                        GetRenkIsimFromClass = .rnk_kirilim_55
                    Case 56
                        GetRenkIsimFromClass = .rnk_kirilim_56
                    Case 57
                        GetRenkIsimFromClass = .rnk_kirilim_57
                    Case 58
                        GetRenkIsimFromClass = .rnk_kirilim_58
                    Case 59
                        GetRenkIsimFromClass = .rnk_kirilim_59
                    Case 60
                        GetRenkIsimFromClass = .rnk_kirilim_60

                End Select
            End If

        End With
    End Function

    ''' <summary>
    ''' Reads one bdn_kirilim_N column for a beden code from the database, either remote or local.
    ''' It returns Nothing when the index is out of range, no row matches, or an error occurs. It
    ''' returns whatever IfDBNull gives, with "" as the fallback, when the column is null.
    ''' </summary>
    Function GetBedenKirilim(ByVal BedenKodu As String, ByVal nBedenKirilim As Long) As String
        On Error GoTo ErrorExit

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader

        Dim cmdCE As SqlCeCommand
        Dim drCE As SqlCeDataReader

        Dim DBConnOpenedFlag As Boolean = False

        ' The column name is built by concatenating nBedenKirilim, so this check keeps it to
        ' bdn_kirilim_1 through bdn_kirilim_40 and returns Nothing without touching the database
        ' for any other value.
        If nBedenKirilim < 1 Or nBedenKirilim > 40 Then
            Exit Function
        End If


        ' A value of exactly 1 selects the remote server; any other value falls through to the
        ' local CE database.
        If glb_OnlineStokKartlari = 1 Then
            ' The connection is opened only if it is not already open, and DBConnOpenedFlag
            ' records that. Only a connection opened by this call is closed again, here or in the
            ' handler, so a caller's open connection stays open.
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Function
                Else
                    DBConnOpenedFlag = True
                End If
            End If

            cmd = New SqlCommand
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT   bdn_kirilim_" & nBedenKirilim & " FROM  STOK_BEDEN_TANIMLARI WHERE     (bdn_kodu = @bdn_kodu)"
            ' The code is sent with one space appended, so a BedenKodu of "B01" is compared as
            ' "B01 "; the local branch does the same.
            cmd.Parameters.Add(New SqlParameter("@bdn_kodu", BedenKodu & " "))

            dr = cmd.ExecuteReader
            ' Only the first matching row is read; with no match the result keeps its default of
            ' Nothing.
            If dr.Read Then
                GetBedenKirilim = IfDBNull(dr("bdn_kirilim_" & nBedenKirilim), "")
            End If
            dr.Close()

            If DBConnOpenedFlag Then
                StopDBConn()
            End If
        Else

            ' dbConnCE is used as it is found: this branch neither opens nor closes it, so it must
            ' already be open.
            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT   bdn_kirilim_" & nBedenKirilim & " FROM  STOK_BEDEN_TANIMLARI WHERE     (bdn_kodu = @bdn_kodu)"
            cmdCE.Parameters.Add(New SqlCeParameter("@bdn_kodu", BedenKodu & " "))

            drCE = cmdCE.ExecuteReader
            If drCE.Read Then
                GetBedenKirilim = IfDBNull(drCE("bdn_kirilim_" & nBedenKirilim), "")
            End If

            ' The local branch disposes both reader and command, while the remote branch above
            ' only closes its reader.
            drCE.Close()
            drCE.Dispose()
            cmdCE.Dispose()
        End If
        Exit Function
' Any runtime error in either branch lands here. The handler reports the error number and text,
' closes the remote reader if one is still open, and closes dbConn only if this call opened it.
' The function then returns Nothing.
ErrorExit:
        MsgBox("(GetBedenKirilim) Hata:" & Err.Number & "-" & Err.Description)
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If DBConnOpenedFlag Then StopDBConn()

    End Function

    ''' <summary>
    ''' Same flow as GetBedenKirilim against STOK_RENK_TANIMLARI, with indexes 1 to 60 selecting
    ''' rnk_kirilim_1 to rnk_kirilim_60. The code is passed with a trailing space appended. The same
    ''' rules apply for opening and closing the remote connection.
    ''' </summary>
    Function GetRenkKirilim(ByVal RenkKodu As String, ByVal nRenkKirilim As Long) As String
        On Error GoTo ErrorExit

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader

        Dim cmdCE As SqlCeCommand
        Dim drCE As SqlCeDataReader

        Dim DBConnOpenedFlag As Boolean = False


        ' Keeps the concatenated column name within rnk_kirilim_1 to rnk_kirilim_60; any other
        ' index returns Nothing before any query runs.
        If nRenkKirilim < 1 Or nRenkKirilim > 60 Then
            Exit Function
        End If

        ' Any value other than 1 sends the lookup to the local dbConnCE branch.
        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Function
                Else
                    DBConnOpenedFlag = True
                End If
            End If

            cmd = New SqlCommand
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT   rnk_kirilim_" & nRenkKirilim & " FROM  STOK_RENK_TANIMLARI WHERE     (rnk_kodu = @rnk_kodu)"
            cmd.Parameters.Add(New SqlParameter("@rnk_kodu", RenkKodu & " "))

            dr = cmd.ExecuteReader
            If dr.Read Then
                GetRenkKirilim = IfDBNull(dr("rnk_kirilim_" & nRenkKirilim), "")
            End If
            dr.Close()

            If DBConnOpenedFlag Then
                StopDBConn()
            End If
        Else

            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT rnk_kirilim_" & nRenkKirilim & " FROM  STOK_RENK_TANIMLARI WHERE     (rnk_kodu = @rnk_kodu)"
            cmdCE.Parameters.Add(New SqlCeParameter("@rnk_kodu", RenkKodu & " "))

            drCE = cmdCE.ExecuteReader
            If drCE.Read Then
                GetRenkKirilim = IfDBNull(drCE("rnk_kirilim_" & nRenkKirilim), "")
            End If

            drCE.Close()
            drCE.Dispose()
            cmdCE.Dispose()

        End If
        Exit Function
' The handler closes only the remote reader and only a connection opened by this call, then
' returns Nothing.
ErrorExit:
        MsgBox("(GerBedenIsim) Hata:" & Err.Number & "-" & Err.Description)
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If DBConnOpenedFlag Then StopDBConn()

    End Function

    ''' <summary>
    ''' Ensures the local table tbFATURA_TAHSILAT_BAGLANTISI exists. It holds an identity key MID
    ''' plus RecNo, EvrakSeri and EvrakSira columns for both a Fatura_ and a Tahsilat_ side. Passing
    ''' bRecreate = True drops the existing table, so every row in it is lost.
    ''' </summary>
    Sub Create_tbFATURA_TAHSILAT_BAGLANTISI(Optional ByVal bRecreate As Boolean = False)
        On Error GoTo ErrorExit

        Dim found As Boolean = False

        Dim cmdCE As SqlCeCommand

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATURA_TAHSILAT_BAGLANTISI'"
        Dim drCE As SqlCeDataReader = cmdCE.ExecuteReader
        ' Any row returned from INFORMATION_SCHEMA.TABLES is taken to mean the table already
        ' exists.
        If drCE.Read Then
            found = True
        End If
        drCE.Close()
        drCE.Dispose()
        cmdCE.Dispose()

        ' There are three outcomes. If the table exists and bRecreate is False, the routine
        ' returns and leaves it untouched. If it exists and bRecreate is True, it drops the table
        ' and creates it again. If it is missing, it creates it.
        If found Then
            If Not bRecreate Then
                Exit Sub
            Else
                cmdCE = New SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "DROP TABLE tbFATURA_TAHSILAT_BAGLANTISI"
                cmdCE.ExecuteNonQuery()
                cmdCE.Dispose()
            End If
        End If

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "CREATE TABLE tbFATURA_TAHSILAT_BAGLANTISI (MID INT IDENTITY(1,1) PRIMARY KEY,Fatura_RecNo INT DEFAULT 0 ,Fatura_EvrakSeri nVARCHAR(4) DEFAULT 0 ,Fatura_EvrakSira INT DEFAULT 0 , Tahsilat_RecNo INT DEFAULT 0,Tahsilat_EvrakSeri nVARCHAR(4) DEFAULT 0,Tahsilat_EvrakSira INT DEFAULT 0 )"
        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()
        Exit Sub
' Being a Sub, it gives the caller no sign of failure; the message box is the only report.
ErrorExit:
        MsgBox("(FaturaTahsilatBaglanti) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
    ''' <summary>
    ''' Ensures the local ROUTE table exists, dropping and recreating it when bRecreate is True. The
    ''' existence check and drop logic are the same as for tbFATURA_TAHSILAT_BAGLANTISI.
    ''' </summary>
    Sub Create_ROUTE(Optional ByVal bRecreate As Boolean = False)
        On Error GoTo ErrorExit

        Dim found As Boolean = False

        Dim cmdCE As SqlCeCommand

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ROUTE'"
        Dim drCE As SqlCeDataReader = cmdCE.ExecuteReader
        If drCE.Read Then
            found = True
        End If
        drCE.Close()
        drCE.Dispose()
        cmdCE.Dispose()

        If found Then
            If Not bRecreate Then
                Exit Sub
            Else
                cmdCE = New SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "DROP TABLE ROUTE"
                cmdCE.ExecuteNonQuery()
                cmdCE.Dispose()
            End If
        End If

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        ' rut_son_ziyaret_tarihi has no DEFAULT, so rows inserted without it hold NULL there,
        ' unlike the other columns.
        cmdCE.CommandText = "CREATE TABLE ROUTE (MID INT IDENTITY(1,1) PRIMARY KEY,rut_temsilci_kodu nVARCHAR(25) DEFAULT '',rut_cari_kod nVARCHAR(25) DEFAULT '', rut_son_ziyaret_tarihi DATETIME,rut_cari_hesap_adres_no INT DEFAULT 0)"
        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()
        Exit Sub
ErrorExit:
        MsgBox("(Create_ROUTE) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Ensures the local STOKBAKIYE table exists, using the same check, drop and create steps as
    ''' above. It then builds its index over sto_kod and sto_dep_no.
    ''' </summary>
    Sub Create_STOKBAKIYE(Optional ByVal bRecreate As Boolean = False)
        On Error GoTo ErrorExit

        Dim found As Boolean = False

        Dim cmdCE As SqlCeCommand

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOKBAKIYE'"
        Dim drCE As SqlCeDataReader = cmdCE.ExecuteReader
        If drCE.Read Then
            found = True
        End If
        drCE.Close()
        drCE.Dispose()
        cmdCE.Dispose()

        If found Then
            If Not bRecreate Then
                Exit Sub
            Else
                cmdCE = New SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "DROP TABLE STOKBAKIYE"
                cmdCE.ExecuteNonQuery()
                cmdCE.Dispose()
            End If
        End If

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "CREATE TABLE STOKBAKIYE (MID INT IDENTITY(1,1) PRIMARY KEY,sto_kod nVARCHAR(25) DEFAULT '',sto_dep_no INT DEFAULT 0 , sto_miktar FLOAT DEFAULT 0 )"
        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()

        ' The index is built only right after CREATE TABLE, so when the table already exists and
        ' is kept, no second idx1 is attempted. An error raised inside the helper is handled by
        ' this routine's ErrorExit.
        CreateIndex_STOKBAKIYE()

        Exit Sub
ErrorExit:
        MsgBox("(Create_STOKBAKIYE) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Ensures CARI_HESAPLAR_BAKIYE exists and returns True on success, including when the table
    ''' was already there and left alone. It returns False when any step errors. One command object
    ''' is reused for the check, the drop and the create. In this table MID is an identity column
    ''' but is not declared PRIMARY KEY.
    ''' </summary>
    Function Create_CARI_HESAPLAR_BAKIYE(Optional ByVal bForceDropTable As Boolean = False) As Boolean
        On Error GoTo ErrorExit

        Dim result As Boolean = False
        Dim found As Boolean = False

        Dim cmdCE As SqlCeCommand

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAPLAR_BAKIYE'"
        Dim drCE As SqlCeDataReader = cmdCE.ExecuteReader
        If drCE.Read Then
            found = True
        End If
        drCE.Close()
        drCE.Dispose()

        ' A forced drop resets found to False, so the block below recreates the table and its
        ' index in the same call.
        If bForceDropTable Then
            If found Then
                cmdCE.CommandText = "DROP TABLE CARI_HESAPLAR_BAKIYE"
                cmdCE.ExecuteNonQuery()
                found = False
            End If
        End If
        ' The index is created only together with a new table, so repeated calls on an existing
        ' table do not try to add idx1 again.
        If Not found Then
            cmdCE.CommandText = "CREATE TABLE CARI_HESAPLAR_BAKIYE (MID INT IDENTITY(1,1),cari_kod nVARCHAR(25),A FLOAT DEFAULT 0,B FLOAT DEFAULT 0,C FLOAT DEFAULT 0,D FLOAT DEFAULT 0,E FLOAT DEFAULT 0,F FLOAT DEFAULT 0,mBakiye FLOAT DEFAULT 0,mIslemBakiye FLOAT DEFAULT 0,mGuncelBakiye FLOAT DEFAULT 0 ,mValorluBakiye FLOAT DEFAULT 0)"
            cmdCE.ExecuteNonQuery()

            CreateIndex_CARI_HESAPLAR_BAKIYE()
        End If
        cmdCE.Dispose()
        Return True
' result was never set to True, so reaching this handler makes the function return False.
ErrorExit:
        MsgBox("(Create_CARI_HESAPLAR_BAKIYE) Hata:" & Err.Number & "-" & Err.Description)
        Return result
    End Function

    ''' <summary>
    ''' Builds the composite index idx1 on STOKBAKIYE over sto_kod and sto_dep_no, which the table
    ''' must already have. With no handler of its own, an error passes to the caller's active On
    ''' Error handler.
    ''' </summary>
    Function CreateIndex_STOKBAKIYE()
        Dim cmdCE As SqlCeCommand

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "CREATE INDEX idx1 ON STOKBAKIYE (sto_kod,sto_dep_no)"
        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()
    End Function

    ''' <summary>
    ''' Builds idx1 on CARI_HESAPLAR_BAKIYE.cari_kod. An error here goes to
    ''' Create_CARI_HESAPLAR_BAKIYE's handler, which then returns False.
    ''' </summary>
    Function CreateIndex_CARI_HESAPLAR_BAKIYE()
        Dim cmdCE As SqlCeCommand

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "CREATE INDEX idx1 ON CARI_HESAPLAR_BAKIYE (cari_kod)"
        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()
    End Function

    ''' <summary>
    ''' Builds idx1 on CARI_HAREKETLER.car_kod in the local database, which must already hold that
    ''' table. Like the other index helpers, it has no error handler of its own.
    ''' </summary>
    Function CreateIndex_CARI_HAREKETLER()
        Dim cmdCE As SqlCeCommand

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "CREATE INDEX idx1 ON CARI_HAREKETLER (car_kod)"
        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()
    End Function

End Module 'modDatabase
