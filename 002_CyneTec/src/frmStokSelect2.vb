' Shows a modal dialog in which the user filters and lists active stock records, then picks one,
' which is loaded into cSTOKLAR. FormSelect fills the grid layout and the three filter combos,
' stores the depot, account and extra filter, may run the search at once, and then blocks in
' ShowDialog. Each query goes either to the server connection dbConn or to the local SQL CE
' connection dbConnCE, chosen by glb_OnlineStokKartlari. A method that opens dbConn itself closes
' it again; the one opened on selection is closed only when the form closes. Closing also saves
' the checkbox and combo choices, which New and the combo loaders read back next time.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports CyneTec.modMain
Imports CyneTec.clsSTOKLAR
Imports CyneTec.PelleTor_GENEL_SINIFLAR
Imports CyneTec.modUtility
Imports CyneTec.modDatabase

''' <summary>
''' A caller sets EvrakTuru before calling FormSelect so that the stop-flag checks in cmdSec_Click
''' apply. When FormSelect returns, it reads Result and, if Result is Ok, the record in cSTOKLAR.
''' </summary>
Public Class frmStokSelect2
    ''' <summary>
    ''' Receives the chosen record. cmdSec_Click sets its sto_RECno and calls Select_Online or
    ''' Select_Local, and only then sets Result to Ok.
    ''' </summary>
    Public cSTOKLAR As New clsSTOKLAR(True, False)
    ''' <summary>
    ''' Stays Cancel unless cmdSec_Click reaches its end, so closing the window in any other way
    ''' reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Either 0 or 1, taken from the saved setting. With 1, FormSelect lists at once, and
    ''' cmdListele_Click skips its empty-filter prompt.
    ''' </summary>
    Private bStokAcilistaListele As Integer = 0
    ''' <summary>
    ''' Only decides whether FormSelect ticks the checkbox; the search reads the checkbox itself.
    ''' </summary>
    Private bSadeceAnaSaglayiciyaBagliStoklariListele As Integer = 0
    ''' <summary>
    ''' Created empty with the table name "STOKLAR" in Initialize_DataGrid, refilled by each search,
    ''' and bound to the grid only after the fill has ended.
    ''' </summary>
    Dim dt As DataTable

    ''' <summary>
    ''' Holds the last chosen combo text in "code,name" form. It is restored on load and saved on
    ''' close only when the matching global flag is "1".
    ''' </summary>
    Private sSeciliSonKategori As String
    Private sSeciliSonAltGrup As String
    Private sSeciliSonAnaGrup As String
    ''' <summary>
    ''' Set by FormSelect. Used as the depot in the depot-level stop-flag query and, when numeric,
    ''' as the depot number for the balance label.
    ''' </summary>
    Private m_sDepoNo As String
    ''' <summary>
    ''' Set when cmdSec_Click opens dbConn itself. The connection stays open through any early exit
    ''' and is closed only in the Closing handler, which then clears this flag.
    ''' </summary>
    Private bSecBaglantiAcildi As Boolean
    Public EvrakTuru As typEvrakTuru
    ''' <summary>
    ''' Used both as the supplier value in the search filter and as the account in the
    ''' purchase-condition lookup.
    ''' </summary>
    Public m_sCariKod As String
    ''' <summary>
    ''' Appended as raw SQL right after the numbered conditions, with no parameters of its own. It
    ''' must therefore begin with a connector such as " AND ...".
    ''' </summary>
    Public m_sFilter As String

    ''' <summary>
    ''' Reads the two saved options. A missing setting returns "", which is not numeric, so the
    ''' field becomes 0; for example, "1" gives 1 and "" or "x" gives 0.
    ''' </summary>
    Sub New()
        InitializeComponent()

        Dim sTemp As String

        sTemp = GetSetting("bStokAcilistaListele", "")

        ' The IsNumeric test keeps CInt from raising an error on an empty or non-numeric setting.
        If IsNumeric(sTemp) Then
            bStokAcilistaListele = CInt(sTemp)
        Else
            bStokAcilistaListele = 0
        End If

        sTemp = GetSetting("bSadeceAnaSaglayiciyaBagliStoklariListele", "")
        If IsNumeric(sTemp) Then
            bSadeceAnaSaglayiciyaBagliStoklariListele = CInt(sTemp)
        Else
            bSadeceAnaSaglayiciyaBagliStoklariListele = 0
        End If
    End Sub

    ''' <summary>
    ''' The order matters. The grid is built first so that dt exists before an automatic search.
    ''' Main groups load before sub-groups because LoadCombo_AltGrup reads the main combo's
    ''' selection; this explicit call rebuilds the sub-groups for whichever main group ended up
    ''' selected, including a restored one.
    ''' </summary>
    Public Sub FormSelect(Optional ByVal DepoNo As String = "", Optional ByVal CariKod As String = "", Optional ByVal sFilter As String = "")

        Call Initialize_DataGrid()

        Call LoadCombo_AnaGrup()
        Call LoadCombo_AltGrup()
        Call LoadCombo_Kategori()

        ' These are stored before the automatic search below, because cmdListele_Click reads
        ' m_sCariKod and m_sFilter.
        m_sDepoNo = DepoNo
        m_sCariKod = CariKod
        m_sFilter = sFilter

        ' The form lists at once only when the option is 1 and the record count passes. Otherwise
        ' the box is unticked and the field reset, so Closing saves "0". For example, 5000 records
        ' with glb_nMaxStokSayi at 1000 and a No answer turn the option off.
        If bStokAcilistaListele = 1 Then
            If KayitSayisiKontrol() Then
                Me.chkAcilistaListele.Checked = True
                Call cmdListele_Click(Nothing, Nothing)
            Else
                Me.chkAcilistaListele.Checked = False
                bStokAcilistaListele = 0
            End If
        Else
            Me.chkAcilistaListele.Checked = False
            bStokAcilistaListele = 0
        End If

        ' Only ticks the box; the search adds the supplier condition when the box is ticked.
        If bSadeceAnaSaglayiciyaBagliStoklariListele = 1 Then
            Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.Checked = True
        End If

        ' Blocks until a Close call or the user closes the window, so Result and cSTOKLAR are
        ' final when FormSelect returns.
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Returns True only when automatic listing is on and the STOKLAR count is at most
    ''' glb_nMaxStokSayi, or the user answers Yes to the prompt. A failed connection, a No or Cancel
    ''' answer, or an error gives False.
    ''' </summary>
    Private Function KayitSayisiKontrol() As Boolean
        On Error GoTo HataVar

        Dim bSonS As Boolean

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlRead As SqlClient.SqlDataReader
        Dim sqlCECmd As New SqlServerCe.SqlCeCommand
        Dim sqlCERead As SqlServerCe.SqlCeDataReader

        bSonS = False

        KayitSayisiKontrol = False

        If bStokAcilistaListele = 1 Then

            If glb_OnlineStokKartlari = 1 Then

                ' bSonS records that this call opened dbConn, so only a connection it opened
                ' itself is closed again; a connection the caller already had open is left open.
                If dbConn.State <> ConnectionState.Open Then
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbExclamation)
                        Exit Function
                    End If
                    bSonS = True
                End If

                sqlCmd.Connection = dbConn
                sqlCmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOKLAR"
                sqlRead = sqlCmd.ExecuteReader()

                If sqlRead.Read Then

                    ' A null count is treated as 0, and the test is strict. With a maximum of 500,
                    ' a count of 500 passes without a prompt and 501 asks.
                    If IfDBNull(sqlRead.Item("ToplamKayit"), 0) > glb_nMaxStokSayi Then
                        ' Any answer other than Yes, including Cancel, ends with False after
                        ' closing the reader and any connection opened here.
                        If MsgBox("Çok fazla kayıt var. Açılışta listelemeye devam etmek ister misiniz?", MsgBoxStyle.YesNoCancel, "Listeye Devam?") <> MsgBoxResult.Yes Then
                            sqlRead.Close()
                            If bSonS Then StopDBConn()
                            Exit Function
                        End If
                    End If

                End If
                sqlRead.Close()

                If bSonS Then StopDBConn()

            Else

                ' The local branch does no connection handling of its own, so dbConnCE must
                ' already be open.
                sqlCECmd.Connection = dbConnCE
                sqlCECmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOKLAR"
                sqlCERead = sqlCECmd.ExecuteReader()

                If sqlCERead.Read Then

                    If IfDBNull(sqlCERead.Item("ToplamKayit"), 0) > glb_nMaxStokSayi Then
                        If MsgBox("Çok fazla kayıt var. Açılışta listelemeye devam etmek ister misiniz?", MsgBoxStyle.YesNoCancel, "Listeye Devam?") <> MsgBoxResult.Yes Then
                            sqlCERead.Close()
                            sqlCERead.Dispose()
                            sqlCECmd.Dispose()
                            Exit Function
                        End If
                    End If

                End If
                sqlCERead.Close()
                sqlCERead.Dispose()
                sqlCECmd.Dispose()
            End If

            KayitSayisiKontrol = True

        End If

        Exit Function
' Closes only a connection this call opened, shows the error number and description, and returns
' False, because the result was never set to True.
HataVar:
        If bSonS Then StopDBConn()
        MsgBox("(KayitSayisiKontrol) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Fills the main-group combo with "code,name" items after the placeholder at index 0, which
    ''' means no filter. Later code keeps the part before the first comma, so "01,Foods" yields
    ''' "01".
    ''' </summary>
    Private Sub LoadCombo_AnaGrup()
        On Error GoTo HataVar

        Dim bSonS As Boolean
        Dim sqlCecmd As SqlServerCe.SqlCeCommand
        Dim sqlCeRead As SqlServerCe.SqlCeDataReader

        Dim sqlcmd As SqlClient.SqlCommand
        Dim sqlread As SqlClient.SqlDataReader

        cboAnaGrup.Items.Clear()
        cboAnaGrup.Items.Add("<TÜMÜ>")
        ' Every filter test in the form uses SelectedIndex > 0, so index 0 must always be this
        ' placeholder.
        cboAnaGrup.SelectedIndex = 0

        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak server bağlantısı kurulamadı!")
                    Exit Sub
                End If
                bSonS = True
            End If

            sqlcmd = New SqlClient.SqlCommand
            sqlcmd.Connection = dbConn
            ' Only the server query uses the NOLOCK hint; the SQL CE text below has none.
            sqlcmd.CommandText = "SELECT san_kod,san_isim FROM STOK_ANA_GRUPLARI WITH (NOLOCK) ORDER BY san_kod"
            sqlread = sqlcmd.ExecuteReader
            While sqlread.Read
                cboAnaGrup.Items.Add(IfDBNull(sqlread.Item("san_kod"), "") & "," & IfDBNull(sqlread.Item("san_isim"), ""))
            End While
            sqlread.Close()
            If bSonS Then StopDBConn()
        Else

            sqlCecmd = New SqlServerCe.SqlCeCommand
            sqlCecmd.Connection = dbConnCE
            sqlCecmd.CommandText = "SELECT san_kod,san_isim FROM STOK_ANA_GRUPLARI ORDER BY san_kod"
            sqlCeRead = sqlCecmd.ExecuteReader
            While sqlCeRead.Read
                cboAnaGrup.Items.Add(IfDBNull(sqlCeRead.Item("san_kod"), "") & "," & IfDBNull(sqlCeRead.Item("san_isim"), ""))
            End While

            sqlCeRead.Close()
            sqlCeRead.Dispose()
            sqlCecmd.Dispose()
        End If

        ' Restores the text that the Closing handler saved. An empty stored value leaves the
        ' placeholder selected.
        If glb_bStkScmndeSonAnaGpScliGlsn = "1" Then
            sSeciliSonAnaGrup = GetSetting("sSeciliSonAnaGrup", "")
            If sSeciliSonAnaGrup <> "" Then cboAnaGrup.Text = sSeciliSonAnaGrup
        End If

        Exit Sub
