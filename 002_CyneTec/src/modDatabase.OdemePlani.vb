' Keeps a local SQL Server CE copy of payment-plan discounts taken from the remote SQL Server, and
' serves lookups built on that local store. Download_OdemePlaniIskonto makes sure the local
' discount table exists, empties it, then copies the Iskonto1 to Iskonto6 custom-data rows of each
' payment plan into it. GetOdemePlaniIskonto reads one of those values back, so it only returns
' real values after a download has run. LoadCombo_OdemePlani fills a combo box with the local
' payment plans and with negative day-count plans from the discount definitions.
' Create_tbPrintDesigns makes sure the local print design table exists, or rebuilds it. Every
' routine uses the shared dbConnCE connection without opening it, and reports errors in a message
' box instead of raising them.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Partial Module modDatabase


    Public Sub Download_OdemePlaniIskonto()
        On Error GoTo Err_
        '--------------------------------------
        Dim  myCmd As New SqlCeCommand
        Dim msCMD As New SqlClient.SqlCommand
        ' Set only when this routine opens the remote connection itself, so StopDBConn runs only
        ' then, both at the normal end and in Err_; a connection the caller already opened is left
        ' open.
        Dim bCekirdekErp As Boolean = False
        Dim bExists As Boolean = False
        '--------------------------------------


        If dbConn.State <> ConnectionState.Open Then
            ' If the remote connection cannot be opened, the sub stops here before the local table
            ' is touched, so the previous local copy survives.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Sub
            End If
            bCekirdekErp = True
        End If

        '--------------------------------------
        myCmd.Connection = dbConnCE
        '--------------------------------------

        '--------------------------------------
        myCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                            "WHERE TABLE_NAME ='ODEME_PLANLARI_ISKONTOLAR'"

        ' Any row returned from INFORMATION_SCHEMA.TABLES means the table already exists in the
        ' local database.
        Dim dr As SqlCeDataReader = myCmd.ExecuteReader()
        If dr.Read() Then
            bExists = True
        End If
        dr.Close()
        dr.Dispose()
        myCmd.Dispose()
        '--------------------------------------

        If bExists = False Then
            myCmd = New SqlCeCommand
            myCmd.Connection = dbConnCE
            ' This schema is repeated in GetOdemePlaniIskonto; either routine may create the table
            ' first, so the two definitions must be changed together.
            myCmd.CommandText = "CREATE TABLE ODEME_PLANLARI_ISKONTOLAR " & _
                                "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                                "TableID INT DEFAULT 0," & _
                                "RecID_DBCno INT DEFAULT 0," & _
                                "RecID_RECno INT DEFAULT 0," & _
                                "FieldName nVARCHAR(40) DEFAULT ''," & _
                                "odp_no INT DEFAULT 0," & _
                                "mValue FLOAT DEFAULT 0" & _
                                ") "
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
        End If

        myCmd = New SqlCeCommand
        myCmd.Connection = dbConnCE

        ' Every download replaces the local copy instead of appending to it. If a later step
        ' fails, the table is left empty or only partly filled until the next successful download.
        myCmd.CommandText = "DELETE FROM ODEME_PLANLARI_ISKONTOLAR "

        myCmd.ExecuteNonQuery()

        '------------------------------------------------
        Dim sqlDr As SqlClient.SqlDataReader
        msCMD.Connection = dbConn
        ' The join matches custom data to payment plans on the record number, and the filter keeps
        ' only TableID 72 and the six discount field names. A FieldData value that will not
        ' CONVERT to FLOAT makes the server query fail, which jumps to Err_ with the copy
        ' incomplete.
        msCMD.CommandText = "SELECT     mye_CustomData.TableID, mye_CustomData.RecID_DBCno, " & _
                            "mye_CustomData.RecID_RECno, mye_CustomData.FieldName, " & _
                            "CONVERT(FLOAT,mye_CustomData.FieldData) AS mData, " & _
                            " ODEME_PLANLARI.odp_no, ODEME_PLANLARI.odp_kodu, ODEME_PLANLARI.odp_adi " & _
                            "FROM         mye_CustomData INNER JOIN " & _
                            "                      ODEME_PLANLARI ON mye_CustomData.RecID_RECno = ODEME_PLANLARI.odp_RECno " & _
                            "WHERE     (mye_CustomData.TableID = 72) " & _
                            "AND (mye_CustomData.FieldName = 'Iskonto1' OR " & _
                            "mye_CustomData.FieldName = 'Iskonto2' OR " & _
                            "mye_CustomData.FieldName = 'Iskonto3' OR " & _
                            "mye_CustomData.FieldName = 'Iskonto4' OR " & _
                            "mye_CustomData.FieldName = 'Iskonto5' OR " & _
                            "mye_CustomData.FieldName = 'Iskonto6')"
        sqlDr = msCMD.ExecuteReader()
        '--------------------------------------------------------------------
        While sqlDr.Read()
            myCmd.CommandText = "INSERT INTO ODEME_PLANLARI_ISKONTOLAR " & _
                                "(TableID,RecID_DBCno,RecID_RECno,FieldName,odp_no,mValue) " & _
                                "VALUES (@TableID,@RecID_DBCno,@RecID_RECno,@FieldName,@odp_no,@mValue)"
            ' The same command object is reused for every row, so the previous row's parameters
            ' are cleared before new ones are added; without this, AddWithValue would pile up
            ' duplicate names.
            myCmd.Parameters.Clear()
            myCmd.Parameters.AddWithValue("@TableID", IfDBNull(sqlDr("TableID"), 0))
            myCmd.Parameters.AddWithValue("@RecID_DBCno", IfDBNull(sqlDr("RecID_DBCno"), 0))
            myCmd.Parameters.AddWithValue("@RecID_RECno", IfDBNull(sqlDr("RecID_RECno"), 0))
            ' Single quotes in the field name become spaces before storing, so a name containing a
            ' quote is saved in changed form.
            myCmd.Parameters.AddWithValue("@FieldName", Replace(IfDBNull(sqlDr("FieldName"), ""), "'", " "))
            myCmd.Parameters.AddWithValue("@odp_no", IfDBNull(sqlDr("odp_no"), 0))
            ' A null mData is stored as 0, so a missing discount and a zero discount look the same
            ' locally.
            myCmd.Parameters.AddWithValue("@mValue", CDbl(IfDBNull(sqlDr("mData"), 0)))
            myCmd.ExecuteNonQuery()
        End While
        sqlDr.Close()
        '---------------------------------------------------------------------------
        myCmd.Dispose()

        If bCekirdekErp = True Then StopDBConn()

        Exit Sub
