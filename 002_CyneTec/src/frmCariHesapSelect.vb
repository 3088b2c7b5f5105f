' A Windows CE dialog that searches customer accounts in CARI_HESAPLAR by code or title, lets the
' user pick one and hands it back through the public cCARI_HESAPLAR object and Result. The caller
' sets EvrakTuru and nPerRecNo and then calls FormSelect, which builds the grid, may run the
' search at once, and shows the form modally until Sec closes it with Ok or Kapat closes it with
' Cancel. RefreshList fills the shared DataTable dt from either the remote SqlClient connection
' dbConn or the local SQL Server CE connection dbConnCE, chosen by glb_OnlineCariKart, and can
' narrow the list to today's visit route in tbRoot. Clicking a row can open a detail panel that
' pulls address, balance, order total, risk and credit limit through the same online/local split.
' Two user preferences, list-on-open and sort-by-code, are read from settings in the constructor
' and written back when the form closes.
Imports System.Data.SqlClient
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe

Public Class frmCariHesapSelect

    ''' <summary>
    ''' Stays Cancel unless Sec gets past both lock checks, so a caller should read cCARI_HESAPLAR
    ''' only when this is Ok.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Loaded by Sec through Select_Local or Select_Online, from the cari_RECno of the grid's
    ''' current row.
    ''' </summary>
    Public cCARI_HESAPLAR As New clsCARI_HESAPLAR(True, False)
    ''' <summary>
    ''' Used only by the online, non-sequential route query, where it filters tbRoot on nPersonelID.
    ''' </summary>
    Public nPerRecNo As Long
    ''' <summary>
    ''' When this is Tahsilat_Tahsilat, Sec lets a locked account be chosen; every other value
    ''' blocks it.
    ''' </summary>
    Public EvrakTuru As typEvrakTuru
    ''' <summary>
    ''' Kept as 0/1 integers so they round-trip through GetSetting and SaveSetting; FormSelect
    ''' treats only the value 1 as on.
    ''' </summary>
    Dim bCariAcilistaListele As Integer = 0
    Dim bCariHesaplariKodaGoreSirala As Integer = 0

    Public Sub New()
        MyBase.New()

        'Bu çađrý Windows Forms'u Tasarýmcýsý için gereklidir.
        InitializeComponent()

        'InitializeComponent()çađrýsýndan sonra herhangi bir ilk baţlatma kodunu ekleyin

        Create_CARI_HESAPLAR_BAKIYE(False)
        Create_CARI_HESAPLAR_RISK_BAKIYE(False)
        Dim sValue As String

        ' A missing setting comes back as "", which IsNumeric rejects, so it becomes 0; a stored
        ' "1" becomes 1 and a stored "abc" becomes 0.
        sValue = GetSetting("bCariAcilistaListele", "")
        If IsNumeric(sValue) Then
            bCariAcilistaListele = CInt(sValue)
        Else
            bCariAcilistaListele = 0
        End If


        sValue = GetSetting("bCariHesaplariKodaGoreSirala", "")
        If IsNumeric(sValue) Then
            bCariHesaplariKodaGoreSirala = CInt(sValue)
        Else
            bCariHesaplariKodaGoreSirala = 0
        End If

        ' Permission flags equal to 0 disable a button or hide a label once, here; FormSelect can
        ' later disable Yeni and Duzelt further for online mode but nothing re-enables them.
        If kisit_CariYeni = 0 Then cmdYeni.Enabled = False
        If kisit_CariDuzeltme = 0 Then cmdDuzelt.Enabled = False
        If kisit_CariDokum = 0 Then cmdRapor.Enabled = False
        If kisit_CariBakiye = 0 Then lblBakiye.Visible = False
        If kisit_CariSipBakiye = 0 Then lblSiparisBakiye.Visible = False
        If kisit_CariRisk1 = 0 Then lblRisk1.Visible = False
        If kisit_CariRisk2 = 0 Then lblRisk2.Visible = False
    End Sub

    ''' <summary>
    ''' Initialize_DataGrid must run before any search, because RefreshList clones dt and the grid's
    ''' table style is keyed to dt's name. ShowDialog blocks until Sec or Kapat closes the form.
    ''' </summary>
    Public Sub FormSelect()

        Call Initialize_DataGrid()

        ' In online mode new and edit are turned off whatever the permission flags say.
        If glb_OnlineCariKart = 1 Then
            cmdYeni.Enabled = False
            cmdDuzelt.Enabled = False
        End If

        ' The automatic search calls cmdBul_Click while bCariAcilistaListele is 1, so the
        ' empty-filter confirmation is skipped.
        If bCariAcilistaListele = 1 Then
            chkAcilistaListele.Checked = True
            Call cmdBul_Click(Nothing, Nothing)
        Else
            chkAcilistaListele.Checked = False
        End If

        If bCariHesaplariKodaGoreSirala = 1 Then
            chkCariHesaplariKodaGoreSirala.Checked = True
        Else
            chkCariHesaplariKodaGoreSirala.Checked = False
        End If

        txtCariKod.Focus()
        Me.ShowDialog()


    End Sub

    ''' <summary>
    ''' The grid's table, created once by Initialize_DataGrid and cleared and refilled by each
    ''' RefreshList; Rapor, txtCariKod_KeyDown and GetCariDetay declare their own local dt that
    ''' shadows this one and read the grid's DataSource instead.
    ''' </summary>
    Dim dt As DataTable
    Private Sub Initialize_DataGrid()
        On Error GoTo Hata

        dt = New DataTable("CARI_HESAPLAR")

        Dim fColumns As New ArrayList
        Dim fColumn As clsDataGridColumns

        ' The column order here matches the SELECT order in RefreshList: index 0 cari_RECno, 1
        ' cari_kod, 2 cari_unvan1, 3 cari_unvan2, 4 cari_fatura_adres_no. Sec, Duzelt, Incele and
        ' btnSiparisler read index 0; Rapor and GetCariDetay read 1, 2 and 4. A width of 0 hides
        ' the ID and address-number columns while keeping them readable.
        fColumn = New clsDataGridColumns
        With fColumn
            .MappingName = "cari_RECno"
            .HeaderText = ""
            .Type = eType._INTEGER
            .Width = 0
        End With
        fColumns.Add(fColumn)

        fColumn = New clsDataGridColumns
        With fColumn
            .MappingName = "cari_kod"
            .HeaderText = "Cari kod"
            .Type = eType._STRING
            .Width = 80
        End With
        fColumns.Add(fColumn)

        fColumn = New clsDataGridColumns
        With fColumn
            .MappingName = "cari_unvan1"
            .HeaderText = "Ünvan"
            .Type = eType._STRING
            .Width = 180
        End With
        fColumns.Add(fColumn)

        fColumn = New clsDataGridColumns
        With fColumn
            .MappingName = "cari_unvan2"
            .HeaderText = "Ünvan 2"
            .Type = eType._STRING
            .Width = 120
        End With
        fColumns.Add(fColumn)

        fColumn = New clsDataGridColumns
        With fColumn
            .MappingName = "cari_fatura_adres_no"
            .HeaderText = ""
            .Type = eType._INTEGER
            .Width = 0
        End With
        fColumns.Add(fColumn)

        ' The style is built for the name "CARI_HESAPLAR", the name of dt and of every clone of
        ' it.
        dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, fColumns))
        dgList.RowHeadersVisible = False
        ' Display-only, with no new-row line: with one, Mono's read-only grid fails when an empty list gets the focus.
        dgList.ReadOnly = True
        dt.DefaultView.AllowNew = False
        ' An empty list until the search binds dt: Mono's grid needs one when the focus leaves it.
        dgList.DataSource = New ArrayList

        Exit Sub
Hata:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Call Kapat()
    End Sub

    ''' <summary>
    ''' Builds the filter text sc and the ORDER BY, picks one of several SELECT statements by data
    ''' location and route settings, fills dt and binds it to the grid. Errors jump to Hata, which
    ''' shows the message and leaves the grid on the empty clone bound at the start.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo Hata
        Dim bDataExist As Boolean
        Dim bConnOpenHere As Boolean = False
        Dim bSiraliZiyaret As Boolean = False
        Dim _nCariKartId As Long
        Dim _nCariKartIDSon As Long
        Dim bIsFilter As Boolean
        Dim com As New SqlCeCommand
        Dim com2 As New SqlCeCommand
        Dim com3 As New SqlCeCommand

        bDataExist = True

        ' Unbound during the fill: a grid bound to an empty list that gets its first row ignores every later change of
        ' its current row under Mono. An empty copy of dt with no new-row line, so an early exit leaves it bound and the
        ' table style keeps its columns (Mono empties them when the grid takes a list of another name).
        dgList.DataSource = New DataView(dt.Clone()) With {.AllowNew = False}
        dt.Rows.Clear()

        ' sc is a chain of " AND ..." pieces appended after "WHERE 1=1" or another WHERE, with
        ' every single quote in a value doubled.
        Dim sc As String = ""

flag1:

        ' The global start and end codes bound cari_kod inclusively, compared as strings.
        If sStartCariKod <> "" Then
            sc = sc & " AND CARI_HESAPLAR.cari_kod >='" & Replace(sStartCariKod, "'", "''") & "' "
        End If

        If sEndCariKod <> "" Then
            sc = sc & " AND CARI_HESAPLAR.cari_kod <='" & Replace(sEndCariKod, "'", "''") & "' "
        End If

        ' optKod searches the code, otherwise the first title line. Example: with optKod checked
        ' and bIsFilter False, the text ab'c adds " AND CARI_HESAPLAR.cari_kod Like '%ab''c%' ".
        ' The non-filter branch tests the untrimmed text but appends the trimmed one, so text of
        ' only spaces adds Like '%%', which matches every non-null value.
        If optKod.Checked = True Then
            If bIsFilter = True Then
                If Trim(txtCariKod.Text) <> "" Then
                    sc = sc & " AND CARI_HESAPLAR.cari_kod = '" & Replace(Trim(txtCariKod.Text), "'", "''") & "' "
                End If
            Else
                If txtCariKod.Text <> "" Then
                    sc = sc & " AND CARI_HESAPLAR.cari_kod Like '%" & Replace(Trim(txtCariKod.Text), "'", "''") & "%' "
                End If
            End If
        Else
            If bIsFilter = True Then
                If Trim(txtCariKod.Text) <> "" Then
                    sc = sc & " AND CARI_HESAPLAR.cari_unvan1 = '" & Replace(Trim(txtCariKod.Text), "'", "''") & "' "
                End If
            Else
                If txtCariKod.Text <> "" Then
                    sc = sc & " AND CARI_HESAPLAR.cari_unvan1 Like '%" & Replace(Trim(txtCariKod.Text), "'", "''") & "%' "
                End If
            End If
        End If

        ' Read from the field rather than the settings, so toggling the checkbox takes effect on
        ' the next search without reopening the form.
        Dim sSira As String
        If bCariHesaplariKodaGoreSirala = 1 Then
            sSira = " ORDER BY cari_kod"
        Else
            sSira = " ORDER BY cari_unvan1"
        End If

        Dim sSQL As String

        ' Online: dbConn is opened if needed and, only when opened here, closed after the fill.
        If glb_OnlineCariKart = 1 Then

            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bConnOpenHere = True
                End If
            End If

            'Siralı ziyaretten kullanılacak olan deđerler
            If glb_RootTakibiYapilsin = 1 Then

                ' The route information is always read from the local dbConnCE, even in online
                ' mode. The first tbRoot row for today and this representative decides sequential
                ' visiting when its bSiraliZiyaret is 1.
                com.Connection = dbConnCE
                com.CommandText = "SELECT bSiraliZiyaret " & _
                    " FROM tbRoot " & _
                    " WHERE bDeleted = 0 AND sPersonelKod ='" & Replace(glb_CariTemsilciKodu, "'", "''") & "' AND dtTarih = " & SQLDateTime(Date.Today) & ""

                Dim reader As SqlCeDataReader = com.ExecuteReader
                If reader.Read Then
                    If reader.Item("bSiraliZiyaret") = 1 Then
                        bSiraliZiyaret = True
                    End If
                End If
                reader.Close()
                reader.Dispose()
                com.Dispose()

                If bSiraliZiyaret Then

                    ' The last completed stop (bGorevTamam 1, highest nSiraNo) goes into
                    ' _nCariKartIDSon.
                    com2.Connection = dbConnCE
                    com2.CommandText = "SELECT     nCariKartID, bSiraliZiyaret " & _
                        " FROM tbRoot " & _
                        " WHERE     bDeleted = 0 AND bGorevTamam = 1 AND  sPersonelKod ='" & Replace(glb_CariTemsilciKodu, "'", "''") & "'  AND dtTarih = " & SQLDateTime(Date.Today) & "" & _
                        "  ORDER BY nSiraNo DESC"

                    Dim reader2 As SqlCeDataReader = com2.ExecuteReader
                    If reader2.Read Then
                        _nCariKartIDSon = reader2.Item("nCariKartID")
                    End If
                    reader2.Close()
                    reader2.Dispose()
                    com2.Dispose()

                    ' The first open stop (bGorevTamam 0, lowest nSiraNo) goes into _nCariKartId.
                    com3.Connection = dbConnCE
                    com3.CommandText = "SELECT     nCariKartID " & _
                        " FROM tbRoot " & _
                        " WHERE     bDeleted = 0 AND bGorevTamam = 0 AND  sPersonelKod ='" & Replace(glb_CariTemsilciKodu, "'", "''") & "'  AND dtTarih = " & SQLDateTime(Date.Today) & "" & _
                        "  ORDER BY nSiraNo ASC"

                    Dim reader3 As SqlCeDataReader = com3.ExecuteReader
                    If reader3.Read Then
                        _nCariKartId = reader3.Item("nCariKartID")
                    End If
                    reader3.Close()
                    reader3.Dispose()
                    com3.Dispose()

                    ' Shows at most two accounts: the last visited and the next to visit. A stop
                    ' that was not found leaves its ID at 0, which "cari_RECno <> 0" drops.
                    ' Example: last done 15, next open 22 lists 15 and 22; with nothing done yet
                    ' only 22 appears. The search filter and sort still apply.
                    sSQL = "SELECT cari_RECno,cari_kod,cari_unvan1,cari_unvan2,cari_fatura_adres_no,cari_satis_fk " & _
                        "FROM CARI_HESAPLAR" & _
                        " WHERE 1 = 1 AND (cari_RECno = " & _nCariKartId & " OR cari_RECno= " & _nCariKartIDSon & ") AND cari_RECno <> 0 " & sc & sSira

                Else

                    ' Non-sequential route, online: every account with a tbRoot row today for
                    ' nPerRecNo, joined to its invoice address for adr_il and adr_ilce. sc and
                    ' sSira are not added to this statement, and the two address columns have no
                    ' grid style.
                    sSQL = "SELECT CARI_HESAPLAR.cari_RECno,CARI_HESAPLAR.cari_kod,CARI_HESAPLAR.cari_unvan1,CARI_HESAPLAR.cari_unvan2,CARI_HESAPLAR.cari_fatura_adres_no,CARI_HESAPLAR.cari_satis_fk, " & _
                       "CARI_HESAP_ADRESLERI.adr_il,CARI_HESAP_ADRESLERI.adr_ilce  " & _
                       "FROM CARI_HESAPLAR LEFT OUTER JOIN  CARI_HESAP_ADRESLERI " & _
                       "ON CARI_HESAPLAR.cari_kod = CARI_HESAP_ADRESLERI.adr_cari_kod " & _
                       "AND CARI_HESAPLAR.cari_fatura_adres_no =CARI_HESAP_ADRESLERI.adr_adres_no  " & _
                       "WHERE CARI_HESAPLAR.cari_RecNo IN (SELECT nCariKartID " & _
                       " FROM tbRoot " & _
                       " WHERE bDeleted = 0 AND nPersonelID =" & nPerRecNo & " AND dtTarih = " & SQLDateTime(Date.Today) & " )"
                End If

            Else
                ' No route tracking: the whole table, narrowed by sc and sorted by sSira.
                sSQL = "SELECT cari_RECno,cari_kod,cari_unvan1,cari_unvan2,cari_fatura_adres_no,cari_satis_fk FROM CARI_HESAPLAR " & _
                " WHERE 1=1 " & sc & sSira

            End If

            Dim daImportFromMikro As New SqlClient.SqlDataAdapter(sSQL, dbConn)

            ' Fill appends to dt, which is why dt.Rows.Clear ran before the query was built.
            daImportFromMikro.Fill(dt)
            If dt.Rows.Count >= 1 Then bDataExist = True
            If bDataExist = False And bIsFilter = True Then
                bIsFilter = False
                GoTo flag1
            End If
            ' Closes only a connection this call opened, so a connection already open stays open
            ' for the caller.
            If bConnOpenHere Then Call StopDBConn()
        Else
            'Siralı ziyaretten kullanılacak olan deđerler
            If glb_RootTakibiYapilsin = 1 Then

                ' Local mode repeats the same route logic, all against dbConnCE.
                com.Connection = dbConnCE
                com.CommandText = "SELECT bSiraliZiyaret " & _
                    " FROM tbRoot " & _
                    " WHERE bDeleted = 0 AND  sPersonelKod ='" & Replace(glb_CariTemsilciKodu, "'", "''") & "' AND dtTarih = " & SQLDateTime(Date.Today) & ""

                Dim reader As SqlCeDataReader = com.ExecuteReader
                If reader.Read Then
                    If reader.Item("bSiraliZiyaret") = 1 Then
                        bSiraliZiyaret = True
                    End If
                End If
                reader.Close()
                reader.Dispose()
                com.Dispose()

                If bSiraliZiyaret Then

                    com2.Connection = dbConnCE
                    com2.CommandText = "SELECT     nCariKartID, bSiraliZiyaret " & _
                        " FROM tbRoot " & _
                        " WHERE     bDeleted = 0 AND bGorevTamam = 1 AND  sPersonelKod ='" & Replace(glb_CariTemsilciKodu, "'", "''") & "'  AND dtTarih = " & SQLDateTime(Date.Today) & "" & _
                        "  ORDER BY nSiraNo DESC"

                    Dim reader2 As SqlCeDataReader = com2.ExecuteReader
                    If reader2.Read Then
                        _nCariKartIDSon = reader2.Item("nCariKartID")
                    End If
                    reader2.Close()
                    reader2.Dispose()
                    com2.Dispose()

                    com3.Connection = dbConnCE
                    com3.CommandText = "SELECT     nCariKartID " & _
                        " FROM tbRoot " & _
                        " WHERE     bDeleted = 0 AND bGorevTamam = 0 AND  sPersonelKod ='" & Replace(glb_CariTemsilciKodu, "'", "''") & "' AND dtTarih = " & SQLDateTime(Date.Today) & "" & _
                        "  ORDER BY nSiraNo ASC"

                    Dim reader3 As SqlCeDataReader = com3.ExecuteReader
                    If reader3.Read Then
                        _nCariKartId = reader3.Item("nCariKartID")
                    End If
                    reader3.Close()
                    reader3.Dispose()
                    com3.Dispose()

                    sSQL = "SELECT cari_RECno,cari_kod,cari_unvan1,cari_unvan2,cari_fatura_adres_no,cari_satis_fk " & _
                        "FROM CARI_HESAPLAR" & _
                        " WHERE 1 = 1 AND (cari_RECno = " & _nCariKartId & " OR cari_RECno= " & _nCariKartIDSon & ") AND cari_RECno <> 0 " & sc & sSira

                Else

                    ' Non-sequential route, local: filters tbRoot by sPersonelKod instead of
                    ' nPersonelID, has no address join, and adds neither sc nor sSira.
                    sSQL = "SELECT cari_RECno,cari_kod,cari_unvan1,cari_unvan2,cari_fatura_adres_no,cari_satis_fk FROM CARI_HESAPLAR " & _
                        "Where cari_RecNo IN (SELECT nCariKartID " & _
                        " FROM tbRoot " & _
                        " WHERE bDeleted = 0 AND  sPersonelKod ='" & Replace(glb_CariTemsilciKodu, "'", "''") & "'  AND dtTarih = " & SQLDateTime(Date.Today) & " )"

                End If

            Else
                sSQL = "SELECT cari_RECno,cari_kod,cari_unvan1,cari_unvan2,cari_fatura_adres_no,cari_satis_fk FROM CARI_HESAPLAR " & _
                " WHERE 1=1 " & sc & sSira

            End If

            Dim daImportFromMikro As New SqlServerCe.SqlCeDataAdapter(sSQL, dbConnCE)

            daImportFromMikro.Fill(dt)
            If dt.Rows.Count >= 1 Then bDataExist = True
            If bDataExist = False And bIsFilter = True Then
                bIsFilter = False
                GoTo flag1
            End If
        End If
        ' Rebinding to the filled dt ends the temporary binding set at the start of the method.
        dgList.DataSource = dt

        Exit Sub
Hata:
        ' Closes the remote connection only if this call opened it and it is still open.
        If bConnOpenHere And dbConn.State = ConnectionState.Open Then Call StopDBConn()
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Puts the invoice address's province and district into lblIl and lblIlce; both are set to ""
    ''' when no address row matches. Online, a query error is swallowed by the Catch and gives blank
    ''' labels; a failed connection exits before the labels are touched, so they keep their previous
    ''' values.
    ''' </summary>
    Private Function CariAdres(ByVal cari_kod As String, ByVal cari_fatura_adres_no As Long)

        Dim adr_il As String = ""
        Dim adr_ilce As String = ""

        If glb_OnlineCariKart = 1 Then 'Online çalışıyorsa

            Dim com As New SqlCommand

            Dim bConnOpenHere As Boolean = False

            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                    Exit Function
                Else
                    bConnOpenHere = True
                End If
            End If

            com.Connection = dbConn

            Dim reader As SqlDataReader = Nothing
            Try
                com.CommandText = "SELECT adr_il,adr_ilce FROM CARI_HESAP_ADRESLERI WHERE adr_cari_kod ='" & Replace(Trim(cari_kod), "'", "''") & "' AND adr_adres_no = " & cari_fatura_adres_no

                reader = com.ExecuteReader

                If reader.Read Then

                    adr_il = IfDBNull(reader.Item("adr_il"), "")
                    adr_ilce = IfDBNull(reader.Item("adr_ilce"), "")

                End If
            Catch exc As Exception
            Finally
                If Not reader Is Nothing Then
                    If Not reader.IsClosed Then
                        reader.Close()
                    End If
                End If
                ' GetCariDetay opens dbConn before calling here, so in that path bConnOpenHere is
                ' False and the connection is left open for the next helper.
                If bConnOpenHere Then Call StopDBConn()
            End Try

        Else

            Dim com As New SqlServerCe.SqlCeCommand

            com.Connection = dbConnCE

            com.CommandText = "SELECT adr_il,adr_ilce FROM CARI_HESAP_ADRESLERI WHERE adr_cari_kod ='" & Replace(Trim(cari_kod), "'", "''") & "' AND adr_adres_no = " & cari_fatura_adres_no

            Dim reader As SqlCeDataReader
            reader = com.ExecuteReader

            If reader.Read Then

                adr_il = IfDBNull(reader.Item("adr_il"), "")
                adr_ilce = IfDBNull(reader.Item("adr_ilce"), "")

            End If
            reader.Close()
            reader.Dispose()
            com.Dispose()
        End If

        lblIl.Text = adr_il
        lblIlce.Text = adr_ilce
    End Function

    ''' <summary>
    ''' Returns the balance as E minus F. The local read also adds mIslemBakiye. Example: E 1500, F
    ''' 400, mIslemBakiye 100 gives 1200 locally and 1100 online. With On Error Resume Next a
    ''' failing statement is skipped, so an error or a missing row leaves the result at 0.
    ''' </summary>
    Public Shared Function CariBakiye(ByVal cari_kod As String) As Double
        On Error Resume Next

        CariBakiye = 0

        Dim ret As Double = 0

        Dim com As New SqlServerCe.SqlCeCommand
        Dim com2 As New SqlCommand

        Dim bConnOpenHere As Boolean = False
        ' The local branch reads CARI_HESAPLAR_BAKIYE in dbConnCE, for which the constructor calls
        ' Create_CARI_HESAPLAR_BAKIYE.
        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            com.Connection = dbConnCE
            com.CommandText = "SELECT A,B,C,D,E,F,mIslemBakiye FROM CARI_HESAPLAR_BAKIYE WHERE cari_kod ='" & Replace(Trim(cari_kod), "'", "''") & "'"

            Dim reader As SqlCeDataReader = com.ExecuteReader

            If reader.Read Then

                ret = (IfDBNull(reader.Item("E"), 0) - IfDBNull(reader.Item("F"), 0)) + (IfDBNull(reader.Item("mIslemBakiye"), 0))

            End If
            reader.Close()
            reader.Dispose()
            com.Dispose()
        Else
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    CariBakiye = 0

                    Exit Function
                Else
                    bConnOpenHere = True
                End If
            End If

            ' Online, the figures come from the server function fn_CariHesapDurum with fixed
            ' arguments besides the account code; ISNULL turns missing columns into 0.
            com2.Connection = dbConn
            com2.CommandText = "SELECT ISNULL(A,0) as A,ISNULL(B,0) as B,ISNULL(C,0) as C,ISNULL(D,0) as D,ISNULL(E,0) as E,ISNULL(F,0) as F FROM dbo.fn_CariHesapDurum('0',0,'" & Replace(cari_kod, "'", "''") & "',0,NULL,NULL,'',0)"

            Dim reader2 As SqlDataReader = com2.ExecuteReader

            If reader2.Read Then

                ret = (IfDBNull(reader2.Item("E"), 0) - IfDBNull(reader2.Item("F"), 0))

            End If
            reader2.Close()

            If bConnOpenHere Then Call StopDBConn()

        End If

        CariBakiye = ret

    End Function

    ''' <summary>
    ''' Writes to lblSiparisBakiye the net total of every SIPARISLER row for the account: amounts
    ''' minus six discounts plus four expenses, tax and expense tax. Example: sip_tutar 1000,
    ''' sip_iskonto_1 100, sip_masraf_1 20, sip_vergi 165 gives 1085.00. No matching rows make the
    ''' SUM NULL, shown as 0.00.
    ''' </summary>
    Private Function CariSiparisBakiye(ByVal cari_kod As String)
        On Error Resume Next
        Dim ntutar As Double = 0

        Dim bConnOpenHere As Boolean = False

        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            Dim com As New SqlServerCe.SqlCeCommand

            com.Connection = dbConnCE
            com.CommandText = "SELECT (SUM(sip_tutar)-SUM(sip_iskonto_1)-SUM(sip_iskonto_2)-SUM(sip_iskonto_3)-SUM(sip_iskonto_4)-SUM(sip_iskonto_5)-SUM(sip_iskonto_6)+SUM(sip_masraf_1)+SUM(sip_masraf_2)+SUM(sip_masraf_3)+SUM(sip_masraf_4)+SUM(sip_vergi)+SUM(sip_masvergi))  as NetTutar FROM SIPARISLER WHERE sip_musteri_kod ='" & Replace(Trim(cari_kod), "'", "''") & "'"

            Dim reader As SqlCeDataReader = com.ExecuteReader

            If reader.Read Then
                ntutar = IfDBNull(reader.Item("NetTutar"), 0)
            End If
            reader.Close()
            reader.Dispose()
            com.Dispose()
        Else

            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    ' A failed connection shows CONN ERR instead of a number and leaves the
                    ' function.
                    lblSiparisBakiye.Text = "CONN ERR"

                    Exit Function
                Else
                    bConnOpenHere = True
                End If
            End If

            Dim com As New SqlClient.SqlCommand

            com.Connection = dbConn
            com.CommandText = "SELECT (SUM(sip_tutar)-SUM(sip_iskonto_1)-SUM(sip_iskonto_2)-SUM(sip_iskonto_3)-SUM(sip_iskonto_4)-SUM(sip_iskonto_5)-SUM(sip_iskonto_6)+SUM(sip_masraf_1)+SUM(sip_masraf_2)+SUM(sip_masraf_3)+SUM(sip_masraf_4)+SUM(sip_vergi)+SUM(sip_masvergi))  as NetTutar FROM SIPARISLER WHERE sip_musteri_kod ='" & Replace(Trim(cari_kod), "'", "''") & "'"

            Dim reader As SqlClient.SqlDataReader = com.ExecuteReader

            If reader.Read Then
                ntutar = IfDBNull(reader.Item("NetTutar"), 0)
            End If
            reader.Close()
            If bConnOpenHere Then Call StopDBConn()

        End If

        lblSiparisBakiye.Text = Format((ntutar), "#,##0.00")

    End Function

    ''' <summary>
    ''' Local mode reads kredi_limiti from CARI_HESAPLAR_RISK_BAKIYE. Online it sums mKredi over the
    ''' fn_CariRiskFoyu rows whose nTipNo is 21. A failed connection or a missing row returns 0.
    ''' </summary>
    Public Function CariKrediLimiti(ByVal cari_kod As String) As Double
        On Error Resume Next
        Dim dblLimit As Double = 0
        Dim bConnOpenHere As Boolean = False
        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            Dim com As New SqlServerCe.SqlCeCommand

            com.Connection = dbConnCE

            com.CommandText = "SELECT risk_bakiye1,risk_bakiye2,kredi_limiti FROM CARI_HESAPLAR_RISK_BAKIYE WHERE cari_kod ='" & Replace(Trim(cari_kod), "'", "''") & "'"

            Dim reader As SqlServerCe.SqlCeDataReader = com.ExecuteReader

            If reader.Read Then
                dblLimit = IfDBNull(reader.Item("kredi_limiti"), 0)
            End If
            reader.Close()
            reader.Dispose()
            com.Dispose()

        Else

            Dim com As New SqlClient.SqlCommand

            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    dblLimit = 0

                    Exit Function
                Else
                    bConnOpenHere = True
                End If
            End If

            com.Connection = dbConn

            com.CommandText = "SELECT    ISNULL(SUM(mRisk), 0) AS mRisk,ISNULL(SUM(mKredi), 0) AS mKredi  " & _
     "FROM         (SELECT     [#msg_S_1720] AS nTipNo, [msg_S_0300] AS dtVadeTarihi, [msg_S_1475\T] AS mRisk, [msg_S_1480\T] AS mKredi " & _
                 "                   FROM          fn_CariRiskFoyu(0, '" & Replace(cari_kod, "'", "''") & "', NULL, NULL, 0, 0) fn_CariRiskFoyu) XXX  WHERE     (nTipNo = 21) "

            Dim reader As SqlClient.SqlDataReader = com.ExecuteReader

            If reader.Read Then
                dblLimit = IfDBNull(reader.Item("mKredi"), 0)
            End If
            reader.Close()
            If bConnOpenHere Then Call StopDBConn()

        End If

        CariKrediLimiti = dblLimit

    End Function

    ''' <summary>
    ''' Sums mRisk over the fn_CariRiskFoyu rows with nTipNo 2, 4 or 7 whose due date is already
    ''' past. CariRiskBakiyesi2 takes the same rows due now or later, so together they split one set
    ''' by due date. Example: 300 due yesterday and 200 due tomorrow give 300 here and 200 there.
    ''' Local mode instead reads risk_bakiye1 from CARI_HESAPLAR_RISK_BAKIYE.
    ''' </summary>
    Public Shared Function CariRiskBakiyesi1(ByVal cari_kod As String) As Double
        On Error Resume Next

        Dim ret As Double = 0

        Dim bConnOpenHere As Boolean = False

        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            Dim com As New SqlServerCe.SqlCeCommand

            com.Connection = dbConnCE

            com.CommandText = "SELECT risk_bakiye1,risk_bakiye2 FROM CARI_HESAPLAR_RISK_BAKIYE WHERE cari_kod ='" & Replace(Trim(cari_kod), "'", "''") & "'"

            Dim reader As SqlServerCe.SqlCeDataReader = com.ExecuteReader

            If reader.Read Then
                ret = IfDBNull(reader.Item("risk_bakiye1"), 0)

            End If
            reader.Close()
            reader.Dispose()
            com.Dispose()
        Else
            Dim com As New SqlClient.SqlCommand

            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    CariRiskBakiyesi1 = 0

                    Exit Function
                Else
                    bConnOpenHere = True
                End If
            End If

            com.Connection = dbConn

            com.CommandText = "SELECT    ISNULL(SUM(mRisk), 0) AS mRisk  " & _
                "FROM         (SELECT     [#msg_S_1720] AS nTipNo, [msg_S_0300] AS dtVadeTarihi, [msg_S_1475\T] AS mRisk " & _
                    "                    FROM          fn_CariRiskFoyu(0, '" & Replace(cari_kod, "'", "''") & "', NULL, NULL, 0, 0) fn_CariRiskFoyu) XXX  WHERE     (nTipNo = 2 OR nTipNo = 4 OR nTipNo = 7) AND (dtVadeTarihi < Getdate())"

            Dim reader As SqlClient.SqlDataReader = com.ExecuteReader

            If reader.Read Then
                ret = IfDBNull(reader.Item("mRisk"), 0)
            End If
            reader.Close()
            If bConnOpenHere Then Call StopDBConn()
        End If
        CariRiskBakiyesi1 = ret

    End Function

    ''' <summary>
    ''' Online, the same risk query as CariRiskBakiyesi1 but with dtVadeTarihi &gt;= Getdate().
    ''' Local mode reads risk_bakiye2.
    ''' </summary>
    Public Shared Function CariRiskBakiyesi2(ByVal cari_kod As String) As Double
        On Error Resume Next

        Dim ret As Double = 0

        Dim bConnOpenHere As Boolean = False

        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            Dim com As New SqlServerCe.SqlCeCommand

            com.Connection = dbConnCE

            com.CommandText = "SELECT risk_bakiye1,risk_bakiye2 FROM CARI_HESAPLAR_RISK_BAKIYE WHERE cari_kod ='" & Replace(Trim(cari_kod), "'", "''") & "'"

            Dim reader As SqlServerCe.SqlCeDataReader = com.ExecuteReader

            If reader.Read Then
                ret = IfDBNull(reader.Item("risk_bakiye2"), 0)
            End If
            reader.Close()
            reader.Dispose()
            com.Dispose()
        Else
            Dim com As New SqlClient.SqlCommand

            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    CariRiskBakiyesi2 = 0

                    Exit Function
                Else
                    bConnOpenHere = True
                End If
            End If

            com.Connection = dbConn

            com.CommandText = "SELECT    ISNULL(SUM(mRisk), 0) AS mRisk  " & _
                "FROM         (SELECT     [#msg_S_1720] AS nTipNo, [msg_S_0300] AS dtVadeTarihi, [msg_S_1475\T] AS mRisk " & _
                    "                    FROM          fn_CariRiskFoyu(0, '" & Replace(cari_kod, "'", "''") & "', NULL, NULL, 0, 0) fn_CariRiskFoyu) XXX  WHERE     (nTipNo = 2 OR nTipNo = 4 OR nTipNo = 7) AND (dtVadeTarihi >= Getdate())"

            Dim reader As SqlClient.SqlDataReader = com.ExecuteReader

            If reader.Read Then
                ret = IfDBNull(reader.Item("mRisk"), 0)
            End If
            reader.Close()
            If bConnOpenHere Then Call StopDBConn()
        End If

        CariRiskBakiyesi2 = ret

    End Function

    ''' <summary>
    ''' Shows both risk figures with thousands separators and two decimals.
    ''' </summary>
    Private Function CariRiskBakiyesi(ByVal cari_kod As String)

        lblRisk1.Text = Format((CariRiskBakiyesi1(cari_kod)), "#,##0.00")
        lblRisk2.Text = Format((CariRiskBakiyesi2(cari_kod)), "#,##0.00")

    End Function

    ''' <summary>
    ''' An empty search box asks for confirmation unless list-on-open is on, because an empty filter
    ''' lists every account; Cancel stops before any query. DoEvents lets the message box disappear
    ''' and the form repaint before the query starts.
    ''' </summary>
    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        Dim ret As MsgBoxResult = MsgBoxResult.Ok

        If Trim(txtCariKod.Text) = "" And bCariAcilistaListele = 0 Then
            ret = MsgBox("Filtre boş. Devam edilsin mi?", MsgBoxStyle.OkCancel)
        End If

        If ret = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Application.DoEvents()
        Call RefreshList()

    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        Call Sec()
    End Sub

    ''' <summary>
    ''' Requires a visible row. It loads the full record by the cari_RECno in column 0, from local
    ''' or online data to match the list.
    ''' </summary>
    Private Sub Sec()
        On Error GoTo Hata

        If dgList.VisibleRowCount <= 0 Then Exit Sub

        cCARI_HESAPLAR.cari_RECno = dgList.Item(dgList.CurrentRowIndex, 0)

        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            Call cCARI_HESAPLAR.Select_Local()
        Else
            Call cCARI_HESAPLAR.Select_Online()
        End If

        ' Either lock flag blocks the choice for every document type except Tahsilat_Tahsilat.
        ' Result stays Cancel and the form stays open.
        If cCARI_HESAPLAR.cari_cari_kilitli_flg <> 0 And EvrakTuru <> typEvrakTuru.Tahsilat_Tahsilat Then
            MsgBox("Cari kilitli olduğundan seçtiğiniz cariyi kullanamazsınız! Kilitleme sebepleri:" & vbCrLf & "1.Ödeme yapılmaması" & vbCrLf & "2.Diğer" & vbCrLf & "olabilir", MsgBoxStyle.Information)
            Exit Sub

        End If
        If cCARI_HESAPLAR.cari_kilitli <> 0 And EvrakTuru <> typEvrakTuru.Tahsilat_Tahsilat Then
            MsgBox("Cari kilitli olduğundan seçtiğiniz cariyi kullanamazsınız! Kilitleme sebepleri:" & vbCrLf & "1.Ödeme yapılmaması" & vbCrLf & "2.Diğer" & vbCrLf & "olabilir", MsgBoxStyle.Information)
            Exit Sub

        End If


        ' Only this path sets Ok. The Closing handler then saves the preferences.
        Result = MsgBoxResult.Ok
        Me.Close()
        Exit Sub