' Closes whichever reader was opened and any connection this call opened, then reports the error;
' the combo keeps whatever items were added before the failure.
HataVar:
        If Not IsNothing(sqlCeRead) Then sqlCeRead.Close()
        If Not IsNothing(sqlread) Then sqlread.Close()
        If bSonS Then StopDBConn()
        MsgBox("(LoadCombo_AnaGrup) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Rebuilds the sub-group list for the current main group. With no main group selected it
    ''' offers only the placeholder, with the placeholder it lists every sub-group, and with a real
    ''' main group it lists only that group's sub-groups.
    ''' </summary>
    Private Sub LoadCombo_AltGrup()
        On Error GoTo HataVar

        Dim bSonS As Boolean
        Dim sAnaGrupKod As String
        Dim sAnaGrup As String

        Dim sqlCecmd As SqlServerCe.SqlCeCommand
        Dim sqlCeRead As SqlServerCe.SqlCeDataReader

        Dim sqlcmd As SqlClient.SqlCommand
        Dim sqlread As SqlClient.SqlDataReader

        cboAltGrup.Items.Clear()
        cboAltGrup.Items.Add("<TÜMÜ>")
        cboAltGrup.SelectedIndex = 0

        If cboAnaGrup.SelectedIndex < 0 Then
            Exit Sub
        ElseIf cboAnaGrup.SelectedIndex > 0 Then
            ' Keeps only the code part of "code,name".
            sAnaGrup = Split(cboAnaGrup.Text, ",")(0)
            ' sAnaGrupKod holds an SQL fragment, not a code. It stays empty for the placeholder,
            ' and then "WHERE 1=1" alone returns all rows.
            sAnaGrupKod = " AND sta_ana_grup_kod = @anagrup"
        End If

        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak server bağlantısı kurulamadı!")
                    Exit Sub
                End If
                bSonS = True
            End If

            sqlcmd = New SqlClient.SqlCommand
            sqlcmd.Connection = dbConn
            ' "WHERE 1=1" lets the optional clause begin with AND.
            sqlcmd.CommandText = "SELECT sta_kod,sta_isim FROM STOK_ALT_GRUPLARI  WITH (NOLOCK) WHERE 1=1 " & sAnaGrupKod & " ORDER BY sta_kod"
            ' The parameter is added only when the fragment that names it is present, so the
            ' parameters always match the placeholders.
            If sAnaGrupKod <> "" Then sqlcmd.Parameters.AddWithValue("@anagrup", sAnaGrup)
            sqlread = sqlcmd.ExecuteReader
            While sqlread.Read
                cboAltGrup.Items.Add(IfDBNull(sqlread.Item("sta_kod"), "") & "," & IfDBNull(sqlread.Item("sta_isim"), ""))
            End While
            sqlread.Close()
            If bSonS Then StopDBConn()
        Else
            sqlCecmd = New SqlServerCe.SqlCeCommand
            sqlCecmd.Connection = dbConnCE
            sqlCecmd.CommandText = "SELECT sta_kod,sta_isim FROM STOK_ALT_GRUPLARI WHERE 1=1 " & sAnaGrupKod & " ORDER BY sta_kod"
            If sAnaGrupKod <> "" Then sqlCecmd.Parameters.AddWithValue("@anagrup", sAnaGrup)
            sqlCeRead = sqlCecmd.ExecuteReader
            While sqlCeRead.Read
                cboAltGrup.Items.Add(IfDBNull(sqlCeRead.Item("sta_kod"), "") & "," & IfDBNull(sqlCeRead.Item("sta_isim"), ""))
            End While
            sqlCeRead.Close()
            sqlCeRead.Dispose()
            sqlCecmd.Dispose()
        End If

        ' Runs after the list is rebuilt, so a restored sub-group replaces the placeholder
        ' selected above whenever the flag is "1".
        If glb_bStkScmndeSonAltGpScliGlsn = "1" Then
            sSeciliSonAltGrup = GetSetting("sSeciliSonAltGrup", "")
            If sSeciliSonAltGrup <> "" Then cboAltGrup.Text = sSeciliSonAltGrup
        End If

        Exit Sub
HataVar:
        If Not IsNothing(sqlCeRead) Then sqlCeRead.Close()
        If Not IsNothing(sqlread) Then sqlread.Close()
        If bSonS Then StopDBConn()

        MsgBox("(LoadCombo_AltGrup) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Fills the category combo with "code,name" items, in the same way as the main-group loader
    ''' but with no dependency on the other combos.
    ''' </summary>
    Private Sub LoadCombo_Kategori()
        On Error GoTo HataVar

        Dim bSonS As Boolean

        Dim sqlCecmd As SqlServerCe.SqlCeCommand
        Dim sqlCeRead As SqlServerCe.SqlCeDataReader

        Dim sqlcmd As SqlClient.SqlCommand
        Dim sqlread As SqlClient.SqlDataReader

        cboKategori.Items.Clear()
        cboKategori.Items.Add("<TÜMÜ>")
        cboKategori.SelectedIndex = 0

        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak server bağlantısı kurulamadı!", vbExclamation)
                    Exit Sub
                End If
                bSonS = True
            End If

            sqlcmd = New SqlClient.SqlCommand
            sqlcmd.Connection = dbConn
            sqlcmd.CommandText = "SELECT ktg_kod,ktg_isim FROM STOK_KATEGORILERI WITH (NOLOCK) ORDER BY ktg_kod"
            sqlread = sqlcmd.ExecuteReader
            While sqlread.Read
                cboKategori.Items.Add(IfDBNull(sqlread.Item("ktg_kod"), "") & "," & IfDBNull(sqlread.Item("ktg_isim"), ""))
            End While
            sqlread.Close()
            If bSonS Then StopDBConn()
        Else
            sqlCecmd = New SqlServerCe.SqlCeCommand
            sqlCecmd.Connection = dbConnCE
            sqlCecmd.CommandText = "SELECT ktg_kod,ktg_isim FROM STOK_KATEGORILERI ORDER BY ktg_kod"
            sqlCeRead = sqlCecmd.ExecuteReader
            While sqlCeRead.Read
                cboKategori.Items.Add(IfDBNull(sqlCeRead.Item("ktg_kod"), "") & "," & IfDBNull(sqlCeRead.Item("ktg_isim"), ""))
            End While
            sqlCeRead.Close()
            sqlCeRead.Dispose()
            sqlCecmd.Dispose()
        End If

        If glb_bStkScmndeSonKtgriScliGlsn = "1" Then
            sSeciliSonKategori = GetSetting("sSeciliSonKategori", "")
            If sSeciliSonKategori <> "" Then cboKategori.Text = sSeciliSonKategori
        End If

        Exit Sub
HataVar:
        If Not IsNothing(sqlCeRead) Then sqlCeRead.Close()
        If Not IsNothing(sqlread) Then sqlread.Close()
        If bSonS Then StopDBConn()
        MsgBox("(LoadCombo_Kategori) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Every change of main group rebuilds the sub-group list, which drops the previous sub-group
    ''' choice unless a saved one is restored.
    ''' </summary>
    Private Sub cboAnaGrup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAnaGrup.SelectedIndexChanged
        Call LoadCombo_AltGrup()
    End Sub
    ''' <summary>
    ''' Builds a three-column style whose order counts. sto_RECno has width 0, so it is hidden but
    ''' still reaches cmdSec_Click. sto_kod is the third column, index 2, which
    ''' dgList_CurrentCellChanged reads by position.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo HataVar

        Dim arrColumns As New ArrayList

        dt = New DataTable("STOKLAR")

        Dim clmS As New clsDataGridColumns

        With clmS
            .MappingName = "sto_RECno"
            .HeaderText = ""
            .Type = eType._INTEGER
            .Width = 0
        End With
        arrColumns.Add(clmS)

        clmS = New clsDataGridColumns

        With clmS
            .MappingName = "sto_isim"
            .HeaderText = "Stok İsim"
            .Type = eType._STRING
            .Width = 200
        End With
        arrColumns.Add(clmS)

        clmS = New clsDataGridColumns

        With clmS
            .MappingName = "sto_kod"
            .HeaderText = "Stok Kod"
            .Type = eType._STRING
            .Width = 100
        End With
        arrColumns.Add(clmS)

        ' The style is keyed by "STOKLAR", the same name given to dt and kept by its clone, which
        ' is what lets it apply when either is bound.
        dgList.TableStyles.Add(DataGridColumnsFormat("STOKLAR", arrColumns))

        dgList.RowHeadersVisible = False
        ' Display-only, with no new-row line: with one, Mono's read-only grid fails when an empty list gets the focus.
        dgList.ReadOnly = True
        dt.DefaultView.AllowNew = False
        ' An empty list until the search binds dt: Mono's grid needs one when the focus leaves it.
        dgList.DataSource = New ArrayList

        Exit Sub
HataVar:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause and its parameters together and fills dt from the chosen database.
    ''' When an exact code search finds nothing, it runs once more, searching for codes that contain
    ''' the text.
    ''' </summary>
    Private Sub cmdListele_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdListele.Click
        On Error GoTo HataVar

        Dim sqlcmd As String
        Dim sWHERE As String
        Dim sANAGRUP As String
        Dim sALTGRUP As String
        Dim sKATEGORI As String
        Dim bDevamEt As Boolean
        Dim bNeOnlineServer As Boolean
        Dim bStokBulundu As Boolean
        Dim sStokSektorKodlari As String
        Dim sStokSektorKodSplitted As ArrayList
        Dim arrParams As ArrayList
        Dim i As Integer

        bDevamEt = True
        bStokBulundu = False
        bNeOnlineServer = False

        sANAGRUP = ""
        sALTGRUP = ""

        ' Asks only when the text is blank, automatic listing is off and all three combos are at
        ' the placeholder. Cancel stops; OK lists every active stock record. The supplier checkbox
        ' is not part of this test.
        If Trim(Me.txtKodIsim.Text) = "" And bStokAcilistaListele = 0 And cboAltGrup.SelectedIndex = 0 And cboAnaGrup.SelectedIndex = 0 And cboKategori.SelectedIndex = 0 Then
            If MsgBox("Filtre boş! Devam edilsin mi?", vbOKCancel) = vbCancel Then Exit Sub
        End If

' Retry target. sWHERE and arrParams are rebuilt from scratch so that the second pass does not
' repeat conditions.
TekrarGit:

        sWHERE = ""
        arrParams = New ArrayList

        If cboAnaGrup.SelectedIndex > 0 Then
            sANAGRUP = Split(cboAnaGrup.Text, ",")(0)
            ' Each placeholder is numbered by arrParams.Count before its value is added, so names
            ' and positions line up. For example, a main group plus a category give @p0 and @p1.
            ' LIKE with the bare code matches that code unless it contains wildcard characters.
            sWHERE = sWHERE & " AND sto_anagrup_kod Like @p" & arrParams.Count
            arrParams.Add(sANAGRUP)
        End If

        If cboAltGrup.SelectedIndex > 0 Then
            sALTGRUP = Split(cboAltGrup.Text, ",")(0)
            sWHERE = sWHERE & " AND sto_altgrup_kod Like @p" & arrParams.Count
            arrParams.Add(sALTGRUP)
        End If

        If cboKategori.SelectedIndex > 0 Then
            sKATEGORI = Split(cboKategori.Text, ",")(0)
            sWHERE = sWHERE & " AND sto_kategori_kodu Like @p" & arrParams.Count
            arrParams.Add(sKATEGORI)
        End If

        If chkSadeceAnaSaglayiciyaBagliStoklariListele.Checked Then
            sWHERE = sWHERE & " AND sto_sat_cari_kod = @p" & arrParams.Count
            ' Prefixing "" turns a missing account into "", which then matches only stock whose
            ' supplier code is empty.
            arrParams.Add("" & m_sCariKod)
        End If

        If Me.optKod.Checked Then
            ' The first pass looks up the exact code when the global flag is 0, and the retry pass
            ' (bDevamEt False) searches for codes that contain the text. "AB1" tries sto_kod =
            ' 'AB1' first, then '%AB1%'. With the flag nonzero, both passes run the same contains
            ' search.
            If bDevamEt And glb_bStokKodAramadaIcindeGecenlerGelsin = 0 Then
                If Trim(Me.txtKodIsim.Text) <> "" Then
                    sWHERE = sWHERE & " AND sto_kod = @p" & arrParams.Count & " "
                    arrParams.Add(Trim(Me.txtKodIsim.Text))
                End If
            Else
                If Trim(Me.txtKodIsim.Text) <> "" Then
                    sWHERE = sWHERE & " AND (sto_kod) Like @p" & arrParams.Count & " "
                    arrParams.Add("%" & Trim(Me.txtKodIsim.Text) & "%")
                End If
            End If
        Else
            ' A name search always matches names that contain the trimmed text.
            If Trim(Me.txtKodIsim.Text) <> "" Then
                sWHERE = sWHERE & " AND (sto_isim) Like @p" & arrParams.Count & " "
                arrParams.Add("%" & Trim(Me.txtKodIsim.Text) & "%")
            End If
        End If

        ' STOK SECTOR FILTER
        If Trim(glb_sStokSektorKodKisit) <> "" Then
            ' Turns the comma list into one parameter per entry. With two parameters already used,
            ' "A,B,C" becomes "IN (@p2,@p3,@p4)". Entries are not trimmed, so "A, B" sends " B".
            sStokSektorKodSplitted = New ArrayList
            sStokSektorKodSplitted.AddRange(Split(glb_sStokSektorKodKisit, ","))
            sStokSektorKodlari = ""
            For i = 0 To sStokSektorKodSplitted.Count - 1
                sStokSektorKodlari = sStokSektorKodlari & "@p" & arrParams.Count
                arrParams.Add(sStokSektorKodSplitted.Item(i))
                If sStokSektorKodSplitted.Count - 1 <> i Then sStokSektorKodlari = sStokSektorKodlari & ","
            Next
            sWHERE = sWHERE & " AND sto_sektor_kodu IN (" & sStokSektorKodlari & ")"
        End If

        If m_sFilter <> "" Then sWHERE = sWHERE & m_sFilter

        ' Only active rows (sto_pasif_fl = 0) are returned, ordered by code. The selected columns
        ' are the three that the table style maps.
        sqlcmd = "SELECT sto_RECno,sto_kod,sto_isim FROM STOKLAR WHERE 1=1 AND sto_pasif_fl = 0 " & sWHERE & "  ORDER BY sto_kod"

        ' Unbound during the fill: a grid bound to an empty list that gets its first row ignores every later change of
        ' its current row under Mono. An empty copy of dt with no new-row line, so an early exit leaves it bound and the
        ' table style keeps its columns (Mono empties them when the grid takes a list of another name).
        dgList.DataSource = New DataView(dt.Clone()) With {.AllowNew = False}
        ' The retry jumps back above this line, and Fill adds to any rows already there, so
        ' clearing here keeps each pass's result on its own.
        dt.Rows.Clear()

        If glb_OnlineStokKartlari = 1 Then

            If dbConn.State <> ConnectionState.Open Then
                ' Leaving here keeps the grid bound to the empty clone set above.
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbExclamation)
                    Exit Sub
                End If
                bNeOnlineServer = True
            End If

            Dim da As New SqlClient.SqlDataAdapter(sqlcmd, dbConn)
            ' Adds @p0 to @pN-1 in list order, matching the numbering used while the clause was
            ' built.
            For i = 0 To arrParams.Count - 1
                da.SelectCommand.Parameters.AddWithValue("@p" & i, arrParams(i))
            Next

            da.Fill(dt)

            If dt.Rows.Count >= 1 Then bStokBulundu = True

            ' bDevamEt allows only one retry. A connection this call opened stays open across the
            ' jump and is closed after the last pass.
            If Not bStokBulundu And bDevamEt Then
                bDevamEt = False
                GoTo TekrarGit
            End If

            If bNeOnlineServer Then StopDBConn()
        Else
            ' Uses dbConnCE as it is; no connection is opened or closed on this path.
            Dim dac As New SqlServerCe.SqlCeDataAdapter(sqlcmd, dbConnCE)
            For i = 0 To arrParams.Count - 1
                dac.SelectCommand.Parameters.AddWithValue("@p" & i, arrParams(i))
            Next

            dac.Fill(dt)

            If dt.Rows.Count >= 1 Then bStokBulundu = True

            If Not bStokBulundu And bDevamEt Then
                bDevamEt = False
                GoTo TekrarGit
            End If
        End If

        ' dt is bound only after the final pass, so the grid shows either the first or the retry
        ' result, never both.
        dgList.DataSource = dt

        Exit Sub