Err_:
        ' sqlDr is Nothing when the error comes before the server reader is opened.
        If sqlDr Is Nothing = False Then sqlDr.Close()
        If bCekirdekErp = True Then StopDBConn()
        MsgBox("(Download_OdemePlaniIskonto) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns discount number IskontoNo of payment plan OdemePlanNo from the local copy, or 0 when
    ''' no row matches or an error occurs. For example, OdemePlanNo 5 and IskontoNo 2 select mValue
    ''' WHERE FieldName Like 'Iskonto2' AND odp_no = 5. If several rows match, only the first one
    ''' read is used.
    ''' </summary>
    Public Function GetOdemePlaniIskonto(ByVal OdemePlanNo As Long, ByVal IskontoNo As Long) As Double
        On Error GoTo Err_
        '------------------------------------------------
        Dim myCmd As New SqlCeCommand
        Dim msCmd As New SqlClient.SqlCommand
        Dim bCekirdekERP As Boolean = False
        Dim bExists As Boolean = False
        '------------------------------------------------
        myCmd.Connection = dbConnCE

        '--------------------------------------
        myCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                            "WHERE TABLE_NAME ='ODEME_PLANLARI_ISKONTOLAR'"

        Dim dr As SqlCeDataReader = myCmd.ExecuteReader()
        If dr.Read() Then
            bExists = True
        End If
        dr.Close()
        dr.Dispose()
        myCmd.Dispose()
        '--------------------------------------

        If bExists = False Then
            myCmd = New SqlCeCommand
            myCmd.Connection = dbConnCE
            myCmd.CommandText = "CREATE TABLE ODEME_PLANLARI_ISKONTOLAR " & _
                                "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                                "TableID INT DEFAULT 0," & _
                                "RecID_DBCno INT DEFAULT 0," & _
                                "RecID_RECno INT DEFAULT 0," & _
                                "FieldName nVARCHAR(40) DEFAULT ''," & _
                                "odp_no INT DEFAULT 0," & _
                                "mValue FLOAT DEFAULT 0" & _
                                ") "
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
        End If


        GetOdemePlaniIskonto = 0
        myCmd = New SqlCeCommand
        myCmd.Connection = dbConnCE
        ' The numbers are joined straight into the SQL text; because both are Long, only digits
        ' and a possible minus sign can appear.
        myCmd.CommandText = "SELECT mValue FROM ODEME_PLANLARI_ISKONTOLAR " & _
                            "WHERE FieldName Like 'Iskonto" & IskontoNo & "' AND odp_no = " & OdemePlanNo
        dr = myCmd.ExecuteReader()
        If dr.Read Then
            GetOdemePlaniIskonto = IfDBNull(dr("mValue"), 0)
        End If
        dr.Close()
        dr.Dispose()
        myCmd.Dispose()

        Exit Function
Err_:
        MsgBox("(GetOdemePlaniIskonto) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Clears the combo box, adds a fixed cash entry, the local payment plans and any negative
    ''' day-count plans, and then selects the cash entry. Every item has the form "number,text",
    ''' with the number before the comma.
    ''' </summary>
    Public Sub LoadCombo_OdemePlani(ByVal cbo As ComboBox)
        On Error GoTo Err_
        '----------------------------------------
        Dim myData As clsODEME_PLANLARI
        Dim myCmd As New SqlCeCommand
        '----------------------------------------

        myData = New clsODEME_PLANLARI(True)
        '----------------------------------------
        cbo.Items.Clear()
        cbo.Items.Add("0,PEŞİN")

        myCmd.Connection = dbConnCE
        myCmd.CommandText = "SELECT odp_no,odp_kodu,odp_adi FROM ODEME_PLANLARI ORDER BY odp_no"
        Dim dr As SqlCeDataReader = myCmd.ExecuteReader()

        While dr.Read()
            ' Produces items such as "3,K1-Name" from odp_no 3, odp_kodu K1 and odp_adi Name.
            cbo.Items.Add(IfDBNull(dr("odp_no"), 0) & "," & IfDBNull(dr("odp_kodu"), "") & "-" & IfDBNull(dr("odp_adi"), ""))
        End While
        dr.Close()
        dr.Dispose()

        'ayrıca faturadaki vadesi varsa ve cari kart seçilmemişse..
        myCmd.CommandText = "SELECT DISTINCT isk_uygulama_odeme_plani " & _
                            " FROM         STOK_CARI_ISKONTO_TANIMLARI " & _
                            " WHERE(isk_uygulama_odeme_plani < 0)"
        dr = myCmd.ExecuteReader()
        While dr.Read()
            ' A stored value of -30 becomes "-30,30-Gün": the value before the comma keeps its
            ' sign, while the text shows its absolute value as a number of days.
            cbo.Items.Add(IfDBNull(dr("isk_uygulama_odeme_plani"), 0) & "," & Math.Abs(CInt(IfDBNull(dr("isk_uygulama_odeme_plani"), ""))) & "-Gün")
        End While
        dr.Close()
        dr.Dispose()

        myCmd.Dispose()
        '----------------------------------------

        cbo.SelectedIndex = 0

        Exit Sub
Err_:
        ' dr is Nothing if the error happens before the first reader is opened, so it is closed
        ' only when it exists.
        If dr Is Nothing = False Then dr.Close()
        MsgBox("(LoadCombo_OdemePlani) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Returns True when tbPrintDesigns already exists or has just been created. With
    ''' bForceRecreate set, an existing table is dropped first and rebuilt empty, so all of its
    ''' stored designs are lost.
    ''' </summary>
    Public Function Create_tbPrintDesigns(Optional ByVal bForceRecreate As Boolean = False) As Boolean
        On Error GoTo Err_
        '-------------------------------------
        Dim myCmd As SqlCeCommand
        Create_tbPrintDesigns = False
        myCmd = New SqlCeCommand
        Dim bExists As Boolean = False
        '------------------------------------

        myCmd.Connection = dbConnCE
        '--------------------------------------
        myCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                            "WHERE TABLE_NAME ='tbPrintDesigns'"

        Dim dr As SqlCeDataReader = myCmd.ExecuteReader()
        If dr.Read() Then
            bExists = True
        End If
        dr.Close()
        dr.Dispose()
        myCmd.Dispose()
        '--------------------------------------

        If bExists = True And bForceRecreate = True Then
            myCmd = New SqlCeCommand
            myCmd.Connection = dbConnCE
            myCmd.CommandText = "DROP TABLE tbPrintDesigns"
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
            bExists = False
        End If


        If bExists = False Then
            myCmd = New SqlCeCommand
            myCmd.Connection = dbConnCE
            myCmd.CommandText = "CREATE TABLE tbPrintDesigns " & _
                                "(MID INT IDENTITY(1,1)," & _
                                "prn_RECno INT DEFAULT 0, " & _
                                "prn_lastup_date DATETIME , " & _
                                "prn_ana_evrak_turu INT DEFAULT 0, " & _
                                "prn_dizayn_adi nVARCHAR(50)" & _
                                ")"
            myCmd.ExecuteNonQuery()
            myCmd.Dispose()
        End If
        ' Return leaves the function before Err_. On the error path, execution runs on to End
        ' Function with the False value set at the start.
        Return True

Err_:
        MsgBox("(Create_tbPrintDesigns) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Module
