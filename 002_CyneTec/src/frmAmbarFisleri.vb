' Lists the slips stored in the local SQL Server CE database and lets the user create, edit,
' delete, print and upload them to the remote SQL Server. The list shows header rows of
' STOK_HAREKETLERI with sth_evraktip 0, 2, 15 or 6, plus DEPOLAR_ARASI_SIPARISLER headers. Local
' work goes through dbConnCE and remote writes through dbConn; a send routine opens dbConn itself
' when it finds it closed and closes it again afterwards. Each upload builds one T-SQL batch, runs
' it with a single ExecuteNonQuery, and only then sets bTransfer = 1 on the local rows. That flag
' decides what counts as pending, what is sent again and what Temizle removes. Before a batch is
' built, the server is checked for an earlier copy of the same document, so a delivered slip is
' only marked locally and not inserted twice.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' The form keeps no fields of its own. Its methods work from the shared connections dbConnCE and
''' dbConn and from glb_ and kisit_ settings. The list rows carry the keys that Duzelt, Sil, Yazdir
''' and FisSisGonder read back: RECno in the item text, bTransfer in column 1 and file id in column
''' 3.
''' </summary>
Public Class frmAmbarFisleri
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		If kisit_StokFisYeni = 0 Then cmdYeni.Enabled = False
		If kisit_StokFisDuzeltme = 0 Then cmdDuzelt.Enabled = False
		If kisit_StokFisSilme = 0 Then cmdSil.Enabled = False
		If kisit_StokFisYazdirma = 0 Then cmdYazdir.Enabled = False

	End Sub

