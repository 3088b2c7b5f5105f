''' <summary>
''' Shows one account's movement report in a modal dialog, along with a balance, read either from
''' the remote SQL Server connection or from the local SQL CE database. FormShow fills the labels
''' and grid and then opens the dialog. The cari_kod and sFilter values it stores are reused by the
''' print button. The print button always reads through the SQL Server connection, whatever
''' glb_OnlineCariKart holds.
''' </summary>
Public Class frmCariRapor

    ''' <summary>
    ''' Starts as Cancel, and the close button sets Cancel again, so no code shown here ever
    ''' produces any other value.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    Dim cari_kod As String = ""
    Dim cari_unvan1 As String = ""
    Dim cari_bakiye As Double = 0
    ''' <summary>
    ''' Extra SQL text appended after the account condition, kept so that printing applies the same
    ''' filter as the grid.
    ''' </summary>
    Dim sFilter As String


    ''' <summary>
    ''' Loads the grid and balance first and only then calls ShowDialog. On any error the handler
    ''' runs instead, so the dialog is not shown.
    ''' </summary>
    Public Sub FormShow(ByVal cari_kod_ As String, _
                        ByVal cari_unvan1_ As String, _
                        ByVal cari_bakiye_ As Double, _
                        ByVal _sFilter As String)
        On Error GoTo err_

        Dim dt As New System.Data.DataTable
        Dim isSQLConnOpened As Boolean
        Dim onlineReader As SqlClient.SqlDataReader = Nothing

        sFilter = _sFilter

        lblCariKod.Text = cari_kod_
        lblUnvan.Text = cari_unvan1_

        cari_kod = cari_kod_
        cari_unvan1 = cari_unvan1_
        cari_bakiye = cari_bakiye_

        ' The caller's balance is shown first, for example 1234.5 becomes "Bakiye: 1,234.50". A
        ' balance read from the database below replaces it.
        lblCariBakiye.Text = "Bakiye: " & _
                            Format(cari_bakiye, "#,##0.00")


        If glb_OnlineCariKart = 1 Then

            Dim dbComm As New System.Data.SqlClient.SqlCommand
            Dim mysqlStr As String

            'SQL bağlantısı kontrolü ve açılması
            '==================================================================
            If dbConn.State <> ConnectionState.Open Then
                ' isSQLConnOpened records whether this call opened the connection, so that only a
                ' connection opened here is closed again.
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Sub
                Else
                    isSQLConnOpened = True
                End If
            End If

            mysqlStr = GetCariDokumQuery(cari_kod, sFilter)


            'newDA oluşturuluyor. 
            '=============================================================
            Dim newDA As New System.Data.SqlClient.SqlDataAdapter(mysqlStr, dbConn)
            newDA.Fill(dt)
            grCariRapor.DataSource = dt
            grCariRapor.RowHeadersVisible = False


            newDA.Dispose()

            'Bakiye alınıyor
            dbComm.Connection = dbConn
            ' The balance is column E minus column F, with NULLs taken as 0. For example E=500 and
            ' F=200 gives 300.00.
            dbComm.CommandText = "SELECT (ISNULL(E,0)-ISNULL(F,0)) as mBakiye FROM dbo.fn_CariHesapDurum('0',0,@cari_kod" & _
                                 ",0,NULL,NULL,'',0)"
            dbComm.Parameters.AddWithValue("@cari_kod", cari_kod)

            Dim dbReader As SqlClient.SqlDataReader = dbComm.ExecuteReader
            ' The reader is also held in onlineReader so the error handler can close it if a later
            ' step fails.
            onlineReader = dbReader
            If dbReader.Read Then
                lblCariBakiye.Text = "Bakiye:" & _
                Format(IfDBNull(dbReader("mBakiye"), 0), "#,##0.00")
            End If
            dbReader.Close()


            'Bağlantı, eğer bu fonk ile açılmışsa kapatılır 
            '==================================================================
            If isSQLConnOpened Then
                StopDBConn()
            End If
        Else
            Dim dbComm As New System.Data.SqlServerCe.SqlCeCommand
            Dim mysqlStr As String

            ' sFilter is appended directly after the @cari_kod condition, so it must begin with a
            ' connector such as AND, or be empty.
            mysqlStr = "SELECT car_tarih as Tarih,car_islem as Islem,car_tutar as Tutar,car_aciklama as Aciklama,car_serino as SeriNo,car_sirano as SiraNo,car_satici_kod  as Satici" & _
                        " FROM CARI_HAREKETLER WHERE car_kod = @cari_kod " & sFilter



            'newDA oluşturuluyor. 
            '=============================================================
            Dim newDA As New System.Data.SqlServerCe.SqlCeDataAdapter(mysqlStr, dbConnCE)
            newDA.SelectCommand.Parameters.AddWithValue("@cari_kod", cari_kod)
            newDA.Fill(dt)
            grCariRapor.DataSource = dt
            grCariRapor.RowHeadersVisible = False


            newDA.Dispose()

            'Bakiye alınıyor
            dbComm.Connection = dbConnCE
            ' The local balance is the sum of car_tutar over the same filtered rows shown in the
            ' grid. SUM returns a single row even when no rows match.
            dbComm.CommandText = "SELECT SUM(car_tutar) as mBakiye FROM CARI_HAREKETLER" & _
                                " WHERE car_kod = @cari_kod " & sFilter
            dbComm.Parameters.AddWithValue("@cari_kod", cari_kod)

            Dim dbReader As System.Data.SqlServerCe.SqlCeDataReader = dbComm.ExecuteReader


            If dbReader.Read Then
                lblCariBakiye.Text = "Bakiye:" & _
                Format(IfDBNull(dbReader("mBakiye"), 0), "#,##0.00")
            End If
            dbReader.Close()
            dbReader.Dispose()

        End If
        ShowDialog()
        Exit Sub

        '==================================================================
