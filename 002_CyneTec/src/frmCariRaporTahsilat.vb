''' <summary>
''' Shows a full-screen dialog that lists collection ('Tahsilat') account movements joined to their
''' account names, with a total, and can print the same list. FormShow stores the caller's filter,
''' fills the grid and the total from the local SQL Server CE connection, and then opens the dialog
''' modally. The print button reuses the stored filter and total, so it relies on FormShow having
''' run first. When glb_OnlineCariKart is 1, no query runs and the dialog opens empty.
''' </summary>
Public Class frmCariRaporTahsilat
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Dim cari_kod As String = ""
    Dim cari_unvan1 As String = ""
    Dim cari_bakiye As Double = 0.0
    Dim sFilter As String
    ''' <summary>
    ''' Absolute total of the matching amounts; FormShow sets it and the print query carries it as a
    ''' column.
    ''' </summary>
    Dim m_mBakiye As Double = 0

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

    End Sub

    Public Sub FormShow(ByVal _sFilter As String)
        On Error GoTo Hata
        Dim Data As New DataTable
        Const s As String = "#,##0.00"

        ' The filter is appended directly after the car_islem condition, so it has to start with
        ' its own connector, such as AND. It is kept for printing.
        sFilter = _sFilter

        If Not glb_OnlineCariKart = 1 Then
            Dim da As System.Data.SqlServerCe.SqlCeDataAdapter
            Dim sSQL As String
            Dim dbComm As New System.Data.SqlServerCe.SqlCeCommand

            sSQL = "SELECT     CH.car_kod AS Cari_Kod,C.cari_unvan1 as Cari_Isim, CH.car_islem AS Islem, ABS(CH.car_tutar) AS Tutar, CH.car_aciklama AS Aciklama, CH.car_serino AS SeriNo, CH.car_sirano AS SiraNo, " & _
            "                    car_satici_kod AS Satici " & _
            " FROM         CARI_HAREKETLER CH INNER JOIN " & _
            "                    CARI_HESAPLAR C ON CH.car_kod = C.cari_kod  WHERE car_islem = 'Tahsilat' " & sFilter & ""

            da = New System.Data.SqlServerCe.SqlCeDataAdapter(sSQL, dbConnCE)
            da.Fill(Data)
            grList.DataSource = Data
            grList.RowHeadersVisible = False
            da.Dispose()

            dbComm.Connection = dbConnCE
            ' ABS is applied after summing, so amounts 100 and -30 give a total of 70, while the
            ' grid lists 100 and 30.
            dbComm.CommandText = "SELECT ABS(SUM(car_tutar)) as mBakiye FROM CARI_HAREKETLER WHERE car_islem = 'Tahsilat' " & sFilter & ""

            Dim dbReader As System.Data.SqlServerCe.SqlCeDataReader
            dbReader = dbComm.ExecuteReader()

            If dbReader.Read = True Then
                ' SUM over no matching rows returns NULL, which is passed to IfDBNull with 0 as
                ' the fallback.
                m_mBakiye = IfDBNull(dbReader("mBakiye"), 0)
                lblToplam.Text = "Bakiye:" & Format(m_mBakiye, s)
            End If

            dbReader.Close()
            dbReader.Dispose()
        Else
                'MiKRO ADO PROVIDER
        End If

        ' Any earlier error jumps to Hata, so the dialog is then never shown.
        ShowDialog()

        Exit Sub
Hata:
        MsgBox("(FormShow) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        On Error GoTo Hata
        Dim rs As System.Data.SqlServerCe.SqlCeDataReader
        Dim dbComm As System.Data.SqlServerCe.SqlCeCommand
        Dim FormPrint As New frmPrintPreview()

        dbComm = New System.Data.SqlServerCe.SqlCeCommand
        dbComm.Connection = dbConnCE
        dbComm.CommandText = "SELECT     CH.car_kod AS CariKod,C.cari_unvan1 as CariUnvan1, CH.car_islem AS Islem, ABS(CH.car_tutar) AS Tutar, CH.car_aciklama AS Aciklama, CH.car_serino AS SeriNo, CH.car_sirano AS SiraNo, " & _
                "                    car_satici_kod AS SaticiKodu, '" & CommaToPoint(m_mBakiye) & "' as Bakiye FROM         CARI_HAREKETLER CH INNER JOIN " & _
                "                    CARI_HESAPLAR C ON CH.car_kod = C.cari_kod  WHERE car_islem = 'Tahsilat' " & sFilter & ""
        rs = dbComm.ExecuteReader()

        With FormPrint
            ' The reader stays open while the report consumes it and is closed only after the
            ' preview returns.
            .FormPrint(glb_RptCariDokumTahsilat, rs, True, False, True)
            .Dispose()
        End With

        rs.Close()
        rs.Dispose()
        Exit Sub

Hata:
        If Not rs Is Nothing Then rs.Close()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub


End Class