#End Region

	''' <summary>
	''' The list is loaded before ShowDialog, so the modal form opens already filled; ShowDialog
	''' blocks until the form is closed.
	''' </summary>
	Public Sub FormShow()
		Dim st As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
		Dim si As New clsDEPOLAR_ARASI_SIPARISLER(True)
		RefreshList()
		Me.ShowDialog()
	End Sub

	''' <summary>
	''' Rebuilds lwList from scratch in two passes: stock movement headers first, then
	''' inter-warehouse order headers. Every row gets eleven columns in the same order, so other
	''' methods can read column 1 as bTransfer and column 3 as file id. Each header costs two extra
	''' DEPOLAR lookups to turn warehouse numbers into names.
	''' </summary>
	Private Sub RefreshList()
		On Error GoTo ChkError
		Dim cmd As New SqlCeCommand
		Dim DataReader As SqlCeDataReader
		Dim lwItem As ListViewItem
		Dim sEvrakTuru As String
		Dim sDepoIsim, sDepoAdi As String
		Dim cmdDepo As SqlCeCommand
		Dim DataReaderDepo As SqlCeDataReader

		lwList.Items.Clear()
		cmd.Connection = dbConnCE
		' Only header rows (sth_satirno = 0) are listed, one per slip, limited to sth_evraktip 0,
		' 2, 15 and 6 and ordered by MID.
		cmd.CommandText = "SELECT sth_RECno,bTransfer,sth_tip,sth_cins,sth_normal_iade,sth_evraktip,sth_fileid,sth_evrakno_seri,sth_evrakno_sira,sth_tarih,sth_giris_depo_no,sth_cikis_depo_no FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 0 OR sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 6) " & _
								"ORDER BY MID "
		DataReader = cmd.ExecuteReader()
		' Establish the columns and add the listview items.
		While DataReader.Read()
			lwItem = New ListViewItem
			lwItem.Text = IfDBNull(DataReader("sth_RECno"), "") 'Donmus degeri direk goster
			lwItem.SubItems.Add(IfDBNull(DataReader("bTransfer"), 0))
			' The type label is derived in two steps. GetEvrakTuru_STOK_HAREKET maps the four type
			' fields, with nulls read as 0, to a typEvrakTuru value, and GetEvrakTuru turns that
			' value into display text.
			sEvrakTuru = GetEvrakTuru(GetEvrakTuru_STOK_HAREKET(CLng(IfDBNull(DataReader("sth_tip"), 0)), CLng(IfDBNull(DataReader("sth_cins"), 0)), CLng(IfDBNull(DataReader("sth_normal_iade"), 0)), CLng(IfDBNull(DataReader("sth_evraktip"), 0)), -1))
			lwItem.SubItems.Add(sEvrakTuru)
			lwItem.SubItems.Add(IfDBNull(DataReader("sth_fileid"), 0))
			lwItem.SubItems.Add(IfDBNull(DataReader("sth_evrakno_seri"), ""))
			lwItem.SubItems.Add(IfDBNull(DataReader("sth_evrakno_sira"), 0))
			' A null date falls back to 1 January 1900, which is shown as 01.01.1900.
			lwItem.SubItems.Add(Format(IfDBNull(DataReader("sth_tarih"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))

			' Both names are reset for each row, so a missing DEPOLAR record leaves an empty cell
			' instead of the previous row's name. The entry warehouse name goes to sDepoIsim and
			' the exit warehouse name to sDepoAdi.
			sDepoIsim = "" : sDepoAdi = ""
			cmdDepo = New SqlCeCommand
			cmdDepo.Connection = dbConnCE
			cmdDepo.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = " & IfDBNull(DataReader("sth_giris_depo_no"), 0)
			DataReaderDepo = cmdDepo.ExecuteReader()
			If DataReaderDepo.Read Then
				sDepoIsim = IfDBNull(DataReaderDepo("dep_adi"), "")
			End If
			DataReaderDepo.Close() : DataReaderDepo.Dispose()
			cmdDepo.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = " & IfDBNull(DataReader("sth_cikis_depo_no"), 0)
			DataReaderDepo = cmdDepo.ExecuteReader()
			If DataReaderDepo.Read Then
				sDepoAdi = IfDBNull(DataReaderDepo("dep_adi"), "")
			End If
			DataReaderDepo.Close() : DataReaderDepo.Dispose()
			cmdDepo.Dispose()

			' The exit warehouse is added before the entry warehouse, so column 7 holds the exit
			' name and column 8 the entry name; two placeholders fill the last columns.
			lwItem.SubItems.Add(sDepoAdi)
			lwItem.SubItems.Add(sDepoIsim)
			lwItem.SubItems.Add("---")
			lwItem.SubItems.Add("---")

			lwList.Items.Add(lwItem)
		End While
		DataReader.Close() : DataReader.Dispose()

		'Depolar Arsi Siparis
		cmd.CommandText = "SELECT ssip_RECno,bTransfer,ssip_fileid,ssip_evrakno_seri,ssip_evrakno_sira,ssip_tarih,ssip_girdepo,ssip_cikdepo FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_satirno = 0 AND (bTransfer = 0 OR bTransfer = 1) " & _
								"ORDER BY MID "
		' The same command object is reused for the order headers once the first reader is closed.
		' Each order header gets the fixed type AmbarFisi_DepolarArasiSiparisFisi instead of a
		' type derived from its row fields.
		DataReader = cmd.ExecuteReader()
		' Establish the columns and add the listview items.
		While DataReader.Read()
			lwItem = New ListViewItem
			lwItem.Text = IfDBNull(DataReader("ssip_RECno"), "") 'Donmus degeri direk goster
			lwItem.SubItems.Add(IfDBNull(DataReader("bTransfer"), 0))
			sEvrakTuru = GetEvrakTuru(typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi)
			lwItem.SubItems.Add(sEvrakTuru)
			lwItem.SubItems.Add(IfDBNull(DataReader("ssip_fileid"), 0))
			lwItem.SubItems.Add(IfDBNull(DataReader("ssip_evrakno_seri"), ""))
			lwItem.SubItems.Add(IfDBNull(DataReader("ssip_evrakno_sira"), 0))
			lwItem.SubItems.Add(Format(IfDBNull(DataReader("ssip_tarih"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))

			sDepoIsim = "" : sDepoAdi = ""
			cmdDepo = New SqlCeCommand
			cmdDepo.Connection = dbConnCE
			cmdDepo.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = " & IfDBNull(DataReader("ssip_girdepo"), 0)
			DataReaderDepo = cmdDepo.ExecuteReader()
			If DataReaderDepo.Read Then
				sDepoIsim = IfDBNull(DataReaderDepo("dep_adi"), "")
			End If
			DataReaderDepo.Close() : DataReaderDepo.Dispose()
			cmdDepo.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = " & IfDBNull(DataReader("ssip_cikdepo"), 0)
			DataReaderDepo = cmdDepo.ExecuteReader()
			If DataReaderDepo.Read Then
				sDepoAdi = IfDBNull(DataReaderDepo("dep_adi"), "")
			End If
			DataReaderDepo.Close() : DataReaderDepo.Dispose()
			cmdDepo.Dispose()

			lwItem.SubItems.Add(sDepoAdi)
			lwItem.SubItems.Add(sDepoIsim)
			lwItem.SubItems.Add("---")
			lwItem.SubItems.Add("---")

			lwList.Items.Add(lwItem)
		End While
		DataReader.Close() : DataReader.Dispose()

		cmd.Dispose()

		Exit Sub
' Closes whichever readers were opened and reports the error; items added before the failure stay,
' so the list can be partial.
ChkError:
		If Not DataReader Is Nothing Then DataReader.Close()
		If Not DataReaderDepo Is Nothing Then DataReaderDepo.Close()
		MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
		Kapat()
	End Sub

	Private Sub Kapat()
		Me.Close()
	End Sub

	Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
		Yeni()
	End Sub

	''' <summary>
	''' Optionally offers to upload pending slips first, then asks once for a slip type. It then
	''' opens frmFis for that type, repeatedly when serial entry is enabled, and uploads each saved
	''' slip at once if glb_SonFisiHemenGonder = 1.
	''' </summary>
	Private Sub Yeni()
		Dim frm As frmFis
		Dim bNoAskAnymore As Boolean
		Dim frmList As frmFisTipSelect
		Dim cmd As SqlCeCommand
		Dim cmdv As SqlCeCommand
		Dim w As frmAraclar
		Dim sEvrakTuru As typEvrakTuru

		If glb_bGonderilmemisFisVarsaUyar = 1 Then
			cmd = New SqlCeCommand
			cmdv = New SqlCeCommand
			cmd.Connection = dbConnCE : cmdv.Connection = dbConnCE
			' Counts unsent headers (bTransfer = 0) in both tables; a count above zero in either
			' table triggers the prompt.
			cmd.CommandText = "SELECT COUNT(sth_RECno) as x FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 0 OR sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 12 OR sth_evraktip= 6) AND bTransfer = 0 "
			cmdv.CommandText = "SELECT COUNT(ssip_RECno) as x FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_satirno = 0 AND bTransfer = 0 "
			If cmd.ExecuteScalar > 0 Or cmdv.ExecuteScalar > 0 Then
				If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
					w = New frmAraclar
					' frmAraclar is created only to run SendToServerAll and is disposed straight
					' after. The list is then refreshed so it shows the new bTransfer flags.
					w.SendToServerAll()
					w.Dispose()
					RefreshList()
				End If
			End If
			cmd.Dispose()
		End If

		bNoAskAnymore = False
		frmList = New frmFisTipSelect
		With frmList
			' The type is chosen once for the whole session. If the selector returns anything
			' other than Ok, nothing is created.
			.NewAmbarFisi()
			If .Result <> MsgBoxResult.Ok Then
				.Dispose()
				Exit Sub
			End If
			sEvrakTuru = .EvrakTuru
			.Dispose()
		End With

' Each pass opens a fresh frmFis for the same type. A cancelled form sets bNoAskAnymore, which
' ends the loop even when glb_bSeriFisGirisiYapilabilsin = 1.
Repeat:
		frm = New frmFis
		With frm
			.FormNew(sEvrakTuru)
			If .Result = MsgBoxResult.Ok Then
				bNoAskAnymore = False
				' SendCariToServer and SendNewBarcodesToServer run before the slip upload. The
				' parameterless SendAmbarFisiToServer sends every pending stock slip, not only the
				' one just saved. The first failure jumps to Hata, which refreshes the list,
				' reports the failure and leaves the loop.
				If glb_SonFisiHemenGonder = 1 Then
					If Not SendCariToServer() Then
						.Dispose()
						GoTo Hata
					End If
					If Not SendNewBarcodesToServer() Then
						.Dispose()
						GoTo Hata
					End If
					If Not SendAmbarFisiToServer() Then
						.Dispose()
						GoTo Hata
					End If
				End If
				' The list is refreshed after every saved slip, whether or not it was uploaded.
				RefreshList()
			Else
				bNoAskAnymore = True
			End If
			.Dispose()
		End With
		If glb_bSeriFisGirisiYapilabilsin = 1 And bNoAskAnymore = False Then GoTo Repeat

		Exit Sub
Hata:
		RefreshList()
		MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)
	End Sub

	Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
		SisGonder()
	End Sub

	''' <summary>
	''' Uploads every pending slip of both kinds. lblWait is stretched over the whole form, and
	''' DoEvents lets it paint before the long, blocking send starts.
	''' </summary>
	Private Sub SisGonder()
		On Error GoTo ChkError
		Dim b As Boolean

		With lblWait
			.Text = vbCrLf + vbCrLf + "Lütfen bekleyiniz. Ambar Fişleri sisteme gönderiliyor..." : .Left = 0 : .Top = 0 : .Width = Me.Width : .Height = Me.Height : .Visible = True : .BringToFront()
		End With
		System.Windows.Forms.Application.DoEvents()

		' b records whether this method opened dbConn. The connection is closed at the end only in
		' that case, so one opened by the caller stays open.
		b = False
		If dbConn.State <> ConnectionState.Open Then
			If Not StartDBConn() Then
				MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
				lblWait.Visible = False
				Exit Sub
			End If
			b = True
		End If

		' The results of these three sends are ignored; only a failed stock slip upload stops the
		' run before the order upload. Success and failure both pass through DisaCik, which closes
		' an owned connection, refreshes the list and hides the wait label.
		SendCariToServer()
		SendPartiLotToServer()
		SendNewBarcodesToServer()
		If Not SendAmbarFisiToServer() Then
			GoTo DisaCik
		End If
		If Not SendDepolarArasiSiparisFisiToServer() Then
			GoTo DisaCik
		End If

DisaCik:
		If b = True Then
			StopDBConn()
		End If
		RefreshList()
		lblWait.Visible = False
		Exit Sub
ChkError:
		lblWait.Visible = False
		If b = True And dbConn.State = ConnectionState.Open Then StopDBConn()
		MsgBox("(SisGonder) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	''' <summary>
	''' Walks the pending stock headers in MID order and uploads each document through the
	''' three-argument overload. When a document fails, SendingError asks the user: Yes moves on to
	''' the next document, No ends the run with False. The result is True whenever the loop
	''' finishes, even if some documents were skipped after failing.
	''' </summary>
	Public Shared Function SendAmbarFisiToServer() As Boolean
		Dim cmd As New SqlCeCommand
		Dim DataReader As SqlCeDataReader
		Dim sth_evrakno_seri As String
		Dim sth_evrakno_sira As Long
		Dim sth_evraktip As Integer
		Dim res As Boolean = False

		cmd.Connection = dbConnCE
		' gönderilmemis fisleri oku, her birini gönder
		cmd.CommandText = "SELECT sth_evrakno_seri,sth_evrakno_sira,sth_evraktip FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 0 OR sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 6) AND bTransfer = 0 " & _
								"ORDER BY MID "
		DataReader = cmd.ExecuteReader()
		While DataReader.Read()
			sth_evrakno_seri = CStr(DataReader("sth_evrakno_seri"))
			sth_evrakno_sira = CLng(DataReader("sth_evrakno_sira"))
			sth_evraktip = CInt(DataReader("sth_evraktip"))
			If Not SendAmbarFisiToServer(sth_evrakno_seri, sth_evrakno_sira, sth_evraktip) Then
				If Not SendingError("Ambar fişleri") Then GoTo Cik
			End If
		End While
		res = True
Cik:
		DataReader.Close() : DataReader.Dispose()
		cmd.Dispose()

		Return res
	End Function

	''' <summary>
	''' Same pattern for pending inter-warehouse order headers, each uploaded by its ssip_RECno
	''' through the one-argument overload. A No from SendingError returns False.
	''' </summary>
	Public Shared Function SendDepolarArasiSiparisFisiToServer() As Boolean
		Dim cmd As New SqlCeCommand
		Dim DataReader As SqlCeDataReader
		Dim ssip_RECno As Long
		Dim res As Boolean = False

		cmd.Connection = dbConnCE
		' depolar arasi siparis leri oku bTransfer flag ini kontrol et. gönderimisle bTransfer=1 yap
		cmd.CommandText = "SELECT ssip_RECno FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_satirno = 0 AND bTransfer = 0 " & _
								"ORDER BY MID "
		DataReader = cmd.ExecuteReader()
		While DataReader.Read()
			ssip_RECno = CLng(DataReader("ssip_RECno"))
			If Not SendDepolarArasiSiparisFisiToServer(ssip_RECno) Then
				If Not SendingError("Depolar arası sipariş fişleri") Then GoTo Cik
			End If
		End While
		DataReader.Close() : DataReader.Dispose()
		res = True
Cik:
		DataReader.Close() : DataReader.Dispose()
		cmd.Dispose()

		Return res
	End Function

	''' <summary>
	''' Sends one slip by the record number of its header row, using the same types as the bulk
	''' send.
	''' </summary>
	Private Function SendTekAmbarFisiToServer(ByVal sth_RecNo As Long) As Boolean
		' The query is the pending-header query narrowed to one sth_RECno. If that row is already
		' sent or has another sth_evraktip, the loop body never runs and the function still
		' returns True.
		Dim cmd As New SqlCeCommand
		Dim DataReader As SqlCeDataReader
		Dim res As Boolean = False

		cmd.Connection = dbConnCE
		cmd.CommandText = "SELECT * FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 0 OR sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 6) AND bTransfer = 0 AND sth_recNo=" & sth_RecNo & _
								" ORDER BY MID "
		DataReader = cmd.ExecuteReader()
		Dim sth_evrakno_seri As String
		Dim sth_evrakno_sira As Long
		Dim sth_evraktip As Integer
		While DataReader.Read()
			sth_evrakno_seri = CStr(DataReader("sth_evrakno_seri"))
			sth_evrakno_sira = CLng(DataReader("sth_evrakno_sira"))
			sth_evraktip = CInt(DataReader("sth_evraktip"))
			If Not SendAmbarFisiToServer(sth_evrakno_seri, sth_evrakno_sira, sth_evraktip) Then
				If Not SendingError("Ambar fişleri") Then GoTo Cik
			End If
		End While
		res = True
Cik:
		DataReader.Close() : DataReader.Dispose()
		cmd.Dispose()

		Return res
	End Function

	''' <summary>
	''' Uploads one inter-warehouse order document as one transactional batch, then flags its local
	''' rows as sent. The document is chosen by the series and sequence of the row with the given
	''' ssip_RECno. Returns True after an upload or when the server already has the document.
	''' Returns False on a connection failure, an unreadable local row, a numbering conflict or any
	''' error.
	''' </summary>
	Public Shared Function SendDepolarArasiSiparisFisiToServer(ByVal ssip_RECno As Long) As Boolean
		' depolar arasi siparis leri oku bTransfer flag ini kontrol et. gönderimisle bTransfer=1 yap
		On Error GoTo ChkError
		Dim dbComm As New SqlClient.SqlCommand
		Dim bAddOwnTrans As Boolean = False
		Dim c As New clsDEPOLAR_ARASI_SIPARISLER(True)
		Dim b As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
		Dim us As Object = True
		Dim cmd As SqlCeCommand
		Dim QueryStr As String
		Dim DataReader As SqlCeDataReader
		Dim ToplamKayit As Integer
		Dim Key_ssip_evrakno_sira As Long
		Dim MSSQLssipRECno As Long
		Dim Key_ssip_RECno As Long
		Dim cmdBdnHreketleri As SqlCeCommand
		Dim DReaderBdnHreketleri As SqlCeDataReader
		Dim cmdEAck As SqlCeCommand
		Dim DReaderEAck As SqlCeDataReader
		Dim ea As clsEVRAK_ACIKLAMALARI

		' bAddOwnTrans marks a connection opened here. Each exit path below closes the connection
		' only when this flag is set.
		If dbConn.State <> ConnectionState.Open Then
			If Not StartDBConn() Then
				MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
				Exit Function
			End If
			bAddOwnTrans = True
		End If

		c.ssip_RECno = ssip_RECno
		' Exit Function without a Return leaves the Boolean result at False.
		If Not c.Select_Local() Then
			MsgBox("ssip_RECno=" & ssip_RECno & " Yerel veri tabanından okunamadı!", MsgBoxStyle.Information)
			If bAddOwnTrans Then StopDBConn()
			Exit Function
		End If

		dbComm.Connection = dbConn

		cmd = New SqlCeCommand
		cmd.Connection = dbConnCE
		' First duplicate check. The first local line (lowest ssip_satirno) is compared with
		' server rows by create date, quantity, line number, series and sequence.
		cmd.CommandText = "SELECT     ssip_create_date, ssip_satirno, ssip_tutar, ssip_miktar " & _
												"FROM DEPOLAR_ARASI_SIPARISLER " & _
												"WHERE ssip_evrakno_seri=@seri AND ssip_evrakno_sira = " & c.ssip_evrakno_sira & _
												" ORDER BY ssip_satirno "
		cmd.Parameters.Add(New SqlCeParameter("@seri", "" & c.ssip_evrakno_seri))
		DataReader = cmd.ExecuteReader()

		' If the document has no local lines, this check is skipped.
		If DataReader.Read() Then
			dbComm.CommandText = "SELECT COUNT(*) as ToplamKayit " & _
													"FROM DEPOLAR_ARASI_SIPARISLER WITH (NOLOCK) " & _
													"WHERE ssip_create_date = " & SQLDateTime(CDate(DataReader("ssip_create_date"))) & " AND " & _
													"ssip_miktar= " & CommaToPoint(CDbl(DataReader("ssip_miktar"))) & " AND " & _
													"ssip_satirno = " & DataReader("ssip_satirno") & " AND  " & _
													"ssip_evrakno_seri=@seri AND ssip_evrakno_sira = " & c.ssip_evrakno_sira
			dbComm.Parameters.Clear()
			dbComm.Parameters.Add(New SqlParameter("@seri", "" & c.ssip_evrakno_seri))
			ToplamKayit = dbComm.ExecuteScalar
			' A match means the document is already on the server. The upload is skipped, and ilk
			' only marks the local rows as sent.
			If ToplamKayit > 0 Then DataReader.Close() : DataReader.Dispose() : cmd.Dispose() : GoTo ilk
		End If
		DataReader.Close() : DataReader.Dispose()

		' Second check: any server row with the same series and sequence that did not match above
		' counts as a numbering conflict. The user sees the highest sequence already used for that
		' series, and the function returns False without uploading.
		dbComm.CommandText = "SELECT COUNT(*) as ToplamKayit FROM DEPOLAR_ARASI_SIPARISLER WITH (NOLOCK) WHERE ssip_evrakno_seri=@seri AND ssip_evrakno_sira = " & c.ssip_evrakno_sira
		dbComm.Parameters.Clear()
		dbComm.Parameters.Add(New SqlParameter("@seri", "" & c.ssip_evrakno_seri))
		MSSQLssipRECno = dbComm.ExecuteScalar
		If MSSQLssipRECno > 0 Then
			dbComm.CommandText = "SELECT MAX(ssip_evrakno_sira) as ssip_evrakno_sira FROM DEPOLAR_ARASI_SIPARISLER WITH (NOLOCK) WHERE ssip_evrakno_seri=@seri"
			Key_ssip_evrakno_sira = dbComm.ExecuteScalar
			MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & _
												"Evrak Seri:" & c.ssip_evrakno_seri & "  " & _
												"Sıra No:" & c.ssip_evrakno_sira & vbCrLf & _
												"Son ervak Sıra No:" & Key_ssip_evrakno_sira)
			If bAddOwnTrans Then StopDBConn()
			Exit Function
		End If
' From here on, errors go to ChkError2, which also rolls back the server transaction; errors
' before this point only close the reader.
On Error GoTo ChkError2

		' The batch runs as one script. READ UNCOMMITTED applies to its reads,
		' implicit_transactions makes the first write open a transaction, and XACT_ABORT rolls the
		' whole batch back on any runtime error. The DECLAREs create variables the appended
		' statements refer to, such as @ssip_RECno and @BdnHar_DRECid_RECno.
		QueryStr = ""
		QueryStr = QueryStr & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbCrLf
		QueryStr = QueryStr & "set implicit_transactions on" & vbCrLf
		QueryStr = QueryStr & "SET XACT_ABORT ON" & vbCrLf
		QueryStr = QueryStr & "DECLARE @BdnHar_RECno INT " & vbCrLf
		QueryStr = QueryStr & "DECLARE @BdnHar_DRECid_RECno INT " & vbCrLf
		QueryStr = QueryStr & "DECLARE @ssip_RECno INT " & vbCrLf

		cmd = New SqlCeCommand
		cmd.Connection = dbConnCE
		' Only rows still flagged bTransfer = 0 are included, in line order, and each one is
		' reloaded through Select_Local.
		cmd.CommandText = "SELECT ssip_RECno FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_evrakno_seri=@seri AND ssip_evrakno_sira = " & c.ssip_evrakno_sira & " AND (bTransfer = 0)" & _
												" ORDER BY ssip_satirno"
		cmd.Parameters.Add(New SqlCeParameter("@seri", "" & c.ssip_evrakno_seri))
		DataReader = cmd.ExecuteReader()
		While DataReader.Read()
			c = New clsDEPOLAR_ARASI_SIPARISLER(True)
			c.ssip_RECno = DataReader("ssip_RECno")
			If c.Select_Local Then
				' us starts as True, so the document's EVRAK_ACIKLAMALARI record is appended only
				' once, before the first line. @egk_RECno is declared only when such a record
				' exists.
				If us = True Then
					us = False
					cmdEAck = New SqlCeCommand
					cmdEAck.Connection = dbConnCE
					cmdEAck.CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & c.ssip_fileid & " AND egk_evr_seri = @seri AND egk_evr_sira = " & c.ssip_evrakno_sira
					cmdEAck.Parameters.Add(New SqlCeParameter("@seri", "" & c.ssip_evrakno_seri))
					DReaderEAck = cmdEAck.ExecuteReader()
					If DReaderEAck.Read Then
						ea = New clsEVRAK_ACIKLAMALARI(True)
						ea.egk_RECno = DReaderEAck("egk_RECno")
						If ea.Select_Local Then
							QueryStr = QueryStr & "DECLARE @egk_RECno INT " & vbCrLf
							QueryStr = QueryStr & ea.UploadToServerQuery()
						End If
					End If
					DReaderEAck.Close() : DReaderEAck.Dispose()
					cmdEAck.Dispose()
				End If

				' The local key is saved in Key_ssip_RECno and the object's RECno is set to 0
				' before its upload text is generated. The saved key is still needed to find the
				' line's BEDEN_HAREKETLERI rows of type 'B'.
				Key_ssip_RECno = c.ssip_RECno
				c.ssip_RECno = 0
				QueryStr = QueryStr & c.UploadToServerQuery()

				cmdBdnHreketleri = New SqlCeCommand
				cmdBdnHreketleri.Connection = dbConnCE
				cmdBdnHreketleri.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'B' AND BdnHar_DRECid_RECno = " & Key_ssip_RECno
				DReaderBdnHreketleri = cmdBdnHreketleri.ExecuteReader()
				While DReaderBdnHreketleri.Read
					b = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
					b.BdnHar_RECno = DReaderBdnHreketleri("BdnHar_RECno")
					If b.Select_Local(False) Then
						b.BdnHar_RECno = 0
						' Each child statement is preceded by an assignment that copies the
						' current @ssip_RECno into @BdnHar_DRECid_RECno. The child is thus tied to
						' the value the script holds after its parent's statements.
						QueryStr = QueryStr & "SELECT @BdnHar_DRECid_RECno = @ssip_RECno" & vbCrLf
						QueryStr = QueryStr & b.UploadToServerQuery()
					End If
				End While
				DReaderBdnHreketleri.Close() : DReaderBdnHreketleri.Dispose()
				cmdBdnHreketleri.Dispose()
			End If
		End While

		DataReader.Close() : DataReader.Dispose()
		cmd.Dispose()

		' COMMIT closes the implicit transaction if one is open. The shared dbConn session is then
		' set back to READ COMMITTED with implicit transactions and XACT_ABORT off, and the single
		' ExecuteNonQuery sends the whole script.
		QueryStr = QueryStr & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbCrLf
		QueryStr = QueryStr & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf
		QueryStr = QueryStr & "set implicit_transactions off" & vbCrLf
		QueryStr = QueryStr & "SET XACT_ABORT OFF" & vbCrLf

		dbComm.Parameters.Clear()
		dbComm.CommandText = QueryStr
		dbComm.ExecuteNonQuery()
' ilk is reached after a successful upload or when the server already had the document. c still
' holds the document's series and sequence, because every row loaded in the loop belongs to that
' document.
ilk:
		cmd = New SqlCeCommand
		cmd.Connection = dbConnCE
		cmd.CommandText = "UPDATE DEPOLAR_ARASI_SIPARISLER SET bTransfer = 1 WHERE bTransfer = 0 AND ssip_evrakno_seri=@seri AND ssip_evrakno_sira = " & c.ssip_evrakno_sira
		cmd.Parameters.Add(New SqlCeParameter("@seri", "" & c.ssip_evrakno_seri))
		cmd.ExecuteNonQuery()
		cmd.Dispose()

		If bAddOwnTrans Then StopDBConn()
		Return True
' When the batch fails, any open server transaction is rolled back and the session settings are
' restored. The update at ilk has not run, so the local rows stay pending and are sent again
' later.
ChkError2:
		If dbComm.Connection.State = ConnectionState.Open Then
			dbComm.Parameters.Clear()
			dbComm.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbCrLf & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf & "set implicit_transactions off" & vbCrLf & "SET XACT_ABORT OFF"
			dbComm.ExecuteNonQuery()
			If bAddOwnTrans Then StopDBConn()
		End If
		MsgBox("(SendDepolarArasiSiparisFisiToServer) Kayıt sırasında hata oluştu yapılan işlemler geri alındı!" + vbCrLf + "Hata:" & Err.Number & "-" & Err.Description)
		Exit Function
' ChkError covers the checks made before the batch is built, so it only closes the reader and an
' owned connection.
ChkError:
		If Not DataReader Is Nothing Then DataReader.Close()
		If bAddOwnTrans And dbConn.State = ConnectionState.Open Then StopDBConn()
		MsgBox("(SendDepolarArasiSiparisFisiToServer) Hata:" & Err.Number & "-" & Err.Description)
	End Function

	''' <summary>
	''' Uploads one stock slip, chosen by sth_evraktip, series and sequence, as one transactional
	''' batch, then flags its local lines as sent. With glb_bGonderimdeRenkBedenGrupla = 1, lines
	''' with the same sth_stok_kod are merged into one before upload, and their BEDEN_HAREKETLERI
	''' rows are attached to the merged line. Returns True after an upload or when the server
	''' already has the slip, False otherwise.
	''' </summary>
	Public Shared Function SendAmbarFisiToServer(ByVal sth_evrakno_seri As String, ByVal sth_evrakno_sira As Long, ByVal sth_evraktip As Integer) As Boolean
		' fise ait stok_hareket leri oku, gönder ve bTransfer=1 yap
		On Error GoTo ChkError
		Dim dbComm As New SqlClient.SqlCommand
		Dim bAddOwnTrans As Boolean = False
		Dim s As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
		Dim b As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
		Dim cmd As SqlCeCommand

		Dim ClassLamList As New ArrayList
		Dim bEklensin As Boolean = False
		Dim ArrList As New ArrayList
		Dim sthm As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
		Dim osthi As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
		Dim ClassLamPerBound As Boolean = True
		Dim bTekSatirKaydetmeVar As Boolean = False

		Dim arclsBeden As clsBEDEN_HAREKETLERI
		Dim DataReader As SqlCeDataReader
		Dim QueryStr As String
		Dim ToplamKayit As Integer
		Dim Key_sth_evrakno_sira As Long
		Dim MSSQLsthRECno As Long
		Dim Key_sth_RECno As Long
		Dim cmdBdnHreketleri As SqlCeCommand
		Dim DReaderBdnHreketleri As SqlCeDataReader
		Dim sthi As clsSTOK_HAREKETLERI
		Dim ForIdxRec As Integer
		Dim ForIdxRec2 As Integer
		Dim cmdEAck As SqlCeCommand
		Dim DReaderEAck As SqlCeDataReader
		Dim ea As clsEVRAK_ACIKLAMALARI
		Dim st As System.IO.StreamWriter

		If dbConn.State <> ConnectionState.Open Then
			If Not StartDBConn() Then
				MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
				Exit Function
			End If
			bAddOwnTrans = True
		End If

		dbComm.Connection = dbConn

		' The check for an earlier upload compares the first local line with a positive quantity
		' against server rows. It runs only without grouping, because grouped uploads store summed
		' quantities that could differ from any single local line.
		If glb_bGonderimdeRenkBedenGrupla = 0 Then
			cmd = New SqlCeCommand
			cmd.Connection = dbConnCE
			cmd.CommandText = "SELECT sth_create_date,sth_satirno,sth_tutar,sth_miktar " & _
													"FROM STOK_HAREKETLERI WHERE sth_miktar > 0 AND sth_evraktip = " & sth_evraktip & "  AND  sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira & _
													" ORDER BY sth_satirno "
			cmd.Parameters.Add(New SqlCeParameter("@seri", "" & sth_evrakno_seri))
			DataReader = cmd.ExecuteReader()
			' If no line has a positive quantity, the check is skipped and the slip goes on to the
			' conflict check.
			If DataReader.Read() Then
				dbComm.CommandText = "SELECT COUNT(*) as ToplamKayit " & _
														"FROM STOK_HAREKETLERI WITH (NOLOCK) " & _
														"WHERE sth_create_date = " & SQLDateTime(CDate(DataReader("sth_create_date"))) & " AND " & _
														"sth_miktar= " & CommaToPoint(CDbl(DataReader("sth_miktar"))) & " AND " & _
														"sth_satirno = " & DataReader("sth_satirno") & " AND sth_evraktip= " & sth_evraktip & " AND  " & _
														"sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira
				dbComm.Parameters.Clear()
				dbComm.Parameters.Add(New SqlParameter("@seri", "" & sth_evrakno_seri))
				ToplamKayit = dbComm.ExecuteScalar
				If ToplamKayit > 0 Then DataReader.Close() : DataReader.Dispose() : cmd.Dispose() : GoTo ilk
			End If
			DataReader.Close() : DataReader.Dispose()
		End If

		' Any server row with the same type, series and sequence that was not recognised above
		' counts as a conflict. The user sees the highest sequence used for that type and series,
		' and False is returned without uploading. With grouping on, a slip already on the server
		' also ends here, because the first check was skipped.
		dbComm.CommandText = "SELECT COUNT(*) as ToplamKayit " & _
												"FROM STOK_HAREKETLERI WITH (NOLOCK) " & _
												"WHERE sth_evraktip= " & sth_evraktip & " AND  " & _
												"sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira
		dbComm.Parameters.Clear()
		dbComm.Parameters.Add(New SqlParameter("@seri", "" & sth_evrakno_seri))
		MSSQLsthRECno = dbComm.ExecuteScalar
		If MSSQLsthRECno > 0 Then
			dbComm.CommandText = "SELECT MAX(sth_evrakno_sira) as sth_evrakno_sira FROM STOK_HAREKETLERI WITH (NOLOCK) WHERE sth_evraktip=" & sth_evraktip & "  AND  sth_evrakno_seri=@seri"
			Key_sth_evrakno_sira = dbComm.ExecuteScalar
			MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & _
												"Evrak Seri:" & sth_evrakno_seri & "  " & _
												"Sıra No:" & sth_evrakno_sira & vbCrLf & _
												"Son ervak Sıra No:" & Key_sth_evrakno_sira)
			If bAddOwnTrans Then StopDBConn()
			Exit Function
		End If

		'Ilgili Ambar Fisindeki Bedenler varmi ?
		cmd = New SqlCeCommand
		' bTekSatirKaydetmeVar records whether the slip has any BEDEN_HAREKETLERI rows of type 'S'
		' at all. Slips without them skip the per-line child queries below.
		cmd.Connection = dbConnCE
		cmd.CommandText = "SELECT Count(*) as ToplamKayit FROM BEDEN_HAREKETLERI B INNER JOIN  STOK_HAREKETLERI S ON B.BdnHar_DRECid_RECno = S.sth_RECNo  WHERE BdnHar_Tipi='S' AND S.sth_evraktip= " & sth_evraktip & " AND  S.sth_evrakno_seri=@seri AND S.sth_evrakno_sira = " & sth_evrakno_sira & " "
		cmd.Parameters.Add(New SqlCeParameter("@seri", "" & sth_evrakno_seri))
		DReaderBdnHreketleri = cmd.ExecuteReader()
		If DReaderBdnHreketleri.Read Then
			If IfDBNull(DReaderBdnHreketleri("ToplamKayit"), 0) <= 0 Then
				bTekSatirKaydetmeVar = False
			Else
				bTekSatirKaydetmeVar = True
			End If
		End If
		DReaderBdnHreketleri.Close() : DReaderBdnHreketleri.Dispose()
		cmd.Dispose()

		' Each StreamWriter here is opened without append, so Zamanlama.txt is overwritten at
		' every stage and keeps only the timestamp of the latest stage reached.
		st = New System.IO.StreamWriter("\My Documents\Zamanlama.txt")
		st.WriteLine("Gönderim Başladı:" & Now.ToString)
		st.Close()

		' Same batch frame as the order upload. @sth_fat_recid_recno and @sth_sip_recid_recno are
		' declared and set to 0 before any upload text is appended.
		QueryStr = ""
		QueryStr = QueryStr & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbCrLf
		QueryStr = QueryStr & "set implicit_transactions on" & vbCrLf
		QueryStr = QueryStr & "SET XACT_ABORT ON" & vbCrLf
		QueryStr = QueryStr & "DECLARE @BdnHar_RECno INT " & vbCrLf
		QueryStr = QueryStr & "DECLARE @BdnHar_DRECid_RECno INT " & vbCrLf
		QueryStr = QueryStr & "DECLARE @sth_RECno INT " & vbCrLf
		QueryStr = QueryStr & "DECLARE @sth_fat_recid_recno INT " & vbCrLf
		QueryStr = QueryStr & "DECLARE @sth_sip_recid_recno INT " & vbCrLf
		QueryStr = QueryStr & "SET @sth_fat_recid_recno = 0 " & vbCrLf
		QueryStr = QueryStr & "SET @sth_sip_recid_recno = 0 " & vbCrLf

		cmd = New SqlCeCommand
		cmd.Connection = dbConnCE
		' All lines of the slip are read in line order, whatever their bTransfer or quantity; the
		' branches below decide which lines are uploaded.
		cmd.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip = " & sth_evraktip & "  AND  sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira & _
												" ORDER BY sth_satirno "
		cmd.Parameters.Add(New SqlCeParameter("@seri", "" & sth_evrakno_seri))
		DataReader = cmd.ExecuteReader()
		While DataReader.Read()
			s = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
			s.sth_RECno = DataReader("sth_RECno")
			If s.Select_Local Then
				' ClassLamPerBound lets the EVRAK_ACIKLAMALARI lookup run only for the first
				' loaded line. That lookup also matches egk_hareket_tip against the line's
				' sth_tip.
				If ClassLamPerBound Then
					ClassLamPerBound = False
					cmdEAck = New SqlCeCommand
					cmdEAck.Connection = dbConnCE
					cmdEAck.CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & s.sth_fileid & " AND egk_hareket_tip = " & s.sth_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & s.sth_evrakno_sira
					cmdEAck.Parameters.Add(New SqlCeParameter("@seri", "" & s.sth_evrakno_seri))
					DReaderEAck = cmdEAck.ExecuteReader()
					If DReaderEAck.Read Then
						ea = New clsEVRAK_ACIKLAMALARI(True)
						ea.egk_RECno = DReaderEAck("egk_RECno")
						If ea.Select_Local Then
							QueryStr = QueryStr & "DECLARE @egk_RECno INT " & vbCrLf
							QueryStr = QueryStr & ea.UploadToServerQuery()
						End If
					End If
					DReaderEAck.Close() : DReaderEAck.Dispose()
					cmdEAck.Dispose()
				End If

				If glb_bGonderimdeRenkBedenGrupla = 0 Then
					'Normal Bir sekilde gonderilecek ise eski metod
					If s.sth_miktar > 0 Then
						Key_sth_RECno = s.sth_RECno
						s.sth_RECno = 0
						QueryStr = QueryStr & s.UploadToServerQuery()
						' A line linked to a SIPARISLER or DEPOLAR_ARASI_SIPARISLER row adds its
						' quantity to that row's delivered quantity inside the same batch, so the
						' update commits or rolls back with the line. Example: a line with
						' sth_miktar 3 linked to sip_RECno 12 appends an UPDATE that raises
						' sip_teslim_miktar of record 12 by 3.
						If s.sth_sip_recid_recno > 0 Then
							QueryStr = QueryStr & "UPDATE SIPARISLER SET sip_teslim_miktar = sip_teslim_miktar + " & CommaToPoint(s.sth_miktar) & " WHERE sip_RECno=" & s.sth_sip_recid_recno & vbCrLf
						End If
						If s.sth_subesip_recid_recno > 0 Then
							QueryStr = QueryStr & "UPDATE DEPOLAR_ARASI_SIPARISLER SET ssip_teslim_miktar = ssip_teslim_miktar + " & CommaToPoint(s.sth_miktar) & " WHERE ssip_RECno=" & s.sth_subesip_recid_recno & vbCrLf
						End If

						If bTekSatirKaydetmeVar Then
							cmdBdnHreketleri = New SqlCeCommand
							cmdBdnHreketleri.Connection = dbConnCE
							cmdBdnHreketleri.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='S' AND BdnHar_DRECid_RECno = " & Key_sth_RECno
							DReaderBdnHreketleri = cmdBdnHreketleri.ExecuteReader()
							While DReaderBdnHreketleri.Read
								b = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
								b.BdnHar_RECno = DReaderBdnHreketleri("BdnHar_RECno")
								If b.Select_Local(False) Then
									b.BdnHar_RECno = 0
									' As in the order upload, each child is preceded by copying
									' @sth_RECno into @BdnHar_DRECid_RECno, which ties the child
									' to the script's value after its parent line.
									QueryStr = QueryStr & "SELECT @BdnHar_DRECid_RECno = @sth_RECno" & vbCrLf
									QueryStr = QueryStr & b.UploadToServerQuery()
								End If
							End While
							DReaderBdnHreketleri.Close() : DReaderBdnHreketleri.Dispose()
							cmdBdnHreketleri.Dispose()
						End If
					End If
				Else
					'Renk Beden Birlestirilerek Gonderilecek
					If ClassLamList.Count > 0 Then
						For ForIdxRec = 0 To ClassLamList.Count - 1
							sthm = CType(ClassLamList(ForIdxRec), clsSTOK_HAREKETLERI)
							If sthm.sth_stok_kod = s.sth_stok_kod Then
								sthm.sth_miktar = sthm.sth_miktar + s.sth_miktar
								sthm.sth_miktar2 = sthm.sth_miktar2 + s.sth_miktar2
								sthm.sth_tutar = sthm.sth_tutar + s.sth_tutar
								sthm.sth_vergi = sthm.sth_vergi + s.sth_vergi
								If sthm.sth_evraktip = 2 Then
									sthm.sth_maliyet_ana = sthm.sth_maliyet_ana + s.sth_maliyet_ana
									sthm.sth_maliyet_alternatif = sthm.sth_maliyet_alternatif + s.sth_maliyet_alternatif
									sthm.sth_maliyet_orjinal = sthm.sth_maliyet_orjinal + s.sth_maliyet_orjinal
								End If
								osthi = sthm
								ClassLamList(ForIdxRec) = osthi
								bEklensin = True
								Exit For
							End If
						Next ForIdxRec
					End If
					If bEklensin = False Then
						ClassLamList.Add(s)
					End If

					' Children are gathered only for lines with a positive quantity. Each child's
					' BdnHar_DRECid_RECno points at the line that will actually be uploaded: the
					' line itself when it started a new entry, or the matched entry in sthm when
					' it was merged. bEklensin is reset only after this block, so it still tells
					' which case applies.
					If s.sth_miktar > 0 Then
						Key_sth_RECno = s.sth_RECno

						If bTekSatirKaydetmeVar Then
							cmdBdnHreketleri = New SqlCeCommand
							cmdBdnHreketleri.Connection = dbConnCE
							cmdBdnHreketleri.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='S' AND BdnHar_DRECid_RECno = " & Key_sth_RECno
							DReaderBdnHreketleri = cmdBdnHreketleri.ExecuteReader()
							While DReaderBdnHreketleri.Read
								b = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
								b.BdnHar_RECno = DReaderBdnHreketleri("BdnHar_RECno")
								If b.Select_Local(False) Then
									If bEklensin = False Then
										b.BdnHar_DRECid_RECno = s.sth_RECno
									Else
										b.BdnHar_DRECid_RECno = sthm.sth_RECno
									End If
									ArrList.Add(b)
								End If
							End While
							DReaderBdnHreketleri.Close() : DReaderBdnHreketleri.Dispose()
							cmdBdnHreketleri.Dispose()
						End If
					End If

					' Reset so that the next line starts unmatched.
					bEklensin = False
				End If
			End If
			System.GC.Collect()
		End While
		DataReader.Close() : DataReader.Dispose()
		cmd.Dispose()

		' With grouping, only the merged entries are uploaded. Each entry is followed by every
		' collected child whose BdnHar_DRECid_RECno equals the entry's local RECno, which is read
		' before RECno is set to 0.
		If glb_bGonderimdeRenkBedenGrupla = 1 Then
			'Renk Beden Birlestirilerek Gonderilecek
			'Sadece Gecici listedekiler kaydedilecek
			For ForIdxRec = 0 To ClassLamList.Count - 1
				sthi = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
				sthi = CType(ClassLamList(ForIdxRec), clsSTOK_HAREKETLERI)
				Key_sth_RECno = sthi.sth_RECno
				sthi.sth_RECno = 0
				QueryStr = QueryStr & sthi.UploadToServerQuery()
				For ForIdxRec2 = 0 To ArrList.Count - 1
					arclsBeden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
					arclsBeden = CType(ArrList(ForIdxRec2), clsBEDEN_HAREKETLERI)
					If arclsBeden.BdnHar_DRECid_RECno = Key_sth_RECno Then
						arclsBeden.BdnHar_RECno = 0
						QueryStr = QueryStr & "SELECT @BdnHar_DRECid_RECno = @sth_RECno" & vbCrLf
						QueryStr = QueryStr & arclsBeden.UploadToServerQuery()
					End If
				Next ForIdxRec2
			Next ForIdxRec
		End If

		' The commit and the session reset close the script, and the whole slip goes to the server
		' in the single ExecuteNonQuery below.
		QueryStr = QueryStr & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbCrLf
		QueryStr = QueryStr & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf
		QueryStr = QueryStr & "set implicit_transactions off" & vbCrLf
		QueryStr = QueryStr & "SET XACT_ABORT OFF" & vbCrLf

		st = New System.IO.StreamWriter("\My Documents\Zamanlama.txt")
		st.WriteLine("Hazırlama Tamamlandı. SQL server a gönderiliyor: " & Now.ToString)
		st.Close()

		dbComm.Parameters.Clear()
		dbComm.CommandText = QueryStr
		dbComm.ExecuteNonQuery()
' ilk marks every local line of the slip as sent, including lines that were not uploaded because
' their quantity was not positive.
ilk:
		cmd = New SqlCeCommand
		cmd.Connection = dbConnCE
		cmd.CommandText = "UPDATE STOK_HAREKETLERI SET bTransfer = 1 WHERE sth_evraktip = " & sth_evraktip & "  AND  sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira
		cmd.Parameters.Add(New SqlCeParameter("@seri", "" & sth_evrakno_seri))
		cmd.ExecuteNonQuery()
		cmd.Dispose()

		st = New System.IO.StreamWriter("\My Documents\Zamanlama.txt")
		st.WriteLine("Gönderim ve Update Transfer=1 tamamlandı: " & Now.ToString)
		st.Close()

		If bAddOwnTrans Then StopDBConn()
		Return True
' The rollback is guarded by @@TRANCOUNT, so it does nothing when no transaction had been opened
' yet. The function returns False after the message.
ChkError:
		If dbConn.State = ConnectionState.Open Then
			dbComm.Connection = dbConn
			dbComm.Parameters.Clear()
			dbComm.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbCrLf & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf & "set implicit_transactions off" & vbCrLf & "SET XACT_ABORT OFF"
			dbComm.ExecuteNonQuery()
			If bAddOwnTrans Then StopDBConn()
		End If
		MsgBox("(SendAmbarFisiToServer) Hata:" & Err.Number & "-" & Err.Description)
	End Function

	''' <summary>
	''' Asks whether to go on after a failed document. Yes returns True and the bulk senders move to
	''' the next document; No returns False and they stop.
	''' </summary>
	Public Shared Function SendingError(ByVal sMsg As String) As Boolean
		If MsgBox("'" + sMsg + "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
			Return True
		Else
			Return False
		End If
	End Function

	Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
		Duzelt()
	End Sub

	''' <summary>
	''' Opens the focused slip in frmFis. The item text must be numeric because it is the RECno. A
	''' row whose column 1 (bTransfer) reads "1" opens with the save button disabled, and a file id
	''' of 86 in column 3 routes to the inter-warehouse order editor. The list is refreshed only
	''' when the editor returns Ok.
	''' </summary>
	Private Sub Duzelt()
		Dim frm As frmFis
		If lwList.FocusedItem Is Nothing Then Exit Sub
		If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
		frm = New frmFis
		With frm
			If lwList.FocusedItem.SubItems(1).Text = "1" Then .cmdKaydet.Enabled = False
			If CLng(lwList.FocusedItem.SubItems(3).Text) = 86 Then
				.FormEdit_DepolarArasiSiparis(CLng(lwList.FocusedItem.Text))
			Else
				.FormEdit_AmbarFisi(CLng(lwList.FocusedItem.Text))
			End If
			If .Result = MsgBoxResult.Ok Then
				RefreshList()
			End If
			.Dispose()
		End With
	End Sub

	Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
		Sil()
	End Sub

	''' <summary>
	''' After confirmation, deletes the focused slip with all its lines and its BEDEN_HAREKETLERI
	''' and EVRAK_ACIKLAMALARI rows, touching only the local database. Child rows are removed before
	''' their parent lines, because their keys are read from those lines.
	''' </summary>
	Private Sub Sil()
		On Error GoTo ChkError
		Dim cmd As SqlCeCommand
		Dim cmdPureDeleteChildsSql As SqlCeCommand
		Dim DataReader As SqlCeDataReader
		Dim sAddQuery As String
		Dim sth As clsSTOK_HAREKETLERI
		Dim ssip As clsDEPOLAR_ARASI_SIPARISLER
		Dim sEvrakTipi As typEvrakTuru

		If lwList.FocusedItem Is Nothing Then Exit Sub
		If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
		If CLng(lwList.FocusedItem.SubItems(3).Text) = 86 Then
			ssip = New clsDEPOLAR_ARASI_SIPARISLER(True)
			With ssip
				.ssip_RECno = CLng(lwList.FocusedItem.Text) 'Donmus degeri direk goster
				' Select_Local fills in the series and sequence from the focused RECno; these
				' identify every row of the document in the statements below.
				.Select_Local()
				If MsgBox("Evrak Seri:" & .ssip_evrakno_seri & "  Evrak Sıra:" & .ssip_evrakno_sira & vbCrLf & _
										"Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") <> MsgBoxResult.Yes Then
					Exit Sub
				End If

				cmd = New SqlCeCommand
				cmd.Connection = dbConnCE
				cmd.CommandText = "SELECT ssip_RECno FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_evrakno_seri = @seri AND ssip_evrakno_sira = " & .ssip_evrakno_sira & " AND (bTransfer = 1 OR bTransfer = 0)"
				cmd.Parameters.Add(New SqlCeParameter("@seri", "" & .ssip_evrakno_seri))

				DataReader = cmd.ExecuteReader()
				While DataReader.Read()
					cmdPureDeleteChildsSql = New SqlCeCommand
					cmdPureDeleteChildsSql.Connection = dbConnCE
					cmdPureDeleteChildsSql.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'B' AND BdnHar_DRECid_RECno = " & DataReader("ssip_RECno")
					cmdPureDeleteChildsSql.ExecuteNonQuery()
					' The description delete repeats for each line; after the first pass it finds
					' nothing more to remove.
					cmdPureDeleteChildsSql.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & .ssip_fileid & " AND egk_evr_seri = @seri AND egk_evr_sira = " & .ssip_evrakno_sira
					cmdPureDeleteChildsSql.Parameters.Add(New SqlCeParameter("@seri", "" & .ssip_evrakno_seri))
					cmdPureDeleteChildsSql.ExecuteNonQuery()
					cmdPureDeleteChildsSql.Dispose()
				End While
				DataReader.Close() : DataReader.Dispose()
				cmd.Dispose()

				cmdPureDeleteChildsSql = New SqlCeCommand
				cmdPureDeleteChildsSql.Connection = dbConnCE
				cmdPureDeleteChildsSql.CommandText = "DELETE  FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_evrakno_seri = @seri AND ssip_evrakno_sira = " & .ssip_evrakno_sira & " AND (bTransfer = 1 OR bTransfer = 0)"
				cmdPureDeleteChildsSql.Parameters.Add(New SqlCeParameter("@seri", "" & .ssip_evrakno_seri))
				cmdPureDeleteChildsSql.ExecuteNonQuery()
				cmdPureDeleteChildsSql.Dispose()
			End With
		Else
			sth = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
			With sth
				.sth_RECno = CLng(lwList.FocusedItem.Text) 'Donmus degeri direk goster
				.Select_Local()
				If MsgBox("Evrak Seri:" & .sth_evrakno_seri & "  Evrak Sıra:" & .sth_evrakno_sira & vbCrLf & _
										"Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") <> MsgBoxResult.Yes Then
					Exit Sub
				End If

				' Only unsent slips go through SipSevkTesMiktarlariniEskiHalineGetir, with the
				' main type from GetAnaEvrakTuru, the derived type, the series and the sequence.
				If sth.bTransfer = 0 Then
					sEvrakTipi = GetEvrakTuru_STOK_HAREKET(sth.sth_tip, sth.sth_cins, sth.sth_normal_iade, sth.sth_evraktip, -1)
					SipSevkTesMiktarlariniEskiHalineGetir(GetAnaEvrakTuru(sEvrakTipi), sEvrakTipi, sth.sth_evrakno_seri, sth.sth_evrakno_sira)
				End If

				'burada satir kayitlari bedenleri varsa beden hareketleri silinir
				cmd = New SqlCeCommand
				cmd.Connection = dbConnCE
				cmd.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip=" & sth.sth_evraktip & " AND sth_evrakno_seri = @seri AND sth_evrakno_sira = " & sth.sth_evrakno_sira
				cmd.Parameters.Add(New SqlCeParameter("@seri", "" & sth.sth_evrakno_seri))
				' sAddQuery is a WHERE fragment for BeforStokBakiyeGuncelle, which is called while
				' the lines still exist. The series is embedded as a literal with single quotes
				' doubled, so the series O'K becomes 'O''K'.
				sAddQuery = "AND sth_tip=" & sth.sth_tip & " AND sth_cins=" & sth.sth_cins & " AND sth_normal_iade=" & sth.sth_normal_iade & " AND sth_evraktip=" & sth.sth_evraktip & " AND sth_evrakno_seri='" & ("" & sth.sth_evrakno_seri).Replace("'", "''") & "' AND sth_evrakno_sira=" & sth.sth_evrakno_sira & ""
				BeforStokBakiyeGuncelle(sAddQuery, False)
				DataReader = cmd.ExecuteReader()
				While DataReader.Read()
					cmdPureDeleteChildsSql = New SqlCeCommand
					cmdPureDeleteChildsSql.Connection = dbConnCE
					cmdPureDeleteChildsSql.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & DataReader("sth_RECno")
					cmdPureDeleteChildsSql.ExecuteNonQuery()
					cmdPureDeleteChildsSql.Dispose()
				End While
				DataReader.Close() : DataReader.Dispose()
				cmd.Dispose()

				cmdPureDeleteChildsSql = New SqlCeCommand
				cmdPureDeleteChildsSql.Connection = dbConnCE
				cmdPureDeleteChildsSql.CommandText = "DELETE  FROM STOK_HAREKETLERI WHERE sth_evraktip=" & sth.sth_evraktip & " AND sth_evrakno_seri = @seri AND sth_evrakno_sira = " & sth.sth_evrakno_sira
				cmdPureDeleteChildsSql.Parameters.Add(New SqlCeParameter("@seri", "" & sth.sth_evrakno_seri))
				cmdPureDeleteChildsSql.ExecuteNonQuery()
				' The command is reused, so the @seri parameter added for the line delete is still
				' bound and also serves this statement.
				cmdPureDeleteChildsSql.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip = " & sth.sth_evraktip & " AND egk_dosyano = " & sth.sth_fileid & " AND egk_hareket_tip = " & sth.sth_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & sth.sth_evrakno_sira
				cmdPureDeleteChildsSql.ExecuteNonQuery()
				cmdPureDeleteChildsSql.Dispose()
			End With
		End If

		RefreshList()
		Exit Sub
ChkError:
		MsgBox("(Sil) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	''' <summary>
	''' Temizle reports its own errors, so the list is refreshed in any case.
	''' </summary>
	Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
		If MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") <> MsgBoxResult.Yes Then
			Exit Sub
		End If

		Temizle()
		RefreshList()

	End Sub

	''' <summary>
	''' Removes from the local database every document already flagged bTransfer = 1. Stock slips of
	''' types 0, 2, 15 and 6 lose their 'S' child rows and descriptions first, then their lines.
	''' Inter-warehouse orders then lose their 'B' child rows and descriptions, then their lines.
	''' Rows with bTransfer = 0 are not selected by any of these statements.
	''' </summary>
	Public Shared Sub Temizle()
		On Error GoTo ChkError
		Dim cmd As SqlCeCommand
		Dim cmdPureDeleteChildsSql As SqlCeCommand
		Dim DataReader As SqlCeDataReader

		cmd = New SqlCeCommand
		cmd.Connection = dbConnCE
		cmd.CommandText = "SELECT sth_RECno,sth_evrakno_seri,sth_evrakno_sira,sth_tip,sth_evraktip,sth_fileid FROM STOK_HAREKETLERI WHERE (sth_evraktip= 0 OR sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 6) AND bTransfer=1"

		DataReader = cmd.ExecuteReader()
		While DataReader.Read()
			cmdPureDeleteChildsSql = New SqlCeCommand
			cmdPureDeleteChildsSql.Connection = dbConnCE
			cmdPureDeleteChildsSql.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & DataReader("sth_RECno")
			cmdPureDeleteChildsSql.ExecuteNonQuery()
			' Null fields fall back to 0 or an empty series, so the statement text stays valid.
			cmdPureDeleteChildsSql.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip=" & IfDBNull(DataReader("sth_evraktip"), 0) & " AND egk_dosyano = " & IfDBNull(DataReader("sth_fileid"), 0) & " AND egk_hareket_tip = " & IfDBNull(DataReader("sth_tip"), 0) & " AND egk_evr_seri = @seri AND egk_evr_sira = " & IfDBNull(DataReader("sth_evrakno_sira"), 0)
			cmdPureDeleteChildsSql.Parameters.Add(New SqlCeParameter("@seri", CStr(IfDBNull(DataReader("sth_evrakno_seri"), ""))))
			cmdPureDeleteChildsSql.ExecuteNonQuery()
			cmdPureDeleteChildsSql.Dispose()
		End While
		DataReader.Close() : DataReader.Dispose()

		cmdPureDeleteChildsSql = New SqlCeCommand
		cmdPureDeleteChildsSql.Connection = dbConnCE
		cmdPureDeleteChildsSql.CommandText = "DELETE  FROM STOK_HAREKETLERI  WHERE (sth_evraktip= 0 OR sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 6) AND bTransfer=1"
		cmdPureDeleteChildsSql.ExecuteNonQuery()
		cmdPureDeleteChildsSql.Dispose()


		' The first command object is reused for the order query after its reader is closed.
		cmd.Connection = dbConnCE
		cmd.CommandText = "SELECT ssip_RECno, ssip_evrakno_seri, ssip_evrakno_sira, ssip_fileid FROM DEPOLAR_ARASI_SIPARISLER WHERE bTransfer=1"
		DataReader = cmd.ExecuteReader()
		While DataReader.Read()
			cmdPureDeleteChildsSql = New SqlCeCommand
			cmdPureDeleteChildsSql.Connection = dbConnCE
			cmdPureDeleteChildsSql.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'B' AND BdnHar_DRECid_RECno = " & DataReader("ssip_RECno")
			cmdPureDeleteChildsSql.ExecuteNonQuery()
			cmdPureDeleteChildsSql.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & IfDBNull(DataReader("ssip_fileid"), 0) & " AND egk_evr_seri = @seri AND egk_evr_sira = " & IfDBNull(DataReader("ssip_evrakno_sira"), 0)
			cmdPureDeleteChildsSql.Parameters.Add(New SqlCeParameter("@seri", CStr(IfDBNull(DataReader("ssip_evrakno_seri"), ""))))
			cmdPureDeleteChildsSql.ExecuteNonQuery()
			cmdPureDeleteChildsSql.Dispose()
		End While
		DataReader.Close() : DataReader.Dispose()
		cmd.Dispose()

		cmdPureDeleteChildsSql = New SqlCeCommand
		cmdPureDeleteChildsSql.Connection = dbConnCE
		cmdPureDeleteChildsSql.CommandText = "DELETE  FROM DEPOLAR_ARASI_SIPARISLER  WHERE bTransfer=1"
		cmdPureDeleteChildsSql.ExecuteNonQuery()
		cmdPureDeleteChildsSql.Dispose()

		Exit Sub
ChkError:
		If Not DataReader Is Nothing Then DataReader.Close()
		MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	''' <summary>
	''' Uploads only the focused slip, preceded by SendCariToServer and SendNewBarcodesToServer.
	''' Routing by file id 86 follows the same rule as editing and printing. SendToServer_Root runs
	''' only after a successful upload and only when glb_RootTakibiYapilsin = 1.
	''' </summary>
	Private Sub FisSisGonder()
		On Error GoTo ChkError
		Dim b As Boolean

		If lwList.FocusedItem Is Nothing Then Exit Sub
		If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

		b = False
		If dbConn.State <> ConnectionState.Open Then
			If Not StartDBConn() Then
				MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
				lblWait.Visible = False
				Exit Sub
			End If
			b = True
		End If

		SendCariToServer()
		SendNewBarcodesToServer()
		If CLng(lwList.FocusedItem.SubItems(3).Text) = 86 Then
			If Not SendDepolarArasiSiparisFisiToServer(CLng(lwList.FocusedItem.Text)) Then
				MsgBox("Gönderim başarısız!", MsgBoxStyle.Information)
				GoTo DisaCik
			End If
		Else
			' SendTekAmbarFisiToServer also returns True when the row is no longer pending, so a
			' slip that was already sent produces no failure message.
			If Not SendTekAmbarFisiToServer(CLng(lwList.FocusedItem.Text)) Then
				MsgBox("Gönderim başarısız!", MsgBoxStyle.Information)
				GoTo DisaCik
			End If
		End If
		If glb_RootTakibiYapilsin = 1 Then
			SendToServer_Root()
		End If
DisaCik:
		If b = True Then
			StopDBConn()
		End If
		RefreshList()
		Exit Sub
ChkError:
		If b = True And dbConn.State = ConnectionState.Open Then StopDBConn()
		MsgBox("(FisSisGonder) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
		Yazdir()
	End Sub

	''' <summary>
	''' Prints the focused slip. The query from GetDepolarArasiSiparisFisiQuery or GetAmbarFisiQuery
	''' runs first, where empty query text means it could not be built, and the open reader is
	''' handed to frmPrintPreview.FormPrint.
	''' </summary>
	Private Sub Yazdir()
		On Error GoTo ChkError
		If lwList.FocusedItem Is Nothing Then Exit Sub
		If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
		Dim cmd As New SqlCeCommand, DataReader As SqlCeDataReader
		Dim bPrintPreview As Boolean = False
		cmd.Connection = dbConnCE

		Dim sFisRaporDizayn As String
		If CLng(lwList.FocusedItem.SubItems(3).Text) = 86 Then
			cmd.CommandText = GetDepolarArasiSiparisFisiQuery(CLng(lwList.FocusedItem.Text))
			If cmd.CommandText = "" Then
				cmd.Dispose()
				MsgBox("Depolar arası sipariş sorgusunda hata var!", MsgBoxStyle.Information)
				Exit Sub
			End If
			DataReader = cmd.ExecuteReader()
			' When glb_bRptAmbarFisiSorulsun = 1, the user picks a report design, and the choice
			' is kept in the global for later prints.
			If glb_bRptAmbarFisiSorulsun = 1 Then
				With New frmPrintDesigners
					.FormShow(typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi)
					If .Result = MsgBoxResult.Ok Then
						glb_RptDepolarArasiSiparisFisi = .ReportName
					End If
					.Dispose()
				End With
			End If
			' An order without its own report design falls back to the stock slip design. This
			' branch always passes True as the last FormPrint argument, while the stock branch
			' passes the result of glb_bPrintPreview = 1.
			If glb_RptDepolarArasiSiparisFisi = "" Then
				sFisRaporDizayn = glb_RptAmbarFisi
			Else
				sFisRaporDizayn = glb_RptDepolarArasiSiparisFisi
			End If
			With New frmPrintPreview
				.FormPrint(sFisRaporDizayn, DataReader, True, False, True)
				.Dispose()
			End With
			DataReader.Close() : DataReader.Dispose()
		Else
			cmd.CommandText = GetAmbarFisiQuery(CLng(lwList.FocusedItem.Text))
			If cmd.CommandText = "" Then
				cmd.Dispose()
				MsgBox("Ambar fişi sorgusunda hata var!", MsgBoxStyle.Information)
				Exit Sub
			End If
			DataReader = cmd.ExecuteReader()
			If glb_bRptAmbarFisiSorulsun = 1 Then
				With New frmPrintDesigners
					.FormShow(typAnaEvrakTuru.AmbarFisi)
					If .Result = MsgBoxResult.Ok Then
						glb_RptAmbarFisi = .ReportName
					End If
					.Dispose()
				End With
			End If
			With New frmPrintPreview
				If glb_bPrintPreview = 1 Then bPrintPreview = True Else bPrintPreview = False
				.FormPrint(glb_RptAmbarFisi, DataReader, True, False, bPrintPreview)
				.Dispose()
			End With
			DataReader.Close() : DataReader.Dispose()
		End If
		cmd.Dispose()
		Exit Sub
ChkError:
		MsgBox("(Yazdir) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	''' <summary>
	''' The menu items repeat the button checks, so the restrictions set in the constructor also
	''' apply here. The send items have no such check, and the constructor does not disable their
	''' buttons.
	''' </summary>
	Private Sub miYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miYeni.Click
		If cmdYeni.Enabled Then Yeni()
	End Sub

	Private Sub miDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDuzelt.Click
		If cmdDuzelt.Enabled Then Duzelt()
	End Sub

	Private Sub miSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSil.Click
		If cmdSil.Enabled Then Sil()
	End Sub

	Private Sub miYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miYazdir.Click
		If cmdYazdir.Enabled Then Yazdir()
	End Sub

	Private Sub miGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGonder.Click
		SisGonder()
	End Sub

	Private Sub miFisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFisGonder.Click
		FisSisGonder()
	End Sub

	Private Sub miTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTemizle.Click
		' Calls the button handler, so the confirmation prompt also applies to the menu item.
		cmdTemizle_Click(sender, e)
	End Sub

	Private Sub miCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCikis.Click
		Kapat()
	End Sub

	Private Sub cmdFisSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click
		FisSisGonder()
	End Sub
End Class