Hata:
        MsgBox("(Sec) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Call Yeni()
    End Sub

    ''' <summary>
    ''' After a new account is saved, its code goes into the search box and the list is refreshed,
    ''' so the substring search brings up the new account.
    ''' </summary>
    Private Sub Yeni()
        On Error GoTo Hata

        Dim fCariHesapItem As New frmCariHesapItem

        With fCariHesapItem
            Call .FormNew()

            If .Result = MsgBoxResult.Ok Then
                txtCariKod.Text = .cCARI_HESAPLAR.cari_kod

                Call RefreshList()
            End If
        End With

        fCariHesapItem.Dispose()
        fCariHesapItem = Nothing
        Exit Sub
Hata:
        MsgBox("(Yeni) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Call Duzelt()
    End Sub

    ''' <summary>
    ''' Opens the selected account, by the ID in column 0, for editing, and reloads the list only
    ''' when the edit was confirmed.
    ''' </summary>
    Private Sub Duzelt()
        On Error GoTo Hata

        If dgList.VisibleRowCount <= 0 Then Exit Sub

        Dim fCariHesapItem As New frmCariHesapItem

        With fCariHesapItem
            Call .FormEdit(dgList.Item(dgList.CurrentRowIndex, 0))

            If .Result = MsgBoxResult.Ok Then
                Call RefreshList()
            End If
        End With

        fCariHesapItem.Dispose()
        fCariHesapItem = Nothing
        Exit Sub
Hata:
        MsgBox("(Duzelt) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdRapor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRapor.Click
        Call Rapor()
    End Sub

    ''' <summary>
    ''' Asks for a date range through frmFilter and, unless that is cancelled, opens frmCariRapor
    ''' with the current row's code and title, 0 and the range text. The row index comes from
    ''' CurrentCell and is used directly on the DataSource table's Rows.
    ''' </summary>
    Private Sub Rapor()
        On Error GoTo Hata

        With dgList
            If .VisibleRowCount <= 0 Then Exit Sub

            Dim Curcell As DataGridCell = .CurrentCell
            Dim r As Long = Curcell.RowNumber
            Dim dt As New Data.DataTable

            dt = CType(.DataSource, Data.DataTable)
            Dim dr As DataRow = dt.Rows(r)

            ' A row whose code is an empty string opens no report.
            If dr.Item(1) = "" Then Exit Sub

            Dim fFilter As New frmFilter
            Dim strFilter As String

            With fFilter
                Call .FormShow("Tarih Aralığı")
                If .Result = MsgBoxResult.Cancel Then
                    .Dispose()
                    Exit Sub
                End If
                strFilter = .sFilter
                .Dispose()
                fFilter = Nothing
            End With

            Dim fCariRapor As New frmCariRapor

            With fCariRapor
                Call .FormShow(dr.Item(1), dr.Item(2), 0, strFilter)
                .Dispose()
            End With

            fCariRapor = Nothing
        End With

        Exit Sub
Hata:
        MsgBox("(Rapor) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Enter runs the same search as the Find button, with the same empty-filter prompt. If the
    ''' grid then shows exactly one row, it selects that row and calls Sec, so typing an exact code
    ''' and pressing Enter picks the account in one step.
    ''' </summary>
    Private Sub txtCariKod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCariKod.KeyDown

        If e.KeyCode = Keys.Enter Then

            Call cmdBul_Click(sender, e)

            With dgList
                If .VisibleRowCount <= 0 Then Exit Sub

                Dim r As Long = .CurrentCell.RowNumber

                Dim dt As New DataTable
                dt = CType(.DataSource, DataTable)
                Dim dr As DataRow = dt.Rows(r)


                If .VisibleRowCount = 1 Then
                    .Select(0)

                    Call cmdSec_Click(sender, e)
                End If
            End With
        End If

    End Sub

    Private Sub dgList_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Fills and shows the detail panel for the current row. Online, it opens dbConn once so the
    ''' address, balance, order, risk and limit helpers share one connection and none of them closes
    ''' it, then closes it at the end if it opened it here. If the connection cannot be opened, it
    ''' exits before the panel appears.
    ''' </summary>
    Private Function GetCariDetay()

        With dgList
            If .VisibleRowCount <= 0 Then Exit Function

            If .CurrentRowIndex < 0 Then Exit Function

            Dim r As Long = .CurrentCell.RowNumber

            Dim dt = New DataTable
            dt = CType(.DataSource, DataTable)
            Dim dr As DataRow = dt.Rows(r)

            lblKodu.Text = dr.Item(1)
            lblAdi.Text = dr.Item(2)

            Dim bConnOpenHere As Boolean = False

            If glb_OnlineCariKart = 1 Then
                If dbConn.State <> ConnectionState.Open Then
                    If Not StartDBConn() Then
                        Exit Function
                    Else
                        bConnOpenHere = True
                    End If
                End If
            End If

            ' Item 1 is cari_kod and item 4 is cari_fatura_adres_no, as in the column order set in
            ' Initialize_DataGrid.
            Call CariAdres(dr.Item(1), dr.Item(4))

            lblBakiye.Text = Format((CariBakiye(dr.Item(1))), "#,##0.00")

            Call CariSiparisBakiye(dr.Item(1))
            Call CariRiskBakiyesi(dr.Item(1))

            lblKrediLimiti.Text = Format((CariKrediLimiti(dr.Item(1))), "#,##0.00")

            If bConnOpenHere Then Call StopDBConn()

            pnlDetay.BringToFront()
            pnlDetay.Visible = True

        End With

    End Function

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        ' The on-screen keyboard returns the edited text, which replaces the box's contents.
        txtCariKod.Text = LoadKeyboard(txtCariKod.Text)
    End Sub

    ''' <summary>
    ''' The soft input panel is enabled only while the search box has the focus;
    ''' txtCariKod_LostFocus turns it off again.
    ''' </summary>
    Private Sub txtCariKod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCariKod.GotFocus
        On Error Resume Next

        InputPanel1.Enabled = True
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        pnlDetay.Visible = False
    End Sub

    ''' <summary>
    ''' Runs on every close path, Sec or Kapat, and saves both checkboxes as 0 or 1 for the next
    ''' time the constructor reads them.
    ''' </summary>
    Private Sub frmCariHesapSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If chkAcilistaListele.Checked = True Then
            bCariAcilistaListele = 1
        Else
            bCariAcilistaListele = 0

        End If

        Call SaveSetting("bCariAcilistaListele", bCariAcilistaListele)

        If chkCariHesaplariKodaGoreSirala.Checked = True Then
            bCariHesaplariKodaGoreSirala = 1
        Else
            bCariHesaplariKodaGoreSirala = 0
        End If

        Call SaveSetting("bCariHesaplariKodaGoreSirala", bCariHesaplariKodaGoreSirala)
    End Sub

    Private Sub cmdIncele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIncele.Click
        Call Incele()
    End Sub

    ''' <summary>
    ''' Same as Duzelt but with the save button disabled first, so the account can only be viewed;
    ''' the list is reloaded only if the item form still returns Ok.
    ''' </summary>
    Private Sub Incele()
        On Error GoTo Hata

        If dgList.VisibleRowCount <= 0 Then Exit Sub

        Dim fCariHesapItem As New frmCariHesapItem

        With fCariHesapItem
            .cmdKaydet.Enabled = False
            Call .FormEdit(dgList.Item(dgList.CurrentRowIndex, 0))
            If .Result = MsgBoxResult.Ok Then
                Call RefreshList()
            End If
        End With

        fCariHesapItem.Dispose()
        fCariHesapItem = Nothing
        Exit Sub
Hata:
        MsgBox("(Incele) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub txtCariKod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCariKod.LostFocus
        On Error Resume Next

        InputPanel1.Enabled = False

    End Sub

    ''' <summary>
    ''' A click shows the detail panel only when kisit_CariDetay is 1.
    ''' </summary>
    Private Sub dgList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgList.Click
        If kisit_CariDetay = 1 Then Call GetCariDetay()
    End Sub

    ''' <summary>
    ''' The New and Edit menu items check the matching button's Enabled state, so the permission and
    ''' online-mode disabling also covers them.
    ''' </summary>
    Private Sub miYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miYeni.Click
        If cmdYeni.Enabled Then Call Yeni()
    End Sub

    Private Sub miDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDuzelt.Click
        If cmdDuzelt.Enabled Then Call Duzelt()
    End Sub

    Private Sub miSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSec.Click
        Call Sec()
    End Sub

    Private Sub miRapor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRapor.Click
        Call Rapor()
    End Sub

    Private Sub miIncele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miIncele.Click
        Call Incele()
    End Sub

    Private Sub miKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miKapat.Click
        Call Kapat()
    End Sub

    Private Sub miCariDetay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCariDetay.Click
        Call GetCariDetay()
    End Sub

    ''' <summary>
    ''' The single cancel path for both the Vazgec button and the Kapat menu item; Closing still
    ''' saves the preferences.
    ''' </summary>
    Private Sub Kapat()

        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the field in step with the checkbox, because RefreshList reads the field and not the
    ''' control.
    ''' </summary>
    Private Sub chkCariHesaplariKodaGoreSirala_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCariHesaplariKodaGoreSirala.CheckStateChanged

        If chkCariHesaplariKodaGoreSirala.Checked = True Then
            bCariHesaplariKodaGoreSirala = 1
        Else
            bCariHesaplariKodaGoreSirala = 0
        End If

    End Sub

    ''' <summary>
    ''' Opens the order list for the current row's account as Irsaliye_ToptanSatis, passing the ID
    ''' from column 0 and the code from column 1.
    ''' </summary>
    Private Sub btnSiparisler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSiparisler.Click
        If dgList.VisibleRowCount <= 0 Then Exit Sub
        Dim fBut As New frmCariSiparisList
        fBut.FormShow(typEvrakTuru.Irsaliye_ToptanSatis, dgList.Item(dgList.CurrentRowIndex, 0), dgList.Item(dgList.CurrentRowIndex, 1))
        fBut.Dispose()
    End Sub


End Class
