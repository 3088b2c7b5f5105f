''' <summary>
''' Dialog for viewing and editing four currency rates (dov_no 1 USD, 2 EUR, 12 GBP, 8 JPY) kept in
''' the local SQL CE table tbDOVIZ_KURLARI over the shared dbConnCE connection. The constructor
''' creates the table through Create_tbDOVIZ_KURLARI, and callers then use FormShow, which fills the
''' text boxes before showing the form modally. Each currency button opens frmInputPanel to edit one
''' rate. Saving replaces all four currencies' rows with fresh rows dated today. After the dialog
''' closes, the caller reads Result, which is Ok only after a complete save.
''' </summary>
Public Class frmDovizKurlari
    ''' <summary>
    ''' Starts as Cancel and only becomes Ok at the end of a save that ran without error, so closing
    ''' the form any other way reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Row keys captured by LoadForm for each currency; zero means no row was read.
    ''' </summary>
    Dim USD_MID As Long
    Dim EUR_MID As Long
    Dim GBP_MID As Long
    Dim JPY_MID As Long

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Call Create_tbDOVIZ_KURLARI()
    End Sub

    Public Sub FormShow()
        ' Loading must happen before ShowDialog, because ShowDialog blocks until the form closes.
        Call LoadForm()
        Me.ShowDialog()
    End Sub
    Private Sub LoadForm()
        On Error GoTo Err_LoadForm
        Dim da As SqlServerCe.SqlCeDataReader

        'sorgu protokolü
        Dim cmd As New SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE
        ' Only rows with at least one positive price are read, newest dov_tarih first.
        cmd.CommandText = "SELECT MID,dov_no,dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4 " _
            & "FROM tbDOVIZ_KURLARI  " _
            & "WHERE (dov_fiyat1 > 0 OR dov_fiyat2 >0 or dov_fiyat3>0 or dov_fiyat4>0) AND (dov_no=1 OR dov_no=2 OR dov_no=8 OR dov_no=12)  " _
            & "ORDER BY dov_tarih DESC"
        da = cmd.ExecuteReader
        Dim dec_Kur As Double

        'USD, EUR, GBP, JPY
        While da.Read
            ' AktifDovizTuru 0 to 3 picks dov_fiyat1 to dov_fiyat4. Any other value leaves dec_Kur
            ' at its previous value, which starts at 0.
            Select Case AktifDovizTuru
                Case 0
                    dec_Kur = IfDBNull(da.Item("dov_fiyat1"), 0)
                Case 1
                    dec_Kur = IfDBNull(da.Item("dov_fiyat2"), 0)
                Case 2
                    dec_Kur = IfDBNull(da.Item("dov_fiyat3"), 0)
                Case 3
                    dec_Kur = IfDBNull(da.Item("dov_fiyat4"), 0)
            End Select
            ' The number checks follow the code's own comments: 1 is USD, 2 EUR, 12 GBP and 8 JPY.
            ' Other numbers cannot arrive because of the WHERE clause.
            Dim intDovNo As Object = IfDBNull(da.Item("dov_no"), 0)
            If intDovNo = 1 Then 'USD
                Me.txtUSD.Text = dec_Kur
                USD_MID = IfDBNull(da.Item("MID"), 0)
            ElseIf intDovNo = 2 Then 'EUR
                Me.txtEUR.Text = dec_Kur
                EUR_MID = IfDBNull(da.Item("MID"), 0)
            ElseIf intDovNo = 12 Then 'GBP
                Me.txtGBP.Text = dec_Kur
                GBP_MID = IfDBNull(da.Item("MID"), 0)
            ElseIf intDovNo = 8 Then 'JPY
                Me.txtJPY.Text = dec_Kur
                JPY_MID = IfDBNull(da.Item("MID"), 0)
            End If
        End While

        da.Close()
        da.Dispose()
        cmd.Dispose()
        Exit Sub
