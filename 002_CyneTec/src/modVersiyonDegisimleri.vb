' Upgrades the local SQL Server CE database and a few stored settings, step by step, from the
' recorded schema version to the newest one. versiyon_kontrol reads the global version string and
' runs each numbered step whose starting version matches. After each step that succeeds, it writes
' the new version both to the setting and to glb_Versiyon, so one call can chain through many
' steps. Every step uses the shared global connection dbConnCE, either with direct SQL or through
' table helpers and class constructors defined elsewhere, and AddColumn and AddReaderParameters
' are shared helpers. Most steps catch errors, show a message box and return False, which stops
' the chain at the last version that succeeded.
Imports System.Data.SqlServerCe

Module modVersiyonDegisimleri
    ''' <summary>
    ''' Runs the upgrade chain and always returns True when it finishes. Each If tests the value of
    ''' glb_Versiyon as updated by the blocks above it, so the order of the blocks is the upgrade
    ''' order. Example: starting from "1.43", V1_44 runs and moves the version to "1.44", then V1_45
    ''' runs and moves it to "1.45", all in one call. Versions are compared as exact strings, so
    ''' "1.10" and "1.1" are different values, and a stored value that matches no block runs
    ''' nothing.
    ''' </summary>
    Public Function versiyon_kontrol() As Boolean
        Dim bReturn As Boolean
        Dim versiyonKey As String = "glb_Versiyon"
        bReturn = False

        Dim bVersionChanged As Boolean = False
        ' An empty version is treated as a fresh install at 1.0 and is saved at once, so every
        ' step from V1_1 onward runs on this first call.
        If glb_Versiyon = "" Then
            SaveSetting(versiyonKey, "1.0")
            glb_Versiyon = "1.0"
        End If
        ' The starting version is kept so that the end of the function can tell whether any step
        ' advanced it.
        Dim sBaslangicVersiyon As String = glb_Versiyon

        'Önceki versiyondan sonraki versiyona güncelle
        If glb_Versiyon = "1.0" Then
            ' If a step returns False, glb_Versiyon keeps its old value, no later block matches,
            ' and the chain stops here until the next call retries from the same version.
            If V1_1() Then
                SaveSetting(versiyonKey, "1.1")
                glb_Versiyon = "1.1"
            End If
        End If
        If glb_Versiyon = "1.1" Then
            If V1_2() Then
                SaveSetting(versiyonKey, "1.2")
                glb_Versiyon = "1.2"
            End If
        End If
        If glb_Versiyon = "1.2" Then
            If V1_3() Then
                SaveSetting(versiyonKey, "1.3")
                glb_Versiyon = "1.3"
            End If
        End If
        If glb_Versiyon = "1.3" Then
            If V1_4() Then
                SaveSetting(versiyonKey, "1.4")
                glb_Versiyon = "1.4"
            End If
        End If
        If glb_Versiyon = "1.4" Then
            If V1_5() Then
                SaveSetting(versiyonKey, "1.5")
                glb_Versiyon = "1.5"
            End If
        End If
        If glb_Versiyon = "1.5" Then
            If V1_6() Then
                SaveSetting(versiyonKey, "1.6")
                glb_Versiyon = "1.6"
            End If
        End If
        If glb_Versiyon = "1.6" Then
            If V1_7() Then
                SaveSetting(versiyonKey, "1.7")
                glb_Versiyon = "1.7"
            End If
        End If
        If glb_Versiyon = "1.7" Then
            If V1_8() Then
                SaveSetting(versiyonKey, "1.8")
                glb_Versiyon = "1.8"
            End If
        End If
        If glb_Versiyon = "1.8" Then
            If V1_9() Then
                SaveSetting(versiyonKey, "1.9")
                glb_Versiyon = "1.9"
            End If
        End If
        If glb_Versiyon = "1.9" Then
            If V1_10() Then
                SaveSetting(versiyonKey, "1.10")
                glb_Versiyon = "1.10"
            End If
        End If
        If glb_Versiyon = "1.10" Then
            If V1_11() Then
                SaveSetting(versiyonKey, "1.11")
                glb_Versiyon = "1.11"
            End If
        End If
        If glb_Versiyon = "1.11" Then
            If V1_12() Then
                SaveSetting(versiyonKey, "1.12")
                glb_Versiyon = "1.12"
            End If
        End If
        If glb_Versiyon = "1.12" Then
            If V1_13() Then
                SaveSetting(versiyonKey, "1.13")
                glb_Versiyon = "1.13"
            End If
        End If
        If glb_Versiyon = "1.13" Then
            If V1_14() Then
                SaveSetting(versiyonKey, "1.14")
                glb_Versiyon = "1.14"
            End If
        End If
        If glb_Versiyon = "1.14" Then
            If V1_15() Then
                SaveSetting(versiyonKey, "1.15")
                glb_Versiyon = "1.15"
            End If
        End If
        If glb_Versiyon = "1.15" Then
            If V1_16() Then
                SaveSetting(versiyonKey, "1.16")
                glb_Versiyon = "1.16"
            End If
        End If
        If glb_Versiyon = "1.16" Then
            If V1_17() Then
                SaveSetting(versiyonKey, "1.17")
                glb_Versiyon = "1.17"
            End If
        End If
        If glb_Versiyon = "1.17" Then
            If V1_18() Then
                SaveSetting(versiyonKey, "1.18")
                glb_Versiyon = "1.18"
            End If
        End If
        If glb_Versiyon = "1.18" Then
            If V1_19() Then
                SaveSetting(versiyonKey, "1.19")
                glb_Versiyon = "1.19"
            End If
        End If
        If glb_Versiyon = "1.19" Then
            If V1_20() Then
                SaveSetting(versiyonKey, "1.20")
                glb_Versiyon = "1.20"
            End If
        End If
        If glb_Versiyon = "1.20" Then
            If V1_21() Then
                SaveSetting(versiyonKey, "1.21")
                glb_Versiyon = "1.21"
            End If
        End If
        If glb_Versiyon = "1.21" Then
            If V1_22() Then
                SaveSetting(versiyonKey, "1.22")
                glb_Versiyon = "1.22"
            End If
        End If
        ' From this block onward the global is set before it is saved, which stores the same value
        ' as the literal form used above.
        If glb_Versiyon = "1.22" Then
            If V1_23() Then
                glb_Versiyon = "1.23"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.23" Then
            If V1_24() Then
                glb_Versiyon = "1.24"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.24" Then
            If V1_25() Then
                glb_Versiyon = "1.25"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.25" Then
            If V1_26() Then
                glb_Versiyon = "1.26"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.26" Then
            If V1_27() Then
                glb_Versiyon = "1.27"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.27" Then
            If V1_28() Then
                glb_Versiyon = "1.28"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.28" Then
            If V1_29() Then
                glb_Versiyon = "1.29"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.29" Then
            If V1_30() Then
                glb_Versiyon = "1.30"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.30" Then
            If V1_31() Then
                glb_Versiyon = "1.31"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.31" Then
            If V1_32() Then
                glb_Versiyon = "1.32"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.32" Then
            If V1_33() Then
                glb_Versiyon = "1.33"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.33" Then
            If V1_34() Then
                glb_Versiyon = "1.34"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.34" Then
            If V1_35() Then
                glb_Versiyon = "1.35"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.35" Then
            If V1_36() Then
                glb_Versiyon = "1.36"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.36" Then
            If V1_37() Then
                glb_Versiyon = "1.37"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.37" Then
            If V1_38() Then
                glb_Versiyon = "1.38"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.38" Then
            If V1_39() Then
                glb_Versiyon = "1.39"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.39" Then
            If V1_40() Then
                glb_Versiyon = "1.40"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.40" Then
            If V1_41() Then
                glb_Versiyon = "1.41"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.41" Then
            If V1_42() Then
                glb_Versiyon = "1.42"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.42" Then
            If V1_43() Then
                glb_Versiyon = "1.43"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.43" Then
            If V1_44() Then
                glb_Versiyon = "1.44"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If
        If glb_Versiyon = "1.44" Then
            If V1_45() Then
                glb_Versiyon = "1.45"
                SaveSetting(versiyonKey, glb_Versiyon)
            End If
        End If

        'Güncelleme olmuşsa uyarı ver
        bVersionChanged = (glb_Versiyon <> sBaslangicVersiyon)
        ' The warning appears only when at least one step advanced the version during this call,
        ' and it is shown even if the chain stopped partway.
        If bVersionChanged Then
            MsgBox("Database update edildi." & Chr(13) & "Lütfen güncelleme yapınız", vbCritical)
        End If
        bReturn = True
        Return bReturn
    End Function

    ''' <summary>
    ''' Rebuilds tbVariants by reading every row into memory, dropping the table, creating it again
    ''' with an identity primary key, and inserting the rows back. MID values are assigned anew in
    ''' the order the reader returned the rows, so three rows come back with MID 1, 2 and 3. There
    ''' is no On Error handler here, so a failing statement raises an exception out of
    ''' versiyon_kontrol instead of returning False.
    ''' </summary>
    Private Function V1_45() As Boolean
        ' Bu sürümde MSSQL de UNIQUE INDEX eklenmiş
        Dim bReturn As Boolean = False
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim arrObjList As New ArrayList
        Dim obj As clsVariants
        Dim i As Integer

        Dim rst As SqlCeDataReader
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbVariantsTemp (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(100),Value nVARCHAR(200))"
            .ExecuteNonQuery()

            ' The reader must be fully read and closed before the DROP, because the rows are held
            ' only in arrObjList between the drop and the re-insert.
            .CommandText = "SELECT * FROM tbVariants"
            rst = .ExecuteReader
            Do While rst.Read
                obj = New clsVariants
                ' Null columns become empty strings, so rows that held NULL come back with ""
                ' instead.
                obj.Variant_ = IfDBNull(rst("Variant"), "")
                obj.Value = IfDBNull(rst("Value"), "")
                arrObjList.Add(obj)
            Loop
            rst.Close()
            rst.Dispose()

            cmd.CommandText = "DROP TABLE tbVariants"
            cmd.ExecuteNonQuery()

            .CommandText = "CREATE TABLE tbVariants (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(100),Value nVARCHAR(200))"
            .ExecuteNonQuery()

            For i = 0 To arrObjList.Count - 1
                obj = CType(arrObjList.Item(i), clsVariants)
                ' The same command object is reused for each insert, and its parameters are
                ' cleared first so the two named parameters are not added twice.
                .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES(@Variant,@Value)"
                .Parameters.Clear()
                .Parameters.AddWithValue("@Variant", obj.Variant_)
                .Parameters.AddWithValue("@Value", obj.Value)
                .ExecuteNonQuery()
            Next
            .Parameters.Clear()

            cmd.CommandText = "DROP TABLE tbVariantsTemp"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End With

        bReturn = True
        Return bReturn
    End Function


    ''' <summary>
    ''' Resets the database service frequency setting to the radio-button key that the global holds,
    ''' updating both the in-memory global and the stored setting.
    ''' </summary>
    Public Function V1_44() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        'Parametreleri Default yap
        'rbDBServisAydaBirYapilsin
        glb_sDBServisIslemiYapilmaSikligi = "rbDBServisAydaBirYapilsin"
        SaveSetting("glb_sDBServisIslemiYapilmaSikligi", glb_sDBServisIslemiYapilmaSikligi)
        Return True
' This label is reached only through an error, because the normal path returns True above it.
Hata_Renamed:
        MsgBox("(V1_44) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function


    ''' <summary>
    ''' Deletes one particular customer record, matched by account code and a title prefix, only
    ''' when CARI_HESAPLAR exists. The COUNT query keeps the DELETE from failing on a device where
    ''' that table was never created.
    ''' </summary>
    Public Function V1_43() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Dim cmd As New SqlCeCommand

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAPLAR'"
        If cmd.ExecuteScalar > 0 Then
            cmd.CommandText = "DELETE FROM CARI_HESAPLAR WHERE cari_kod='320.02.344' AND cari_unvan1 Like 'KUZEY GIDA%'"
            cmd.ExecuteNonQuery()
        End If
        cmd.Dispose()

        Return True
