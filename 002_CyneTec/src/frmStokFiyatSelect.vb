' Modal dialog that shows up to ten of the most recent unit prices for one stock code, read from
' STOK_HAREKETLERI on the remote SQL Server. The rows can be narrowed to a given cari code and are
' always limited to a single currency id. FormShow stores its arguments, builds the grid style,
' queries the data and then shows the form. Choosing a row fills mFiyat and nDovizID and sets
' Result to Ok. RefreshList opens the remote connection only when it is closed, and closes only a
' connection it opened itself.
Partial Public Class frmStokFiyatSelect
    Inherits System.Windows.Forms.Form
    Private sStokKod As String
    Private sCariKod As String
    Private nDovizID As Long
    Dim dt As DataTable
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' This holds the chosen row's unit price and is set only when Result becomes Ok.
    ''' </summary>
    Public mFiyat As Double

    ''' <summary>
    ''' The grid must be initialized first because that step creates dt, which RefreshList fills. A
    ''' default nDovizID_ of 0 still filters, so only currency-0 rows appear.
    ''' </summary>
    Public Sub FormShow(ByVal sStokKod_ As String, Optional ByVal sCariKod_ As String = "", Optional ByVal nDovizID_ As Integer = 0)
        Call Initialize_DataGrid()

        sCariKod = sCariKod_
        sStokKod = sStokKod_
        nDovizID = nDovizID_

        Call RefreshList()

        Me.ShowDialog()
    End Sub

    Private Sub Initialize_DataGrid()
        On Error GoTo hata
        Dim arrColumns As ArrayList
        Dim dgCol As clsDataGridColumns

        'Initial datatables
        dt = New DataTable("STOK_HAREKET")

        arrColumns = New ArrayList

        '----------------------------------------
        dgCol = New clsDataGridColumns
        With dgCol
            ' A width of 0 hides a column. Sec reads cells 2 and 3 by position, so reordering
            ' these columns changes what Sec picks.
            .MappingName = "sth_RECno"
            .HeaderText = ""
            .Type = eType._INTEGER
            .Width = 0
        End With
        arrColumns.Add(dgCol)
        '----------------------------------------
        dgCol = New clsDataGridColumns
        With dgCol
            .MappingName = "sth_tarih"
            .HeaderText = "Tarih"
            .Type = eType._DATETIME
            .Width = 80
        End With
        arrColumns.Add(dgCol)
        '----------------------------------------
        dgCol = New clsDataGridColumns
        With dgCol
            .MappingName = "sth_fiyat"
            .HeaderText = "Fiyat"
            .Type = eType._DECIMAL
            .Width = 80
        End With
        arrColumns.Add(dgCol)
        '----------------------------------------
        dgCol = New clsDataGridColumns
        With dgCol
            .MappingName = "sth_har_doviz_cinsi"
            .HeaderText = ""
            .Type = eType._INTEGER
            .Width = 0
        End With
        arrColumns.Add(dgCol)
        '----------------------------------------
        dgCol = New clsDataGridColumns
        With dgCol
            .MappingName = "sth_har_doviz_cinsi_name"
            .HeaderText = "Döviz"
            .Type = eType._STRING
            .Width = 50
        End With
        arrColumns.Add(dgCol)
        '----------------------------------------

        dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, arrColumns))
        dgList.RowHeadersVisible = False
        ' Display-only, with no new-row line: with one, Mono's read-only grid fails when an empty list gets the focus.
        dgList.ReadOnly = True
        dt.DefaultView.AllowNew = False
        ' An empty list until RefreshList binds dt: Mono's grid needs one when the focus leaves it.
        dgList.DataSource = New ArrayList
        Exit Sub
hata:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)

    End Sub

    Private Sub RefreshList()
        On Error GoTo hata
        Dim da As SqlClient.SqlDataAdapter
        Dim sSQL As String
        Dim sAdd As String = ""
        Dim bINTR As Boolean = False


        ' bINTR remembers that this call opened the connection, so an already open connection is
        ' left open afterwards.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Sub
            End If
            bINTR = True
        End If

        ' The matching @cari_kodu parameter is added below under the same test, and the two must
        ' stay paired.
        If sCariKod <> "" Then sAdd &= " and (sth_cari_kodu=@cari_kodu)"

        sAdd &= " and (sth_stok_kod=@stok_kod)"
        ' Rows are cut off at today's date, so entries dated in the future are excluded.
        sAdd &= " and (sth_tarih<=@tarih)"

        ' The currency id is concatenated into the SQL as a number rather than passed as a
        ' parameter.
        sAdd &= " and (sth_har_doviz_cinsi=" & CStr(nDovizID) & ")"

        sSQL = "SELECT TOP 10 sth_RECno,sth_tarih,sth_evraktip,sth_har_doviz_cinsi, "
        sSQL &= " CASE WHEN sth_har_doviz_cinsi=0 THEN 'TL' WHEN sth_har_doviz_cinsi=1 THEN 'USD' WHEN sth_har_doviz_cinsi=2 THEN 'EUR' WHEN sth_har_doviz_cinsi=3 THEN 'CAD' WHEN sth_har_doviz_cinsi=4 THEN 'DKK' WHEN sth_har_doviz_cinsi=5  THEN 'SEK' "
        sSQL &= " WHEN sth_har_doviz_cinsi=6  THEN 'CHF' WHEN sth_har_doviz_cinsi=7  THEN 'NOK' WHEN sth_har_doviz_cinsi=8  THEN 'JPY' WHEN sth_har_doviz_cinsi=9  THEN 'SAR' WHEN sth_har_doviz_cinsi=10  THEN 'KWD' WHEN sth_har_doviz_cinsi=11  THEN 'AUD' "
        sSQL &= " WHEN sth_har_doviz_cinsi=12 THEN 'GBP' WHEN sth_har_doviz_cinsi=13 THEN 'IRR' WHEN sth_har_doviz_cinsi=14 THEN 'SYP' WHEN sth_har_doviz_cinsi=15 THEN 'JOD' WHEN sth_har_doviz_cinsi=16 THEN 'BGL' WHEN sth_har_doviz_cinsi=17 THEN 'RON' "
        sSQL &= " WHEN sth_har_doviz_cinsi=18 THEN 'ILS' END as sth_har_doviz_cinsi_name "
        ' Unit price is tutar/miktar, so tutar 150 with miktar 3 gives 50. A zero quantity gives 0
        ' instead of a division error. TOP 10 combined with the descending date order keeps the
        ' newest ten rows.
        sSQL &= " ,CASE WHEN sth_miktar <> 0 THEN sth_tutar / sth_miktar ELSE 0 END AS sth_fiyat,sth_vergi FROM dbo.STOK_HAREKETLERI WITH (NOLOCK) WHERE (sth_tip = 1) and (dbo.fn_DegerFarki_mi(sth_cins)<>1) and (sth_normal_iade=0) AND (sth_evraktip in (0,1,2,3,4,5,6,7,8,9,10,11,12,13,14,15)) " & sAdd & " ORDER BY sth_tarih DESC"


        da = New SqlClient.SqlDataAdapter(sSQL, dbConn)
        If sCariKod <> "" Then da.SelectCommand.Parameters.AddWithValue("@cari_kodu", sCariKod)
        ' A Nothing stock code is sent as an empty string so the parameter always has a value.
        da.SelectCommand.Parameters.AddWithValue("@stok_kod", If(sStokKod, ""))
        da.SelectCommand.Parameters.AddWithValue("@tarih", Today)

        da.Fill(dt)
        ' This binding replaces the placeholder ArrayList set during initialization.
        dgList.DataSource = dt

        If bINTR Then Call StopDBConn()

        Exit Sub
hata:
        ' The error path also closes a connection this call opened.
        If bINTR Then Call StopDBConn()
        MsgBox("HATA(RefreshList): " & Err.Number & " " & Err.Description)

    End Sub


    ''' <summary>
    ''' Result is not changed here, so a fresh form reports its initial Cancel.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub Sec()
        On Error GoTo hata

        ' On an empty grid, nothing is chosen and the form stays open.
        If dgList.VisibleRowCount <= 0 Then Exit Sub

        ' The cell values are converted implicitly to Double and Long, and a failed conversion
        ' goes to the error handler.
        mFiyat = dgList(dgList.CurrentRowIndex, 2)
        nDovizID = dgList(dgList.CurrentRowIndex, 3)
        Result = MsgBoxResult.Ok
        Me.Close()
        Exit Sub
hata:
        MsgBox("(Sec) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        Call Sec()
    End Sub
End Class