' Any failure during the query or read lands here, shows the error number and description, and
' leaves the form to open with whatever was filled so far.
Err_LoadForm:
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdUSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUSD.Click
        With New frmInputPanel
            ' Only a numeric text is passed as the starting value, so the panel keeps its own
            ' default otherwise.
            If IsNumeric(txtUSD.Text) Then .Value = txtUSD.Text
            Call .FormInput()
            ' The text box changes only when the panel returns Ok; a cancelled edit keeps the old
            ' text.
            If .Result = MsgBoxResult.Ok Then
                txtUSD.Text = .Value
            End If
            .Dispose()
        End With
    End Sub
    Private Sub cmdEUR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEUR.Click
        With New frmInputPanel
            If IsNumeric(txtEUR.Text) Then .Value = txtEUR.Text
            Call .FormInput()
            If .Result = MsgBoxResult.Ok Then
                txtEUR.Text = .Value
            End If
            .Dispose()
        End With
    End Sub
    Private Sub cmdGBP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGBP.Click
        With New frmInputPanel
            If IsNumeric(Me.txtGBP.Text) Then .Value = Me.txtGBP.Text
            Call .FormInput()
            If .Result = MsgBoxResult.Ok Then
                Me.txtGBP.Text = .Value
            End If
            .Dispose()
        End With
    End Sub
    Private Sub cmdJPY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdJPY.Click
        With New frmInputPanel
            If IsNumeric(Me.txtJPY.Text) Then .Value = Me.txtJPY.Text
            Call .FormInput()
            If .Result = MsgBoxResult.Ok Then
                Me.txtJPY.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        On Error GoTo Err_cmdKaydet
        ' The checks run in order USD, EUR, GBP, JPY, and the first non-numeric rate stops the
        ' save before any database change.
        If Not IsNumeric(txtUSD.Text) Then
            MsgBox("USD Kur sayısal değil!")
            Exit Sub
        End If
        If Not IsNumeric(txtEUR.Text) Then
            MsgBox("EUR Kur sayısal değil!")
            Exit Sub
        End If
        If Not IsNumeric(txtGBP.Text) Then
            MsgBox("GBP Kur sayısal değil!")
            Exit Sub
        End If
        If Not IsNumeric(txtJPY.Text) Then
            MsgBox("JPY Kur sayısal değil!")
            Exit Sub
        End If

        Dim g_USD As Double
        Dim g_EUR As Double
        Dim g_GBP As Double
        Dim g_JPY As Double
        Dim cmd As New SqlServerCe.SqlCeCommand

        ' Text is converted to Double using the current culture, so "32,5" under a comma-decimal
        ' culture becomes 32.5.
        g_USD = txtUSD.Text
        g_EUR = txtEUR.Text
        g_GBP = txtGBP.Text
        g_JPY = txtJPY.Text

        cmd.Connection = dbConnCE
        ' Every save first deletes all rows of the four currencies, so the following statements
        ' rebuild them from scratch.
        cmd.CommandText = "DELETE FROM tbDOVIZ_KURLARI WHERE dov_no=1 OR dov_no=2 OR dov_no=8 OR dov_no=12 "
        cmd.ExecuteNonQuery()

        ' With the keys zeroed, each currency below takes its INSERT branch.
        USD_MID = 0
        EUR_MID = 0
        GBP_MID = 0
        JPY_MID = 0

        With cmd
            If USD_MID = 0 Then
                ' The same rate is written to all four price columns. For example, USD 32.5 gives
                ' a row (1, today, 32.5, 32.5, 32.5, 32.5), so LoadForm reads 32.5 back whichever
                ' AktifDovizTuru is active. Values go through CommaToPoint before being
                ' concatenated into the SQL text.
                .CommandText = "INSERT INTO tbDOVIZ_KURLARI (dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4)" _
                    & " VALUES(1," & SQLDateTime(Today) & "," & CommaToPoint(g_USD) & "," & CommaToPoint(g_USD) & "," & CommaToPoint(g_USD) & "," & CommaToPoint(g_USD) & ")"
            Else
                .CommandText = "UPDATE tbDOVIZ_KURLARI SET "
                With cmd
                    .CommandText = .CommandText & "dov_fiyat1=" & CommaToPoint(g_USD) _
                        & ",dov_fiyat2=" & CommaToPoint(g_USD) _
                        & ",dov_fiyat3=" & CommaToPoint(g_USD) _
                        & ",dov_fiyat4=" & CommaToPoint(g_USD)
                    .CommandText = .CommandText & " WHERE MID=" & USD_MID
                End With
            End If
        End With
        cmd.ExecuteNonQuery()


        ' EUR is inserted with dov_no 2, using the same pattern as USD.
        If EUR_MID = 0 Then
            With cmd
                .CommandText = "INSERT INTO tbDOVIZ_KURLARI (dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4)" _
                    & " VALUES(2," & SQLDateTime(Today) & "," & CommaToPoint(g_EUR) & "," & CommaToPoint(g_EUR) & "," & CommaToPoint(g_EUR) & "," & CommaToPoint(g_EUR) & ")"
            End With
        Else
            cmd.CommandText = "UPDATE tbDOVIZ_KURLARI SET "
            With cmd
                .CommandText = .CommandText & "dov_fiyat1=" & CommaToPoint(g_EUR) _
                    & ",dov_fiyat2=" & CommaToPoint(g_EUR) _
                    & ",dov_fiyat3=" & CommaToPoint(g_EUR) _
                    & ",dov_fiyat4=" & CommaToPoint(g_EUR)
                .CommandText = .CommandText & " WHERE MID=" & EUR_MID
            End With
        End If
        cmd.ExecuteNonQuery()

        ' GBP is inserted with dov_no 12, not 3, matching the number LoadForm checks for GBP.
        If GBP_MID = 0 Then
            With cmd
                .CommandText = "INSERT INTO tbDOVIZ_KURLARI (dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4)" _
                    & " VALUES(12," & SQLDateTime(Today) & "," & CommaToPoint(g_GBP) & "," & CommaToPoint(g_GBP) & "," & CommaToPoint(g_GBP) & "," & CommaToPoint(g_GBP) & ")"
            End With
        Else
            cmd.CommandText = "UPDATE tbDOVIZ_KURLARI SET "
            With cmd
                .CommandText = .CommandText & "dov_fiyat1=" & CommaToPoint(g_GBP) _
                    & ",dov_fiyat2=" & CommaToPoint(g_GBP) _
                    & ",dov_fiyat3=" & CommaToPoint(g_GBP) _
                    & ",dov_fiyat4=" & CommaToPoint(g_GBP)
                .CommandText = .CommandText & " WHERE MID=" & GBP_MID
            End With
        End If
        cmd.ExecuteNonQuery()

        ' JPY is inserted with dov_no 8.
        If JPY_MID = 0 Then
            With cmd
                .CommandText = "INSERT INTO tbDOVIZ_KURLARI (dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4)" _
                    & " VALUES(8," & SQLDateTime(Today) & "," & CommaToPoint(g_JPY) & "," & CommaToPoint(g_JPY) & "," & CommaToPoint(g_JPY) & "," & CommaToPoint(g_JPY) & ")"
            End With
        Else
            cmd.CommandText = "UPDATE tbDOVIZ_KURLARI SET "
            With cmd
                .CommandText = .CommandText & "dov_fiyat1=" & CommaToPoint(g_JPY) _
                    & ",dov_fiyat2=" & CommaToPoint(g_JPY) _
                    & ",dov_fiyat3=" & CommaToPoint(g_JPY) _
                    & ",dov_fiyat4=" & CommaToPoint(g_JPY)
                .CommandText = .CommandText & " WHERE MID=" & JPY_MID
            End With
        End If

        cmd.ExecuteNonQuery()

        cmd.Dispose()
        ' This point is reached only after the delete and all four inserts have succeeded.
        Result = MsgBoxResult.Ok
        Me.Close()
        Exit Sub

' If any statement fails, the statements already run stay applied, the message is shown, and the
' form stays open with Result unchanged.
Err_cmdKaydet:
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
End Class