Hata_Renamed:
        MsgBox("(V1_43) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Stores "1" under glb_bDownloadSysObjects, so the flag is on the next time settings are read.
    ''' </summary>
    Public Function V1_42() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        SaveSetting("glb_bDownloadSysObjects", CStr(1))

        Return True
Hata_Renamed:
        MsgBox("(V1_42) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Drops the label print table and creates the local version again, which discards any rows it
    ''' held. V1_40 does the same thing, so the table is rebuilt twice when both steps run in one
    ''' chain.
    ''' </summary>
    Public Function V1_41() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim clsEtiketPrint As New clsEtiketPrint(False)
        clsEtiketPrint.DropTable()
        clsEtiketPrint.CreateTable_Local()

        Return True
Hata_Renamed:
        MsgBox("(V1_41) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    Public Function V1_40() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim clsEtiketPrint As New clsEtiketPrint(False)
        clsEtiketPrint.DropTable()
        clsEtiketPrint.CreateTable_Local()

        Return True
Hata_Renamed:
        MsgBox("(V1_40) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Drops CARI_HESAPLAR and recreates it through its class, so existing local rows in that table
    ''' are lost.
    ''' </summary>
    Public Function V1_39() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim obj As New clsCARI_HESAPLAR(True, False)

        obj.DropTable()
        obj.CreateTable_Local()

        Return True
Hata_Renamed:
        MsgBox("(V1_39) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Drops CARI_PERSONEL_TANIMLARI and recreates it through its class, which clears its local
    ''' rows.
    ''' </summary>
    Public Function V1_38() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim obj As New clsCARI_PERSONEL_TANIMLARI(True, False)

        obj.DropTable()
        obj.CreateTable_Local()

        Return True
Hata_Renamed:
        MsgBox("(V1_38) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Adds one text column that defaults to an empty string. AddColumn skips the add when the
    ''' column already exists and returns False when the table is missing.
    ''' </summary>
    Public Function V1_37() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        AddColumn("CARI_PERSONEL_TANIMLARI", "cari_takvim_kodu", "NVARCHAR(4)", "''")

        Return True
Hata_Renamed:
        MsgBox("(V1_37) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function
    ''' <summary>
    ''' Adds nine order columns through AddColumn. Its return values are ignored, so this step still
    ''' returns True when the SIPARISLER table is absent or when AddColumn reports its own error.
    ''' </summary>
    Public Function V1_36() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        AddColumn("SIPARISLER", "sip_cari_grupno", "INT", "0")
        AddColumn("SIPARISLER", "sip_fiyat_liste_no", "INT", "0")
        AddColumn("SIPARISLER", "sip_Otv_Pntr", "INT", "0")
        AddColumn("SIPARISLER", "sip_Otv_Vergi", "FLOAT", "0")
        AddColumn("SIPARISLER", "sip_otvtutari", "FLOAT", "0")
        AddColumn("SIPARISLER", "sip_OtvVergisiz_Fl", "INT", "0")
        AddColumn("SIPARISLER", "sip_paket_kod", "NVARCHAR(25)", "''")
        AddColumn("SIPARISLER", "sip_RezRecId_DBCno", "INT", "0")
        AddColumn("SIPARISLER", "sip_RezRecId_RECno", "INT", "0")


        Return True
Hata_Renamed:
        MsgBox("(V1_36) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Adds seven integer visit-day columns, numbered 1 to 7 and defaulting to 0, through
    ''' AddColumn; any column that already exists is left as it is.
    ''' </summary>
    Public Function V1_35() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        AddColumn("CARI_HESAP_ADRESLERI", "adr_ziygunu2_1", "INT", "0")
        AddColumn("CARI_HESAP_ADRESLERI", "adr_ziygunu2_2", "INT", "0")
        AddColumn("CARI_HESAP_ADRESLERI", "adr_ziygunu2_3", "INT", "0")
        AddColumn("CARI_HESAP_ADRESLERI", "adr_ziygunu2_4", "INT", "0")
        AddColumn("CARI_HESAP_ADRESLERI", "adr_ziygunu2_5", "INT", "0")
        AddColumn("CARI_HESAP_ADRESLERI", "adr_ziygunu2_6", "INT", "0")
        AddColumn("CARI_HESAP_ADRESLERI", "adr_ziygunu2_7", "INT", "0")

        Return True
Hata_Renamed:
        MsgBox("(V1_35) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' The whole effect of this step is whatever the clsSTOK_DEPO_DETAYLARI constructor does. An
    ''' exception thrown by the constructor is caught by the handler below.
    ''' </summary>
    Public Function V1_34() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False


        Dim obj As New clsSTOK_DEPO_DETAYLARI(False)


        Return True
Hata_Renamed:
        MsgBox("(V1_34) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function


    ''' <summary>
    ''' Rebuilds tbVariants in the same way as V1_45, so MID is renumbered from 1 in the order the
    ''' rows were read. Like V1_45 it has no error handler, so a failure raises an exception to the
    ''' caller.
    ''' </summary>
    Private Function V1_33() As Boolean
        ' Bu sürümde sırama yanlış olduğu için sıra yeniden veriliyor.
        Dim bReturn As Boolean = False
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim arrObjList As New ArrayList
        Dim obj As clsVariants
        Dim i As Integer

        Dim rst As SqlCeDataReader
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbVariantsTemp (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(100),Value nVARCHAR(200))"
            .ExecuteNonQuery()

            .CommandText = "SELECT * FROM tbVariants"
            rst = .ExecuteReader
            Do While rst.Read
                obj = New clsVariants
                obj.Variant_ = IfDBNull(rst("Variant"), "")
                obj.Value = IfDBNull(rst("Value"), "")
                arrObjList.Add(obj)
            Loop
            rst.Close()
            rst.Dispose()

            cmd.CommandText = "DROP TABLE tbVariants"
            cmd.ExecuteNonQuery()

            .CommandText = "CREATE TABLE tbVariants (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(100),Value nVARCHAR(200))"
            .ExecuteNonQuery()

            For i = 0 To arrObjList.Count - 1
                obj = CType(arrObjList.Item(i), clsVariants)
                .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES(@Variant,@Value)"
                .Parameters.Clear()
                .Parameters.AddWithValue("@Variant", obj.Variant_)
                .Parameters.AddWithValue("@Value", obj.Value)
                .ExecuteNonQuery()
            Next
            .Parameters.Clear()

            cmd.CommandText = "DROP TABLE tbVariantsTemp"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End With

        bReturn = True
        Return bReturn
    End Function
    ''' <summary>
    ''' Delegates to Create_CARI_HESAPLAR_RISK_BAKIYE with True. Whether the version advances
    ''' depends only on that call not raising an error.
    ''' </summary>
    Public Function V1_32() As Boolean
        ' Bu sürümde tbCariHesapRisk tablosunu eklenmiş, ardından CARI_RISK_TUTARI düşülmüş. Yeni sürüm şimdi toplamı yapıyor program
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Create_CARI_HESAPLAR_RISK_BAKIYE(True)
        Return True
Hata_Renamed:

        MsgBox("(V1_32) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Creates index idx1 on the Variant column of tbVariants. If the statement fails, for example
    ''' because an index with that name already exists, the handler returns False and the chain
    ''' stays at 1.30.
    ''' </summary>
    Public Function V1_31() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "CREATE INDEX idx1 ON tbVariants (Variant)"
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True
Hata_Renamed:

        MsgBox("(V1_31) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Only drops the label print table. V1_40 and V1_41 later recreate it.
    ''' </summary>
    Public Function V1_30() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim clsEtiketPrint As New clsEtiketPrint(False)
        clsEtiketPrint.DropTable()

        Return True
Hata_Renamed:

        MsgBox("(V1_30) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Stores "PPC" as the document number setting.
    ''' </summary>
    Public Function V1_29() As Boolean
        ' Bu sürümde evraktipi seride ilk 3 harf olarak algılıyordu ve evrak tipi 3 karakterili seçilmişti. Toptancılardan birinin isteği üzerine ayırıyoruz
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        SaveSetting("glb_sBelgeNo", "PPC")

        Return True
Hata_Renamed:

        MsgBox("(V1_29) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function


    ''' <summary>
    ''' Finds the table by reading INFORMATION_SCHEMA.TABLES. One row read means the table exists,
    ''' so Create_CARI_HAREKETLER runs only when no row comes back.
    ''' </summary>
    Public Function V1_28() As Boolean
        'CARI_HAREKETLER tablosu yok ise oluşturuyoruz
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Dim bFind As Boolean
        bFind = False
        Dim cmd As New SqlCeCommand
        Dim rst As SqlCeDataReader

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HAREKETLER'"
        rst = cmd.ExecuteReader

        If rst.Read Then
            bFind = True
        End If
        rst.Close()
        rst.Dispose()

        If Not bFind Then
            Create_CARI_HAREKETLER(False)
        End If

        Return True
Hata_Renamed:
        MsgBox("(V1_28) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Calls Create_ROUTE(False) only when a ROUTE table is found in INFORMATION_SCHEMA.TABLES, and
    ''' does nothing otherwise.
    ''' </summary>
    Public Function V1_27() As Boolean
        'Rota tbladından eski tablo kalmamışsa bu tabloyu siliyoruz.
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Dim bFind As Boolean
        bFind = False
        Dim cmd As New SqlCeCommand
        Dim rst As SqlCeDataReader

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ROUTE'"
        rst = cmd.ExecuteReader

        If rst.Read Then
            bFind = True
        End If
        rst.Close()
        rst.Dispose()

        If bFind Then
            Create_ROUTE(False)
        End If

        Return True
Hata_Renamed:
        MsgBox("(V1_27) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function
    ''' <summary>
    ''' The step consists only of constructing clsISEMIRLERI. Any column work is left to that
    ''' constructor, and the object is not used afterwards.
    ''' </summary>
    Public Function V1_26() As Boolean
        'ISEMRI tablosuna kdv in otv olarak eklenen alanlar ekleniyor
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim clsISEMIRLERI As New clsISEMIRLERI(False)

        Return True
Hata_Renamed:
        MsgBox("(V1_26) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Checks two balance tables, calls their Create_ helpers with False when they are present, and
    ''' then may show the user one combined reminder. The reminder is built from the tables that
    ''' were handled together with the matching frmGuncelle settings.
    ''' </summary>
    Public Function V1_25() As Boolean
        'Toptan ve Triband ihtiyacı olan tablolar yoksa oluşturuluyor. Ve kullanıcıya uyarı mesajı veriliyor.
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Dim bFind As Boolean
        bFind = False
        Dim bCreatedBakiye As Boolean = False
        Dim bCreatedStok As Boolean = False
        Dim bCariBakiye As Boolean = False
        Dim bCariRiskBakiyeleri As Boolean = False
        Dim bSTOKBakiye As Boolean = False
        Dim bGost As Boolean = False

        Dim sStr As String


        Dim cmd As New SqlCeCommand
        Dim rst As SqlCeDataReader

        ' One command is reused for both schema queries. Each reader is closed before the next
        ' ExecuteReader, and the command is disposed after the second query.
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAPLAR_BAKIYE'"
        rst = cmd.ExecuteReader

        If rst.Read Then
            bFind = True
        End If
        rst.Close()
        rst.Dispose()

        If bFind Then
            bCreatedBakiye = True
            Create_CARI_HESAPLAR_BAKIYE(False)
        End If

        bFind = False
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOKBAKIYE'"
        rst = cmd.ExecuteReader

        If rst.Read Then
            bFind = True
        End If
        rst.Close()
        rst.Dispose()

        If bFind Then
            Create_STOKBAKIYE(False)
            bCreatedStok = True
        End If
        cmd.Dispose()

        ' GetSetting returns "" when the key is missing, so only a stored value of exactly "1"
        ' turns a flag on.
        If GetSetting("frmGuncelle.CariBakiyeler", "") = "1" Then
            bCariBakiye = True
        Else
            bCariBakiye = False
        End If

        If GetSetting("frmGuncelle.CariRiskBakiyeleri", "") = "1" Then
            bCariRiskBakiyeleri = True
        Else
            bCariRiskBakiyeleri = False
        End If

        If GetSetting("frmGuncelle.StokBakiye", "") = "1" Then
            bSTOKBakiye = True
        Else
            bSTOKBakiye = False
        End If

        ' Example: if both tables were found and the CariBakiyeler and StokBakiye settings are "1"
        ' while CariRiskBakiyeleri is not, the message reads "Lütfen Cari bakiye Stok bakiye
        ' güncellemesi yapınız !". The message is shown only if at least one part was appended.
        sStr = "Lütfen "
        If bCreatedBakiye And bCariBakiye Then
            bGost = True
            sStr = sStr & "Cari bakiye "
        End If

        If bCreatedBakiye And bCariRiskBakiyeleri Then
            bGost = True
            sStr = sStr & "Cari risk bakiye "
        End If

        If bCreatedStok And bSTOKBakiye Then
            bGost = True
            sStr = sStr & "Stok bakiye "
        End If
        sStr = sStr & "güncellemesi yapınız !"
        If bGost Then
            MsgBox(sStr)
        End If


        Return True


Hata_Renamed:

        MsgBox("(V1_25) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function
    ''' <summary>
    ''' Creates the table that records, per table name, the last deletion date to replay locally.
    ''' There is no existence check, so the step fails and returns False if the table is already
    ''' there.
    ''' </summary>
    Public Function V1_24() As Boolean
        'Back Office tarafından veritabanı üzerinden kayıt silinen kayıtları Local de yapabilmek için eklenen tabloyu oluşturuyoruz.
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim cmd As New SqlCeCommand

        cmd.Connection = dbConnCE
        cmd.CommandText = "CREATE TABLE tbDELETED_RECORDS_LOCAL_TABLE (MID INT IDENTITY(1,1),del_TableName nVARCHAR(100), del_LastDeletedDate DATETIME)"
        cmd.ExecuteNonQuery()

        cmd.Dispose()

        Return True
Hata_Renamed:

        MsgBox("(V1_24) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Splits unsent stock documents of document type 2 with more than 250 lines into several
    ''' documents of at most 250 lines each. The new documents share the series and take the next
    ''' free sequence numbers, and line numbers restart at 0 in each one. A progress form stays open
    ''' until every oversized document is handled.
    ''' </summary>
    Public Function V1_23() As Boolean
        'Fazla sayıda kayıtlı gönderilmemiş ambar fişleri onarılıyor
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Dim obj As New clsSTOK_HAREKETLERI(False, False, "STOK_HAREKETLERI")
        Dim arrSeriList As New ArrayList
        Dim arrSiraList As New ArrayList
        Dim iStrInt As Long
        Dim i As Long
        Dim j As Long
        Dim k As Long
        Dim l As Long
        Dim frmMesaj As frmMesaj
        Dim rst As SqlCeDataReader
        Dim rst2 As SqlCeDataReader
        Dim iEvrakSira As Long = 0
        Dim sMesaj As String = ""
        k = 0
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        ' Groups unsent lines with positive quantity by series and sequence. HAVING COUNT(*) > 250
        ' keeps only documents with 251 lines or more, so a document with exactly 250 lines is
        ' left alone.
        cmd.CommandText = "SELECT COUNT(*) as T,sth_evrakno_seri,sth_evrakno_sira " & _
                          " FROM STOK_HAREKETLERI " & _
                          " WHERE bTransfer=0 AND sth_miktar>0 AND sth_evraktip = 2 " & _
                          "  GROUP BY sth_evrakno_seri,sth_evrakno_sira " & _
                          " HAVING COUNT(*) >250 "
        rst = cmd.ExecuteReader
        Do While rst.Read
            arrSeriList.Add(IfDBNull(rst("sth_evrakno_seri"), ""))
            arrSiraList.Add(IfDBNull(rst("sth_evrakno_sira"), 0))
        Loop
        rst.Close()
        rst.Dispose()

        cmd.Dispose()
        ' When nothing needs splitting the step succeeds at once, without showing the progress
        ' form.
        If arrSeriList.Count <= 0 Then
            Return True
        End If

        frmMesaj = New frmMesaj
        sMesaj = "Lütfen bekleyiniz. Gönderilmemiş ambar fişleri onarılıyor. Cihazı resetlemeyiniz! İşlem bitene kadar bekleyiniz..."
        frmMesaj.MesajGoster(sMesaj)
        frmMesaj.Show()
        ' DoEvents lets the form paint before the long update loop starts.
        Application.DoEvents()


        Dim cmdS As New SqlCeCommand
        cmdS.Connection = dbConnCE
        ' cmd was disposed above, so a new command is created and bound to the same connection
        ' before it is reused.
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        Dim cmdW As New SqlCeCommand
        cmdW.Connection = dbConnCE

        For i = 0 To arrSeriList.Count - 1
            frmMesaj.MesajGoster(sMesaj & vbCrLf & i + 1 & "/" & arrSeriList.Count)
            'Yeni evrak sırasını bul
            cmdW.CommandText = "SELECT Max(sth_evrakno_sira) as M" & _
                       " FROM STOK_HAREKETLERI " & _
                       " WHERE bTransfer=0 AND sth_tip = 2 AND sth_cins = 6 " & _
                       "AND sth_evraktip = 2 AND sth_normal_iade = 0 AND sth_evrakNo_Seri = @seri"
            cmdW.Parameters.Clear()
            cmdW.Parameters.AddWithValue("@seri", arrSeriList.Item(i))
            rst2 = cmdW.ExecuteReader
            If rst2.Read Then
                iEvrakSira = IfDBNull(rst2("M"), 0)
            End If
            rst2.Close()
            rst2.Dispose()

            ' The progress bar is reset for each document, and its Maximum is set to the line
            ' count only when that count is above zero.
            frmMesaj.ProgressBar1.Value = 0

            'Evrakta kaç kayıt varsa işlem adımlarını onun için belirle
            cmd.CommandText = "SELECT count(*) as T" & _
                      " FROM STOK_HAREKETLERI " & _
                        " WHERE bTransfer=0 AND sth_tip = 2 AND sth_evrakNo_Seri = @seri AND sth_evrakno_sira = @sira"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@seri", arrSeriList.Item(i))
            cmd.Parameters.AddWithValue("@sira", arrSiraList.Item(i))
            rst = cmd.ExecuteReader
            If rst.Read Then
                If IfDBNull(rst("T"), 0) > 0 Then
                    frmMesaj.ProgressBar1.Maximum = IfDBNull(rst("T"), 0)
                End If
            End If
            rst.Close()
            rst.Dispose()


            ' Lines are walked in sth_recno order, so the first 250 records keep the original
            ' document number and later records move to new ones.
            cmd.CommandText = "SELECT sth_Recno " & _
                        " FROM STOK_HAREKETLERI " & _
                        " WHERE bTransfer=0 AND sth_tip = 2 AND sth_evrakNo_Seri = @seri AND sth_evrakno_sira = @sira" & _
                        " ORDER BY sth_recno"
            rst = cmd.ExecuteReader

            frmMesaj.MesajGoster(sMesaj & vbCrLf & i + 1 & "/" & arrSeriList.Count & vbCrLf & "Evrak Seri/Sıra:" & arrSeriList.Item(i) & "-" & iEvrakSira)

            l = 0
            j = 0
            Do While rst.Read
                frmMesaj.ProgressBar1.Value += 1
                Application.DoEvents()

                ' The parameters are rebuilt for each row because @seri is added only in the else
                ' branch. The line number and the new sequence are concatenated into the SQL as
                ' numbers.
                cmdS.Parameters.Clear()
                cmdS.Parameters.AddWithValue("@recno", IfDBNull(rst("sth_Recno"), 0))
                If j = 0 Then
                    cmdS.CommandText = "UPDATE STOK_HAREKETLERI SET sth_satirno=" & CType(l, String) & _
                    " WHERE sth_Recno=@recno"
                Else
                    cmdS.Parameters.AddWithValue("@seri", arrSeriList.Item(i))
                    cmdS.CommandText = "UPDATE STOK_HAREKETLERI SET sth_satirno=" & CType(l, String) & ",sth_evrakno_seri = @seri,sth_evrakno_sira=" & iEvrakSira & _
                    " WHERE sth_Recno=@recno"
                End If
                cmdS.ExecuteNonQuery()

                l = l + 1
                ' After every 250 rows the line counter resets, j becomes non-zero so later
                ' updates also rewrite the series and sequence, and the target sequence moves up
                ' by one.
                If l >= 250 Then
                    l = 0
                    j = j + 1
                    iEvrakSira = iEvrakSira + 1
                    frmMesaj.MesajGoster(sMesaj & vbCrLf & i + 1 & "/" & arrSeriList.Count & vbCrLf & "Evrak Seri/Sıra:" & arrSeriList.Item(i) & "-" & iEvrakSira)
                End If
            Loop
            rst.Close()
            rst.Dispose()

        Next
        cmdW.Dispose()
        cmd.Dispose()
        cmdS.Dispose()

        ' The form is closed only after all documents are processed. If an error jumps to the
        ' handler, the form is not closed by this method.
        frmMesaj.Close()
        frmMesaj.Dispose()
        Application.DoEvents()


        Return True
Hata_Renamed:
        MsgBox("(V1_23) Hata:" & Err.Number & "-" & Err.Description)

        Return bReturn
    End Function

    ''' <summary>
    ''' Saves the current calendar year as the working year, both in the global and in settings.
    ''' </summary>
    Public Function V1_22() As Boolean
        'Çalışma yılı ekleniyor. Aksi halde İlerki yıl esnasında Endeks tablosundan kayıtlar silinmekte
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        glb_CalismaYili = Today.Year
        SaveSetting("glb_CalismaYili", CStr(glb_CalismaYili))
        Return True
Hata_Renamed:
        MsgBox("(V1_22) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Creates the invoice and collection link table with True, then constructs the count, account
    ''' movement and order classes. Apart from that table, the step's effect comes only from those
    ''' three constructors.
    ''' </summary>
    Public Function V1_21() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Create_tbFATURA_TAHSILAT_BAGLANTISI(True)

        'Bu versiyonda localde iken gelen siparişle ilgili hareketler uzak bilgisayardaki kayıttada olduğu için değiştiremememkte
        'Bunların WHERE şartı sadece RecNo ile tepit edilmemeli. Cihaz Db si no eklenmelidir
        Dim Obj As Object
        Dim objSayim As clsSAYIM_SONUCLARI
        Dim objSiparis As clsSIPARISLER
        objSayim = New clsSAYIM_SONUCLARI(False)
        Obj = New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
        objSiparis = New clsSIPARISLER(True, False)


        Return True
Hata_Renamed:

        MsgBox("(V1_21) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Delegates entirely to Create_STOKBAKIYE with True.
    ''' </summary>
    Public Function V1_20() As Boolean
        'STOK BAKİYE tablosu yoksa oluşturuluyor. Ve değiştirilen tblSKOK_BAKIYE kayıtları bu tabloya aktarılıyor. Daha sonra tblSTLOK_BAKIYE Delete from sorgusu ile boşaltılıyor
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Create_STOKBAKIYE(True)
        Return True
Hata_Renamed:

        MsgBox("(V1_20) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function


    ''' <summary>
    ''' The step's only action is constructing clsPROFORMA_SIPARISLER.
    ''' </summary>
    Public Function V1_19() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim obj As New clsPROFORMA_SIPARISLER(False)
        Return True
Hata_Renamed:

        MsgBox("(V1_19) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' The step's only action is constructing clsVERI_TABANLARI.
    ''' </summary>
    Public Function V1_18() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim obj As New clsVERI_TABANLARI(False)
        Return True
Hata_Renamed:

        MsgBox("(V1_18) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Calls Create_tbPrintDesigns with False and succeeds unless that call raises an error.
    ''' </summary>
    Public Function V1_17() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Create_tbPrintDesigns(False)
        Return True
Hata_Renamed:

        MsgBox("(V1_17) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Constructs clsRoot and clsSAYIM_SONUCLARI. Whatever cleanup this step performs happens
    ''' inside those constructors.
    ''' </summary>
    Public Function V1_16() As Boolean
        ' 1.15 (Garipdir bu versiyonda veritabanı creatinde yanlışlıkla static tablolar yaratılıyordu. Eski tablolarda bunlar var. SayimSonuclari CARI_HESAP_HAREKETLERI tabloları static olduğu için
        ' 1.16 da bunlar silinecek
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Dim obj As New clsRoot
        Dim obj2 As New clsSAYIM_SONUCLARI(False)

        Return True
Hata_Renamed:

        MsgBox("(V1_16) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' The step reports success only when Create_tbDOVIZ_KURLARI returns True.
    ''' </summary>
    Public Function V1_15() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        If Not Create_tbDOVIZ_KURLARI() Then
        Else
            Return True
        End If
Hata_Renamed:
        MsgBox("(V1_15) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function
    ''' <summary>
    ''' The step's only action is constructing clsRoot.
    ''' </summary>
    Public Function V1_14() As Boolean
        ' J_yazilim_versiyonu bir class ekleniyor. cihazdaki database hangi yazılım güncellemesinin yapıldığı bilgisini tutmaktadır
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim obj As New clsRoot

        Return True
Hata_Renamed:
        MsgBox("(V1_14) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function
    ''' <summary>
    ''' Adds five barcode columns through AddColumn. Text columns default to '' and integer columns
    ''' default to 0.
    ''' </summary>
    Public Function V1_13() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        'tblBarkodTanimlari tablosuna sevkiyat hareketlerinde kullanılacak yeni alanlar eklendi. bar_partikodu, bar_lotno, bar_serino_veya_bagkodu, bar_harrecid_dbcno, bar_harrecid_recno
        AddColumn("BARKOD_TANIMLARI", "bar_partikodu", "nVARCHAR(25)", "''")
        AddColumn("BARKOD_TANIMLARI", "bar_lotno", "INT", "0")
        AddColumn("BARKOD_TANIMLARI", "bar_serino_veya_bagkodu", "nVARCHAR(25)", "''")
        AddColumn("BARKOD_TANIMLARI", "bar_harrecid_dbcno", "INT", "0")
        AddColumn("BARKOD_TANIMLARI", "bar_harrecid_recno", "INT", "0")

        Return True
Hata_Renamed:

        MsgBox("(V1_13) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function
    ''' <summary>
    ''' Adds sym_birim_pntr to SAYIM_SONUCLARI only when INFORMATION_SCHEMA.COLUMNS has no row for
    ''' it. The clsSAYIM_SONUCLARI object is constructed before the check, so the check sees the
    ''' schema as it is after the constructor runs.
    ''' </summary>
    Public Function V1_12() As Boolean
        ' Bu sürümde SAYIM_SONUCLARI tablosuna sym_Birim_pntr alanı eklendi. Daha sonra bu nosu ile birimi bulunacak
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        Dim cmd As New SqlCeCommand
        Dim cmd2 As New SqlCeCommand
        Dim Obje As clsSAYIM_SONUCLARI
        Dim rst As SqlCeDataReader
        Dim bResult As Boolean
        bResult = False

        Obje = New clsSAYIM_SONUCLARI(False)

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'SAYIM_SONUCLARI' AND COLUMN_NAME ='sym_birim_pntr' "

        rst = cmd.ExecuteReader
        If rst.Read Then
            bResult = True
        End If
        rst.Close()
        rst.Dispose()
        cmd.Dispose()

        ' The UPDATE sets existing rows to 0, because with a nullable column the DEFAULT applies
        ' to new inserts and leaves existing rows NULL.
        If Not bResult Then
            cmd2.Connection = dbConnCE
            cmd2.CommandText = "ALTER TABLE SAYIM_SONUCLARI ADD sym_birim_pntr INT DEFAULT 0"
            cmd2.ExecuteNonQuery()
            cmd2.CommandText = "UPDATE SAYIM_SONUCLARI SET sym_birim_pntr = 0"
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        Return True
Hata_Renamed:
        MsgBox("(V1_12) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Calls Create_tbKULLANICILAR and succeeds unless that call raises an error.
    ''' </summary>
    Public Function V1_11() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        'Yeni database değiştiğinden table ı mevcut değilse yaratmak için..
        Create_tbKULLANICILAR()

        Return True
Hata_Renamed:
        MsgBox("(V1_11) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' On Error Resume Next ignores any failure of the DROP COLUMN, including a column that is
    ''' already gone, so this step always returns True and the chain always moves past 1.9.
    ''' </summary>
    Public Function V1_10() As Boolean
        On Error Resume Next

        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "ALTER TABLE STOKLAR DROP COLUMN sto_komisyon_hzmkodu "

        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Calls Create_tbSENETLER and succeeds unless that call raises an error.
    ''' </summary>
    Public Function V1_9() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        'Senetler  tanımlı tablo yoksa oluşturuyoruz
        Create_tbSENETLER()

        Return True
Hata_Renamed:
        MsgBox("(V1_9) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function
    ''' <summary>
    ''' Rebuilds tbCariAdres and tbCariYetkili through temporary copies: it copies the rows out,
    ''' drops the original, recreates it, copies the rows back and drops the copy. MID identities
    ''' are renumbered from 1, while the adr_RECno and mye_RECno values are carried over as they
    ''' were.
    ''' </summary>
    Public Function V1_8() As Boolean
        'Bu Versiyon değişikğinde tbCariAdres ve tbCariYetki tablolarında rec_ id si her kayıtta yeniden dağıtılıyordu.
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim cmd As New SqlCeCommand
        Dim cmdS As New SqlCeCommand
        Dim rst As SqlCeDataReader


        cmd.Connection = dbConnCE
        ' Two commands are needed because cmdS keeps a reader open while cmd runs the inserts for
        ' each row it returns.
        cmdS.Connection = dbConnCE
        'Yeni bir tablo yaratılıyor. RecNo Kaydı ile
        cmd.CommandText = "CREATE TABLE tbCariAdres2 (MID INT IDENTITY(1,1),adr_RECno INT DEFAULT 0 , adr_cari_kod nVARCHAR(25), adr_lastup_date DATETIME, adr_cadde nVARCHAR(50), adr_sokak nVARCHAR(50), adr_ilce nVARCHAR(15), adr_il nVARCHAR(15), adr_ulke nVARCHAR(15), adr_tel_bolge_kodu nVARCHAR(5), adr_tel_no1 nVARCHAR(10), adr_tel_no2 nVARCHAR(10), adr_tel_faxno nVARCHAR(10), adr_ozel_not nVARCHAR(50))"
        cmd.ExecuteNonQuery()

        cmdS.CommandText = "SELECT * FROM tbCariAdres"
        rst = cmdS.ExecuteReader
        Do While rst.Read
            cmd.CommandText = "INSERT INTO tbCariAdres2 (adr_RECno, adr_cari_kod , adr_lastup_date , adr_cadde, adr_sokak , adr_ilce , adr_il , adr_ulke, adr_tel_bolge_kodu , adr_tel_no1 , adr_tel_no2 , adr_tel_faxno , adr_ozel_not) " & _
            "VALUES (@adr_RECno, @adr_cari_kod, @adr_lastup_date, @adr_cadde, @adr_sokak, @adr_ilce, @adr_il, @adr_ulke, @adr_tel_bolge_kodu, @adr_tel_no1, @adr_tel_no2, @adr_tel_faxno, @adr_ozel_not)"
            ' Each row's values are bound by column name to the matching @ placeholders, after the
            ' previous row's parameters are cleared.
            AddReaderParameters(cmd, rst, "adr_RECno", "adr_cari_kod", "adr_lastup_date", "adr_cadde", "adr_sokak", "adr_ilce", "adr_il", "adr_ulke", "adr_tel_bolge_kodu", "adr_tel_no1", "adr_tel_no2", "adr_tel_faxno", "adr_ozel_not")

            cmd.ExecuteNonQuery()
        Loop
        rst.Close()
        rst.Dispose()
        ' Parameters are cleared before the DDL that follows, so stale row values are not attached
        ' to DROP or CREATE.
        cmd.Parameters.Clear()

        cmd.CommandText = "DROP TABLE tbCariAdres"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE TABLE tbCariAdres (MID INT IDENTITY(1,1) ,adr_RECno INT DEFAULT 0 , adr_cari_kod nVARCHAR(25), adr_lastup_date DATETIME, adr_cadde nVARCHAR(50), adr_sokak nVARCHAR(50), adr_ilce nVARCHAR(15), adr_il nVARCHAR(15), adr_ulke nVARCHAR(15), adr_tel_bolge_kodu nVARCHAR(5), adr_tel_no1 nVARCHAR(10), adr_tel_no2 nVARCHAR(10), adr_tel_faxno nVARCHAR(10), adr_ozel_not nVARCHAR(50))"
        cmd.ExecuteNonQuery()

        cmdS.CommandText = "SELECT * FROM tbCariAdres2"
        rst = cmdS.ExecuteReader
        Do While rst.Read
            cmd.CommandText = "INSERT INTO tbCariAdres (adr_RECno, adr_cari_kod , adr_lastup_date , adr_cadde, adr_sokak , adr_ilce , adr_il , adr_ulke, adr_tel_bolge_kodu , adr_tel_no1 , adr_tel_no2 , adr_tel_faxno , adr_ozel_not) " & _
            "VALUES (@adr_RECno, @adr_cari_kod, @adr_lastup_date, @adr_cadde, @adr_sokak, @adr_ilce, @adr_il, @adr_ulke, @adr_tel_bolge_kodu, @adr_tel_no1, @adr_tel_no2, @adr_tel_faxno, @adr_ozel_not)"
            AddReaderParameters(cmd, rst, "adr_RECno", "adr_cari_kod", "adr_lastup_date", "adr_cadde", "adr_sokak", "adr_ilce", "adr_il", "adr_ulke", "adr_tel_bolge_kodu", "adr_tel_no1", "adr_tel_no2", "adr_tel_faxno", "adr_ozel_not")

            cmd.ExecuteNonQuery()
        Loop
        rst.Close()
        rst.Dispose()
        cmd.Parameters.Clear()

        cmd.CommandText = "DROP TABLE tbCariAdres2"
        cmd.ExecuteNonQuery()

        'tbCariYEtkili için yaptırlıyor
        cmd.CommandText = "CREATE TABLE tbCariYetkili2 (MID INT IDENTITY(1,1) ,mye_RECno INT DEFAULT 0 , mye_lastup_date DATETIME, mye_cari_kod nVARCHAR(25), mye_isim nVARCHAR(30), mye_soyisim nVARCHAR(30), mye_cep_telno nVARCHAR(17))"
        cmd.ExecuteNonQuery()

        cmdS.CommandText = "SELECT * FROM tbCariYetkili"
        rst = cmdS.ExecuteReader
        Do While rst.Read
            cmd.CommandText = "INSERT INTO tbCariYetkili2 (mye_RECno , mye_lastup_date , mye_cari_kod , mye_isim , mye_soyisim , mye_cep_telno) VALUES (@mye_RECno, @mye_lastup_date, @mye_cari_kod, @mye_isim, @mye_soyisim, @mye_cep_telno)"
            AddReaderParameters(cmd, rst, "mye_RECno", "mye_lastup_date", "mye_cari_kod", "mye_isim", "mye_soyisim", "mye_cep_telno")
            cmd.ExecuteNonQuery()
        Loop
        rst.Close()
        rst.Dispose()
        cmd.Parameters.Clear()

        cmd.CommandText = "DROP TABLE tbCariYetkili"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE TABLE tbCariYetkili (MID INT IDENTITY(1,1) ,mye_RECno INT DEFAULT 0 , mye_lastup_date DATETIME, mye_cari_kod nVARCHAR(25), mye_isim nVARCHAR(30), mye_soyisim nVARCHAR(30), mye_cep_telno nVARCHAR(17))"
        cmd.ExecuteNonQuery()

        cmdS.CommandText = "SELECT * FROM tbCariYetkili2"
        rst = cmdS.ExecuteReader
        Do While rst.Read
            cmd.CommandText = "INSERT INTO tbCariYetkili (mye_RECno , mye_lastup_date , mye_cari_kod , mye_isim , mye_soyisim , mye_cep_telno) VALUES (@mye_RECno, @mye_lastup_date, @mye_cari_kod, @mye_isim, @mye_soyisim, @mye_cep_telno)"
            AddReaderParameters(cmd, rst, "mye_RECno", "mye_lastup_date", "mye_cari_kod", "mye_isim", "mye_soyisim", "mye_cep_telno")
            cmd.ExecuteNonQuery()
        Loop
        rst.Close()
        rst.Dispose()
        cmd.Parameters.Clear()

        cmd.CommandText = "DROP TABLE tbCariYetkili2"
        cmd.ExecuteNonQuery()

        cmd.Dispose()
        cmdS.Dispose()
        Return True
Hata_Renamed:
        MsgBox("(V1_8) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn

    End Function
    ''' <summary>
    ''' Adds 24 discount columns: for i = 1 to 6, both mIskonto and mIskontoYuzde are added to
    ''' tbSatis and to tbSatisSub, for example mIskonto3 when i is 3. Each ALTER is followed by an
    ''' UPDATE that sets existing rows to 0. There is no existence check, so the first ALTER that
    ''' fails jumps to the handler and the version stays at 1.6.
    ''' </summary>
    Public Function V1_7() As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False
        'Bu sürümde mIskonto1-6 alanları eklendi.
        'Fonksiyon doğrudan dbConnCE globa değişlenini kullaıyor

        Dim cmd As New SqlCeCommand
        'tbSatis ve tbSatisSub için mIskontu 1-6 eklendi
        cmd.Connection = dbConnCE
        Dim i As Int64
        For i = 1 To 6
            'tbSatis
            cmd.CommandText = "ALTER TABLE tbSatis ADD mIskonto" & i & "  FLOAT DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE tbSatis SET mIskonto" & i & " = 0 "
            cmd.ExecuteNonQuery()
            'tbSatis
            cmd.CommandText = "ALTER TABLE tbSatis ADD mIskontoYuzde" & i & "  FLOAT DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE tbSatis SET mIskontoYuzde" & i & " = 0 "
            cmd.ExecuteNonQuery()

            'tbSatisSub
            cmd.CommandText = "ALTER TABLE tbSatisSub ADD mIskonto" & i & "  FLOAT DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE tbSatisSub SET mIskonto" & i & " = 0 "
            cmd.ExecuteNonQuery()
            'tbSatisSub
            cmd.CommandText = "ALTER TABLE tbSatisSub ADD mIskontoYuzde" & i & "  FLOAT DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE tbSatisSub SET mIskontoYuzde" & i & " = 0 "
            cmd.ExecuteNonQuery()
        Next


        Return True
Hata_Renamed:
        MsgBox("(V1_7) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Adds a multiplier column with default 1 to two sub-tables. If the second ALTER fails, the
    ''' first column stays added while the step returns False.
    ''' </summary>
    Public Function V1_6() As Boolean
        On Error GoTo Hata_Renamed
        'Bu sürümde tbSatisSub ve tbAmbarSub'a sth_katsayi alanı eklendi.
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim bReturn As Boolean = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "alter table tbSatisSub ADD sth_katsayi float DEFAULT 1"
            .ExecuteNonQuery()

            .CommandText = "alter table tbAmbarSub ADD sth_katsayi float DEFAULT 1"
            .ExecuteNonQuery()
        End With

        Return True
Hata_Renamed:
        MsgBox("V1_6 versiyon değişimi Hatalı")
        Return bReturn
    End Function

    ''' <summary>
    ''' One ALTER adds two balance columns to tbStok, and a second ALTER adds a one-character column
    ''' with default '+' to tbSatisSub.
    ''' </summary>
    Public Function V1_5() As Boolean
        'Bu sürümde tbStok'a stok_bakiye, stok_islem_bakiye ve tbSatisSub'a sTersStokIslemTipi eklendi
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim bReturn As Boolean = False
        On Error GoTo Hata_Renamed
        With cmd
            .Connection = dbConnCE
            ' Here On Error is set after the command is created, so an error during construction
            ' would not reach the handler.
            .CommandText = "alter table tbStok ADD stok_bakiye float DEFAULT 0, stok_islem_bakiye float DEFAULT 0"
            .ExecuteNonQuery()

            .CommandText = "alter table tbSatisSub ADD sTersStokIslemTipi nVARCHAR(1) DEFAULT '+'"
            .ExecuteNonQuery()
        End With

        Return True
Hata_Renamed:
        MsgBox("V1_5 versiyon değişimi Hatalı")
        Return bReturn
    End Function

    ''' <summary>
    ''' Adds one text column with default '' to tbSatis.
    ''' </summary>
    Public Function V1_4() As Boolean
        On Error GoTo Hata_Renamed
        'Bu sürümde tbSatis'e sAltIndAciklama alanı eklendi.
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim bReturn As Boolean = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "alter table tbSatis ADD sAltIndAciklama nVARCHAR(20) DEFAULT ''"
            .ExecuteNonQuery()
        End With

        Return True
Hata_Renamed:
        MsgBox("V1_4 versiyon değişimi Hatalı")
        Return bReturn
    End Function

    ''' <summary>
    ''' Adds a unit column to tbAmbar with no default value.
    ''' </summary>
    Public Function V1_3() As Boolean
        On Error GoTo Hata_Renamed
        'Bu sürümde tbAmbar'a sBirim alanı eklendi.
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim bReturn As Boolean = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "alter table tbAmbar ADD sBirim nVARCHAR(10)"
            .ExecuteNonQuery()
        End With

        Return True
Hata_Renamed:
        MsgBox("V1_3 versiyon değişimi Hatalı")
        Return bReturn
    End Function

    ''' <summary>
    ''' A single ALTER adds ten tax columns, mTkdv1 to mTkdv10, each defaulting to 0.
    ''' </summary>
    Public Function V1_2() As Boolean
        'Bu sürümde tbSatis'e mTkdv1-10 alanları eklendi.
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim bReturn As Boolean = False
        On Error GoTo Hata_Renamed
        With cmd
            .Connection = dbConnCE
            .CommandText = "alter table tbSatis ADD mTkdv1 FLOAT DEFAULT 0, mTkdv2 FLOAT DEFAULT 0, mTkdv3 FLOAT DEFAULT 0, mTkdv4 FLOAT DEFAULT 0, mTkdv5 FLOAT DEFAULT 0, mTkdv6 FLOAT DEFAULT 0, mTkdv7 FLOAT DEFAULT 0, mTkdv8 FLOAT DEFAULT 0, mTkdv9 FLOAT DEFAULT 0, mTkdv10 FLOAT DEFAULT 0"
            .ExecuteNonQuery()
        End With

        Return True
Hata_Renamed:
        MsgBox("V1_2 versiyon değişimi Hatalı")
        Return bReturn

    End Function

    ''' <summary>
    ''' Adds one percentage column with default 0 to tbSatis. This is the first step of the chain
    ''' and runs right after a fresh install is set to 1.0.
    ''' </summary>
    Public Function V1_1() As Boolean
        'Bu sürümde tbSatis'e mAltIndYuzde alanı eklendi.
        'Fonksiyon doğrudan dbConnCE global değişkenini kullaıyor
        Dim cmd As New SqlCeCommand
        Dim bReturn As Boolean = False
        On Error GoTo Hata_Renamed
        With cmd
            .Connection = dbConnCE
            .CommandText = "alter table tbSatis ADD mAltIndYuzde FLOAT DEFAULT 0 "
            .ExecuteNonQuery()
        End With

        Return True
Hata_Renamed:
        MsgBox("V1_1 versiyon değişimi Hatalı")
        Return bReturn

    End Function

    ''' <summary>
    ''' Adds a column only when its table exists and the column does not. Returns False when the
    ''' table is missing or when an error occurs, and True when the column was already present or
    ''' has been added. sType and sDefault are placed into the SQL as written, so a text default
    ''' must carry its own quotes, as in "''".
    ''' </summary>
    Public Function AddColumn(ByVal sTableName As String, ByVal sColumnName As String, ByVal sType As String, ByVal sDefault As String) As Boolean
        On Error GoTo Hata_Renamed
        Dim bReturn As Boolean = False

        Dim obj1 As New SqlCeCommand
        Dim obj2 As New SqlCeCommand
        Dim rst As SqlCeDataReader
        Dim bFind1 As Boolean = False
        Dim bFind2 As Boolean = False

        ' Names are trimmed before they are used both as query parameters and as text inside the
        ' ALTER and UPDATE statements.
        sColumnName = Trim(sColumnName)
        sTableName = Trim(sTableName)


        obj1.Connection = dbConnCE
        obj1.CommandText = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @table"
        obj1.Parameters.AddWithValue("@table", sTableName)
        rst = obj1.ExecuteReader
        ' Reading any COLUMNS row for the table name shows that the table exists.
        If rst.Read Then
            bFind2 = True
        End If
        rst.Close()
        rst.Dispose()

        If Not bFind2 Then
            Return bReturn
        End If

        ' The same command is reused, so @table stays bound and only @column is added for this
        ' query.
        obj1.CommandText = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @table AND COLUMN_NAME = @column"
        obj1.Parameters.AddWithValue("@column", sColumnName)
        rst = obj1.ExecuteReader

        If rst.Read Then
            bFind1 = True
        End If
        rst.Close()
        rst.Dispose()

        obj1.Dispose()


        If bFind1 = False Then
            obj2.Connection = dbConnCE
            ' Example: AddColumn("SIPARISLER", "sip_cari_grupno", "INT", "0") runs "ALTER TABLE
            ' SIPARISLER ADD sip_cari_grupno INT DEFAULT 0" and then "UPDATE SIPARISLER SET
            ' sip_cari_grupno = 0", which fills rows that already existed.
            obj2.CommandText = "ALTER TABLE " & sTableName & " ADD " & sColumnName & " " & sType & " DEFAULT " & sDefault
            obj2.ExecuteNonQuery()
            obj2.CommandText = "UPDATE " & sTableName & " SET " & sColumnName & " = " & sDefault
            obj2.ExecuteNonQuery()
            obj2.Dispose()
        End If

        Return True
Hata_Renamed:
        ' Closes the reader if the error happened while it was open, then reports the error and
        ' returns False.
        If Not rst Is Nothing Then rst.Close()
        MsgBox("(AddColumn) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    Private Sub AddReaderParameters(ByVal cmd As SqlCeCommand, ByVal rst As SqlCeDataReader, ByVal ParamArray sColumns() As String)
        cmd.Parameters.Clear()
        For Each sColumn As String In sColumns
            cmd.Parameters.AddWithValue("@" & sColumn, rst(sColumn))
        Next
    End Sub
End Module