err_:
        ' Reports the error, closes an open online reader, and closes the connection only if this
        ' call opened it.
        MsgBox("(FormShow) Hata:" & Err.Number & "-" & Err.Description)
        If onlineReader IsNot Nothing AndAlso Not onlineReader.IsClosed Then onlineReader.Close()
        If isSQLConnOpened AndAlso dbConn.State <> ConnectionState.Closed Then StopDBConn()

    End Sub


    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prints through frmPrintPreview using the cari_kod and sFilter saved by FormShow. It opens
    ''' the SQL Server connection if needed and closes it afterwards only when it opened it here.
    ''' </summary>
    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        On Error GoTo err_

        Dim myPrintPrev As New frmPrintPreview
        Dim dbComm As New System.Data.SqlClient.SqlCommand
        Dim isSQLConnOpened As Boolean
        'SQL bağlantısı kontrolü ve açılması
        '==================================================================
        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                Exit Sub
            Else
                isSQLConnOpened = True
            End If
        End If

        dbComm.Connection = dbConn
        dbComm.CommandText = GetCariDokumPRNQuery(cari_kod, sFilter)


        Dim dbReader As System.Data.SqlClient.SqlDataReader = dbComm.ExecuteReader


        With myPrintPrev
            ' FormPrint receives the reader while it is still open. The reader is closed only
            ' after the preview form is disposed.
            .FormPrint(glb_RptCariDokum, dbReader, True, False, True)
            .Dispose()
        End With
        dbReader.Close()
        'Eğer bu fonkls. bağlantı açmış se kapatılır 
        '==================================================================
        If isSQLConnOpened Then
            StopDBConn()
        End If
        Exit Sub

err_:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' dbReader is declared for the whole procedure, so it is Nothing here when the failure
        ' happened before ExecuteReader.
        If dbReader IsNot Nothing AndAlso Not dbReader.IsClosed Then dbReader.Close()
        If isSQLConnOpened AndAlso dbConn.State <> ConnectionState.Closed Then StopDBConn()
        myPrintPrev.Dispose()
    End Sub
End Class