HataVar:
        ' Closes a connection this call opened, shows the error, and leaves the grid on whatever
        ' source it last had.
        If bNeOnlineServer Then StopDBConn()
        MsgBox("(cmdListele) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub cmdVazgec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks the current row's stop flags against the document type and, when set, the
    ''' purchase-condition rule. Only when everything passes does it load the full record and close
    ''' the dialog with Ok.
    ''' </summary>
    Private Sub cmdSec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSec.Click

        With Me.dgList
            If .VisibleRowCount <= 0 Then Exit Sub
        End With

        Dim m_dt As New DataTable
        Dim rowDT As DataRow

        Dim lRowNumber As Long

        Dim sqlCecmd As SqlServerCe.SqlCeCommand
        Dim sqlCeRead As SqlServerCe.SqlCeDataReader

        Dim sqlCmd As SqlClient.SqlCommand
        Dim sqlRead As SqlClient.SqlDataReader
        Dim bSatDurdur As Integer
        Dim bSipDurdur As Integer
        Dim bAlimDurdur As Integer

        ' Reads the current row number and uses it directly as an index into the rows of the bound
        ' table.
        lRowNumber = Me.dgList.CurrentCell.RowNumber

        m_dt = dgList.DataSource

        rowDT = m_dt.Rows(lRowNumber)

        ' A connection opened here is recorded in bSecBaglantiAcildi and is not closed on the
        ' early exits below; the Closing handler closes it.
        If glb_OnlineStokKartlari = 1 And dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbExclamation)
                Exit Sub
            End If
            bSecBaglantiAcildi = True
        End If

        ' Checks run only when the global flag is 1. Sales invoice and delivery types test the
        ' sales flag, the three purchase delivery types test the receiving flag, and the three
        ' order types test the order flag, first at stock level and then again after the depot row
        ' overrides the values.
        If glb_bPozisyonBayraklariniDikkateAl = 1 Then

            bSatDurdur = 0
            bSipDurdur = 0
            bAlimDurdur = 0

            If glb_OnlineStokKartlari = 0 Then

                'STOK POZİSYONU DEĞİŞKEN OLDUĞUNDAN YENİDEN KONTROL EDİLMELİ
                sqlCecmd = New SqlServerCe.SqlCeCommand
                sqlCecmd.Connection = dbConnCE
                sqlCecmd.CommandText = "SELECT     sto_satis_dursun, sto_siparis_dursun, sto_malkabul_dursun " & _
                                            "FROM STOKLAR " & _
                                            "WHERE    sto_pasif_fl = 0 AND (sto_kod = @stokod)"
                sqlCecmd.Parameters.AddWithValue("@stokod", rowDT.Item("sto_kod"))
                sqlCeRead = sqlCecmd.ExecuteReader
                If sqlCeRead.Read Then
                    bSatDurdur = sqlCeRead.Item("sto_satis_dursun")
                    bSipDurdur = sqlCeRead.Item("sto_siparis_dursun")
                    bAlimDurdur = sqlCeRead.Item("sto_malkabul_dursun")
                End If
                sqlCeRead.Close()
                sqlCeRead.Dispose()

                If (Me.EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis) And bSatDurdur = 1 Then
                    MsgBox("Ürünün satışı durdurulmuş!", vbInformation)
                    Exit Sub
                End If

                If (Me.EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis) And bAlimDurdur = 1 Then
                    MsgBox("Ürünün alımı durdurulmuş!", vbInformation)
                    Exit Sub
                End If

                If (Me.EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or Me.EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or Me.EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi) And bSipDurdur = 1 Then
                    MsgBox("Sipariş durdurulmuş!", vbInformation)
                    Exit Sub
                End If

                ' Reuses the command, so @stokod still holds the row's stock code; only @depono is
                ' added. With no depot row, the stock-level values stay in place.
                sqlCecmd.CommandText = "SELECT     sdp_satisdursun, sdp_sipdursun, sdp_malkabuldursun FROM         STOK_DEPO_DETAYLARI WHERE     (sdp_depo_kod = @stokod) AND (sdp_depo_no = @depono)"
                sqlCecmd.Parameters.AddWithValue("@depono", "" & m_sDepoNo)
                sqlCeRead = sqlCecmd.ExecuteReader
                If sqlCeRead.Read Then
                    bSatDurdur = sqlCeRead.Item("sdp_satisdursun")
                    bSipDurdur = sqlCeRead.Item("sdp_sipdursun")
                    bAlimDurdur = sqlCeRead.Item("sdp_malkabuldursun")
                End If
                sqlCeRead.Close()
                sqlCeRead.Dispose()

            Else
                sqlCmd = New SqlClient.SqlCommand
                sqlCmd.Connection = dbConn
                sqlCmd.CommandText = "SELECT     sto_satis_dursun, sto_siparis_dursun, sto_malkabul_dursun " & _
                                            "FROM STOKLAR WITH (NOLOCK) " & _
                                            "WHERE    sto_pasif_fl = 0 AND (sto_kod = @stokod)"
                sqlCmd.Parameters.AddWithValue("@stokod", rowDT.Item("sto_kod"))
                sqlRead = sqlCmd.ExecuteReader
                If sqlRead.Read Then
                    bSatDurdur = sqlRead.Item("sto_satis_dursun")
                    bSipDurdur = sqlRead.Item("sto_siparis_dursun")
                    bAlimDurdur = sqlRead.Item("sto_malkabul_dursun")
                End If
                sqlRead.Close()

                If (Me.EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis) And bSatDurdur = 1 Then
                    MsgBox("Ürünün satışı durdurulmuş!", vbInformation)
                    Exit Sub
                End If

                If (Me.EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis) And bAlimDurdur = 1 Then
                    MsgBox("Ürünün alımı durdurulmuş!", vbInformation)
                    Exit Sub
                End If

                If (Me.EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or Me.EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or Me.EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi) And bSipDurdur = 1 Then
                    MsgBox("Sipariş durdurulmuş!", vbInformation)
                    Exit Sub
                End If

                sqlCmd.CommandText = "SELECT     sdp_satisdursun, sdp_sipdursun, sdp_malkabuldursun " & _
                                        "FROM         STOK_DEPO_DETAYLARI WITH (NOLOCK) " & _
                                        " WHERE     (sdp_depo_kod = @stokod) AND (sdp_depo_no = @depono)"
                sqlCmd.Parameters.AddWithValue("@depono", "" & m_sDepoNo)
                sqlRead = sqlCmd.ExecuteReader
                If sqlRead.Read Then
                    bSatDurdur = sqlRead.Item("sdp_satisdursun")
                    bSipDurdur = sqlRead.Item("sdp_sipdursun")
                    bAlimDurdur = sqlRead.Item("sdp_malkabuldursun")
                End If
                sqlRead.Close()

                sqlCmd.Dispose()
            End If

            ' This shared check acts on the depot-level values. For example, a stock sales flag of
            ' 0 with a depot sales flag of 1 blocks a sales invoice here.
            If (Me.EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis) And bSatDurdur = 1 Then
                MsgBox("Ürünün satışı durdurulmuş!", vbInformation)
                Exit Sub
            End If

            If (Me.EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis) And bAlimDurdur = 1 Then
                MsgBox("Ürünün alımı durdurulmuş!", vbInformation)
                Exit Sub
            End If

            If (Me.EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or Me.EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or Me.EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi) And bSipDurdur = 1 Then
                MsgBox("Sipariş durdurulmuş!", vbInformation)
                Exit Sub
            End If

        End If

        ' Applies only online, when the purchase-condition flag is 1 and the document is a
        ' purchase delivery, consignment included. With no matching row, ExecuteScalar returns
        ' Nothing, which converts to 0 and blocks the purchase.
        If glb_OnlineStokKartlari = 1 And glb_bStokSatinalmaSartindaVarsaKabulet = 1 And (Me.EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or Me.EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis) Then
            Dim lREcNo As Long
            sqlCmd = New SqlClient.SqlCommand
            sqlCmd.Connection = dbConn
            sqlCmd.CommandText = "SELECT     sas_RECno FROM         SATINALMA_SARTLARI WITH (NOLOCK) WHERE sas_stok_kod = @stokod AND sas_cari_kod = @carikod"
            sqlCmd.Parameters.AddWithValue("@stokod", rowDT.Item("sto_kod"))
            sqlCmd.Parameters.AddWithValue("@carikod", "" & m_sCariKod)
            lREcNo = sqlCmd.ExecuteScalar
            sqlCmd.Dispose()
            If lREcNo <= 0 Then
                MsgBox("Ürün satınalma şartında bulunmadığından alışı yapılamaz!", vbInformation)
                Exit Sub
            End If
        End If

        ' Loads the full record by the hidden sto_RECno. If the load fails, the dialog stays open
        ' and Result stays Cancel.
        With cSTOKLAR
            .sto_RECno = rowDT.Item("sto_RECno")
            If glb_OnlineStokKartlari = 1 Then
                If Not .Select_Online() Then Exit Sub
            Else
                If Not .Select_Local() Then Exit Sub
            End If
        End With

        Me.Result = MsgBoxResult.Ok
        Me.Close()
    End Sub
    ''' <summary>
    ''' Enter in the search box runs the same search as the list button.
    ''' </summary>
    Private Sub txtKodIsim_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtKodIsim.KeyDown
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Enter
                Call Me.cmdListele_Click(eventSender, eventArgs)
        End Select
    End Sub
    ''' <summary>
    ''' Runs on every close, whether from Close or from the window. It saves both checkboxes as "1"
    ''' or "0" and saves each combo's "code,name" text when its flag is "1", or "" otherwise, so a
    ''' flag enabled later starts at the placeholder.
    ''' </summary>
    Private Sub frmStokSelect2_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Me.chkAcilistaListele.Checked Then
            SaveSetting("bStokAcilistaListele", "1")
        Else
            SaveSetting("bStokAcilistaListele", "0")
        End If

        If Me.chkSadeceAnaSaglayiciyaBagliStoklariListele.Checked Then
            SaveSetting("bSadeceAnaSaglayiciyaBagliStoklariListele", "1")
        Else
            SaveSetting("bSadeceAnaSaglayiciyaBagliStoklariListele", "0")
        End If

        If glb_bStkScmndeSonKtgriScliGlsn = "1" Then
            sSeciliSonKategori = Me.cboKategori.Text
            SaveSetting("sSeciliSonKategori", sSeciliSonKategori)
        Else
            SaveSetting("sSeciliSonKategori", "")
        End If

        If glb_bStkScmndeSonAnaGpScliGlsn = "1" Then
            sSeciliSonAnaGrup = Me.cboAnaGrup.Text
            SaveSetting("sSeciliSonAnaGrup", sSeciliSonAnaGrup)
        Else
            SaveSetting("sSeciliSonAnaGrup", "")
        End If

        If glb_bStkScmndeSonAltGpScliGlsn = "1" Then
            sSeciliSonAltGrup = Me.cboAltGrup.Text
            SaveSetting("sSeciliSonAltGrup", sSeciliSonAltGrup)
        Else
            SaveSetting("sSeciliSonAltGrup", "")
        End If

        ' Closes only the connection that cmdSec_Click opened, and clears the flag so a second
        ' close does not repeat it.
        If bSecBaglantiAcildi Then
            bSecBaglantiAcildi = False
            StopDBConn()
        End If

    End Sub
    Private Sub cmdKlavye_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKlavye.Click
        ' If LoadKeyboard fails, the error skips the assignment and the text stays as it was.
        On Error Resume Next
        Me.txtKodIsim.Text = LoadKeyboard(Me.txtKodIsim.Text)
    End Sub
    ''' <summary>
    ''' Shows the current row's balance. The depot is m_sDepoNo when it is numeric and 0 otherwise,
    ''' and the stock code comes from grid column 2, which is sto_kod in the table style.
    ''' </summary>
    Private Sub dgList_CurrentCellChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dgList.CurrentCellChanged
        Dim sDepoNo As Integer

        'BAKİYE GÖSTERME
        With Me.dgList
            If .VisibleRowCount <= 0 Then Exit Sub
            If IsNumeric(m_sDepoNo) Then sDepoNo = CInt(m_sDepoNo)
            Me.lblBakiye.Text = GetStokBakiye(sDepoNo, CType(Me.dgList.Item(dgList.CurrentRowIndex, 2), String))
        End With
    End Sub
    Private Sub cboAltGrup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAltGrup.SelectedIndexChanged
    End Sub
End Class
