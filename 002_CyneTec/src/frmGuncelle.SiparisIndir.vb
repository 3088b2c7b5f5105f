' Downloads open orders for the current warehouse glb_dep_no, with their BEDEN_HAREKETLERI rows,
' from the remote SQL Server connection dbConn into the local SQL Server Compact connection
' dbConnCE. SiparisSevkIndir handles SIPARISLER with 'P' child rows, and DepolarArasiSiparisIndir
' handles DEPOLAR_ARASI_SIPARISLER with 'B' child rows. Both first open dbConn if needed, count
' the matching rows and ask for confirmation. They then purge local rows already marked iSUCCESS,
' collect record numbers and copy each header and child row through Select_Online and
' Insert_Local, unless a local copy is marked iIN_PROCESS. Finally they purge closed orders when
' no untransferred local documents remain, sharing the form's connections, progress bar and status
' box throughout.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class frmGuncelle
	
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns False only from ErrorHandler; every path through ExitFunction returns True,
	''' including a failed connection, a declined confirmation and an empty selection.
	''' </summary>
	Private Function SiparisSevkIndir() As Boolean
		On Error GoTo ErrorHandler
		Dim cmdComm As SqlCommand
		Dim sipMaster As clsSIPARISLER
		Dim i As Long
		Dim nToplamIslenenSiparis As Integer
		Dim rsTemp As SqlDataReader
		' True only when this call opened dbConn itself, so StopDBConn runs only then, and a
		' connection the caller already had open stays open.
		Dim bDisconnectOnError As Boolean
		Dim arSiparis As New ArrayList
		Dim arSevk As New ArrayList
		Dim sevkMaster As clsBEDEN_HAREKETLERI
		Dim cmdCeComm As SqlCeCommand
		Dim sDepCriter As String
		Dim nRecCount As Integer
		
		bDisconnectOnError = False
		
		SiparisSevkIndir = False
		cmdComm = New SqlCommand
		sipMaster = New clsSIPARISLER(True, False)
		sevkMaster = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
		
		' Controls stay disabled while the DoEvents calls below pump messages; EnableControls runs
		' on both the normal and the error exit.
		DisableControls()
		
		txtState.Text = "Uzak sunucu bağlantısı kuruluyor..."
		If dbConn.State <> ConnectionState.Open Then
			If Not StartDBConn Then
				MsgBox("Uzak sunucu bağlantısı kurulamadı!")
				txtState.Text = "Bağlantı başarız oldu!"
				GoTo ExitFunction
			End If
			bDisconnectOnError = True
		End If
		cmdComm.Connection = dbConn
		
		txtState.Text = "Bağlantı başarılı." & ControlChars.CrLf & txtState.Text
		
		txtState.Text = "Toplam kayıt hesaplanıyor." & ControlChars.CrLf & txtState.Text
		
		' The optional customer-code range is added to sDepCriter, which starts as Nothing and so
		' concatenates to just these fragments; the parameters stay on cmdComm, which is reused
		' for every remote query in this method. With only a start code of A, the filter becomes
		' AND (sip_musteri_kod>=@sStartCariKod).
		If Trim(sStartCariKod) <> "" Then
			sDepCriter = sDepCriter & "AND (sip_musteri_kod>=@sStartCariKod)"
			cmdComm.Parameters.AddWithValue("@sStartCariKod", Trim(sStartCariKod))
		End If
		
		If Trim(sEndCariKod) <> "" Then
			sDepCriter = sDepCriter & "AND (sip_musteri_kod<=@sEndCariKod)"
			cmdComm.Parameters.AddWithValue("@sEndCariKod", Trim(sEndCariKod))
		End If
		
		
		Dim nTotalSelectedCount As Double = 0
		' The count uses the same WHERE clause as the record-number query below, so it sizes the
		' confirmation message and the progress bar for the same set: open orders in this
		' warehouse with quantity still undelivered.
		cmdComm.CommandText = "SELECT Count(*) as ToplamKayit FROM dbo.SIPARISLER  " & " " & "WHERE (1=1) " & " AND (sip_depono=" & glb_dep_no & ") " & " AND (sip_tip=0) " & " AND (sip_kapat_fl = 0) " & " AND ((sip_miktar - sip_teslim_miktar) > 0) " & " AND (sip_cins=0) " & sDepCriter & "  "
		nTotalSelectedCount = IfDBNull(cmdComm.ExecuteScalar(), 0)
		If nTotalSelectedCount <= 0 Then
			txtState.Text = "İndirilecek kayıt yok." & ControlChars.CrLf & txtState.Text
			GoTo ExitFunction
		End If
		
		
		If MsgBox("Indirilecek toplam kayıt:" & nTotalSelectedCount & ControlChars.CrLf & "İndirmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Indir?") <> MsgBoxResult.Yes Then
			GoTo ExitFunction
		End If
		
		
		txtState.Text = "İndirilecek kayıt: " & nTotalSelectedCount & ControlChars.CrLf & txtState.Text
		txtState.Text = "İndiriliyor..." & ControlChars.CrLf & txtState.Text
		
		cmdCeComm = New SqlCeCommand
		cmdCeComm.Connection = dbConnCE
		
		' Child rows are deleted before their orders because the subquery reads the SIPARISLER
		' rows that the next statement removes; running the two in the other order would leave
		' those 'P' rows behind. Rows marked iIN_PROCESS are kept.
		cmdCeComm.CommandText = "DELETE FROM BEDEN_HAREKETLERI " & "WHERE bTransfer = " & ECommRetCode.iSUCCESS & " AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno IN (SELECT sip_RECno FROM SIPARISLER WHERE sip_tip=0 AND bTransfer = " & ECommRetCode.iSUCCESS & ")"
		cmdCeComm.ExecuteNonQuery()
		
		cmdCeComm.CommandText = "DELETE FROM SIPARISLER WHERE sip_tip=0 AND bTransfer = " & ECommRetCode.iSUCCESS
		cmdCeComm.ExecuteNonQuery()
		
		ProgressBar1.Maximum = nTotalSelectedCount
		ProgressBar1.Value = 0
		
		' All record numbers are read and the reader is closed before any per-order query runs,
		' since a SqlConnection without multiple active result sets allows only one open reader at
		' a time.
		cmdComm.CommandText = "SELECT sip_RECno FROM dbo.SIPARISLER  " & " " & "WHERE (1=1) " & " AND (sip_depono=" & glb_dep_no & ") " & " AND (sip_tip=0) " & " AND (sip_kapat_fl = 0) " & " AND ((sip_miktar - sip_teslim_miktar) > 0) " & " AND (sip_cins=0) " & sDepCriter & " " & " ORDER BY  sip_tarih, sip_evrakno_seri, sip_evrakno_sira "
		
		rsTemp = cmdComm.ExecuteReader
		Do While rsTemp.Read()
			
			ProgressBar1.Value = ProgressBar1.Value + 1
			System.Windows.Forms.Application.DoEvents()
			
			sipMaster = New clsSIPARISLER(True, False)
			
			sipMaster.sip_RECno = IfDBNull(rsTemp.Item("sip_RECno"), 0)
			
			arSiparis.Add(sipMaster)
		Loop 
		rsTemp.Close()
		
		If nTotalSelectedCount > 0 Then ProgressBar1.Maximum = nTotalSelectedCount
		ProgressBar1.Value = 0
		' For each order, its 'P' rows with remaining quantity are queued in arSevk, then the
		' order itself is copied unless a local copy marked iIN_PROCESS exists. Child rows are
		' queued even when their order is skipped; each is checked on its own below. Example:
		' three orders with two open rows each give arSevk six entries and a progress maximum of
		' 6.
		For i = 0 To arSiparis.Count - 1
			ProgressBar1.Value = ProgressBar1.Value + 1
			System.Windows.Forms.Application.DoEvents()
			
			With CType(arSiparis.Item(i), clsSIPARISLER)
				cmdComm.CommandText = "SELECT BdnHar_RECno FROM dbo.BEDEN_HAREKETLERI  " & " " & "WHERE BdnHar_Tipi = 'P'" & " AND BdnHar_DRECid_RECno = " & .sip_RECno & " AND BdnHar_HarGor-BdnHar_TesMik>0 "
			End With
			rsTemp = cmdComm.ExecuteReader
			Do While rsTemp.Read()
				
				sevkMaster = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
				
				sevkMaster.BdnHar_RECno = IfDBNull(rsTemp.Item("BdnHar_RECno"), 0)
				
				arSevk.Add(sevkMaster)
			Loop 
			rsTemp.Close()
			
			cmdCeComm.CommandText = "SELECT COUNT(sip_RECno) as nToplamIslenenSiparis FROM SIPARISLER " & "WHERE bTransfer = " & ECommRetCode.iIN_PROCESS & " AND sip_RECno = " & CType(arSiparis.Item(i), clsSIPARISLER).sip_RECno
			
			' Option Strict Off lets the COUNT result convert implicitly to Integer.
			nToplamIslenenSiparis = cmdCeComm.ExecuteScalar()
			If nToplamIslenenSiparis = 0 Then
				' Select_Online loads the object by its record number; marking it iSUCCESS before
				' Insert_Local makes it eligible for the purge at the start of the next download.
				CType(arSiparis.Item(i), clsSIPARISLER).Select_Online()
				CType(arSiparis.Item(i), clsSIPARISLER).bTransfer = ECommRetCode.iSUCCESS
				CType(arSiparis.Item(i), clsSIPARISLER).Insert_Local()
			End If
			
		Next 
		
		' With no child rows the maximum keeps its previous value and the loop body never runs.
		If arSevk.Count > 0 Then ProgressBar1.Maximum = arSevk.Count
		ProgressBar1.Value = 0
		For i = 0 To arSevk.Count - 1
			ProgressBar1.Value = ProgressBar1.Value + 1
			System.Windows.Forms.Application.DoEvents()
			
			
			' Same skip rule for child rows: a local row marked iIN_PROCESS keeps its local
			' contents.
			cmdCeComm.CommandText = "SELECT COUNT(BdnHar_RECno) as nToplamIslenenSiparis FROM BEDEN_HAREKETLERI " & "WHERE bTransfer = " & ECommRetCode.iIN_PROCESS & " AND BdnHar_RECno = " & CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).BdnHar_RECno
			
			nToplamIslenenSiparis = cmdCeComm.ExecuteScalar()
			If nToplamIslenenSiparis = 0 Then
				CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).Select_Online()
				CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).bTransfer = ECommRetCode.iSUCCESS
				CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).Insert_Local()
			End If
			
		Next 
		
		' nRecCount starts at 0, so the first check always runs and the second runs only if the
		' first count was zero.
		nRecCount = 0
		cmdCeComm = New SqlCeCommand
		cmdCeComm.Connection = dbConnCE
		If nRecCount = 0 Then
			' *** Kayıt kontrolü
			cmdCeComm.CommandText = "SELECT COUNT(*) as nToplamKayit FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=" & 63 & " OR cha_evrak_tip=" & 0 & ") AND bTransfer = " & 0 & " "
			nRecCount = cmdCeComm.ExecuteScalar
		End If
		If nRecCount = 0 Then
			' *** Kayıt kontrolü
			cmdCeComm.CommandText = "SELECT COUNT(*) as nToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= " & 1 & " OR sth_evraktip=" & 13 & ") AND bTransfer = " & 0
			nRecCount = cmdCeComm.ExecuteScalar
		End If
		If nRecCount = 0 Then
			' Removes downloaded or in-process orders that are closed locally (sip_kapat_fl <> 0),
			' deleting the child rows first for the same subquery reason as the earlier purge.
			cmdCeComm.CommandText = "DELETE FROM BEDEN_HAREKETLERI " & "WHERE (bTransfer = " & ECommRetCode.iSUCCESS & " OR bTransfer = " & ECommRetCode.iIN_PROCESS & ") AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno IN (SELECT sip_RECno FROM SIPARISLER WHERE sip_tip=0 " & " AND sip_kapat_fl <> 0" & " AND (bTransfer = " & ECommRetCode.iSUCCESS & " OR bTransfer = " & ECommRetCode.iIN_PROCESS & "))"
			
			cmdCeComm.ExecuteNonQuery()
			
			
			cmdCeComm.CommandText = "DELETE FROM SIPARISLER WHERE sip_tip=0" & " AND sip_kapat_fl <> 0" & " AND (bTransfer = " & ECommRetCode.iSUCCESS & " OR bTransfer = " & ECommRetCode.iIN_PROCESS & ")"
			
			cmdCeComm.ExecuteNonQuery()
			
			
		End If
		
		cmdCeComm.Dispose()
		
		txtState.Text = "Sevk edilecek siparişlerin idirilmesi tamamlandı." & ControlChars.CrLf & txtState.Text
		
ExitFunction: 
		' Shared exit for the early GoTo jumps and normal completion: it disconnects only if this
		' call connected, re-enables controls and resets the bar.
		If bDisconnectOnError = True Then
			StopDBConn()
		End If
		
		Call EnableControls()
		
		ProgressBar1.Value = 0
		
		SiparisSevkIndir = True
		
		Exit Function
' Closes any reader left open, disconnects only if this call connected, reports the error number
' and description, and returns False.
ErrorHandler: 
		
		If Not IsNothing(rsTemp) Then
			rsTemp.Close()
		End If
		
		If bDisconnectOnError = True Then
			StopDBConn()
		End If
		
		ProgressBar1.Value = 0
		
		MsgBox("(SiparisSevkIndir) Hata:" & Err.Number & "-" & Err.Description)
		
		Call EnableControls()
		
		SiparisSevkIndir = False
		
	End Function
	
	''' <summary>
	''' Follows the same sequence as SiparisSevkIndir, for DEPOLAR_ARASI_SIPARISLER and 'B' child
	''' rows, with the same True/False return rule.
	''' </summary>
	Private Function DepolarArasiSiparisIndir() As Boolean
		On Error GoTo ErrorHandler
		Dim i As Long
		Dim cmdComm As SqlCommand
		Dim nToplamIslenenSiparis As Integer
		Dim rsTemp As SqlDataReader
		Dim bDisconnectOnError As Boolean
		Dim sevkMaster As clsBEDEN_HAREKETLERI
		Dim transferMaster As clsDEPOLAR_ARASI_SIPARISLER
		Dim arTransfer As New ArrayList
		Dim arSevk As New ArrayList
		Dim cmdCeComm As SqlCeCommand
		Dim sCriter As String
		Dim nRecCount As Integer
		
		bDisconnectOnError = False
		DepolarArasiSiparisIndir = False
		cmdComm = New SqlCommand
		transferMaster = New clsDEPOLAR_ARASI_SIPARISLER(True)
		sevkMaster = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
		
		DisableControls()
		
		txtState.Text = "Uzak sunucu bağlantısı kuruluyor..."
		If dbConn.State <> ConnectionState.Open Then
			If Not StartDBConn Then
				MsgBox("Uzak sunucu bağlantısı kurulamadı!")
				txtState.Text = "Bağlantı başarız oldu!"
				GoTo ExitFunction
			End If
			bDisconnectOnError = True
		End If
		cmdComm.Connection = dbConn
		
		txtState.Text = "Bağlantı başarılı." & ControlChars.CrLf & txtState.Text
		
		txtState.Text = "Toplam kayıt hesaplanıyor." & ControlChars.CrLf & txtState.Text
		
		
		Dim nTotalSelectedCount As Double = 0
		' When the flag is 1 the warehouse is matched as the source column ssip_cikdepo, otherwise
		' as the destination column ssip_girdepo; the same sCriter feeds both the count and the
		' record-number query.
		If glb_bDepolarArasiSiparisteKaynakDepoyuDikkateAl = 1 Then
			sCriter = " AND ssip_cikdepo=" & glb_dep_no & ""
		Else
			sCriter = " AND ssip_girdepo=" & glb_dep_no & ""
		End If
		cmdComm.CommandText = "SELECT Count(*) as ToplamKayit FROM dbo.DEPOLAR_ARASI_SIPARISLER  " & " " & "WHERE (1=1) " & sCriter & " AND (ssip_kapat_fl = 0) " & " AND ((ssip_miktar - ssip_teslim_miktar) > 0) " & " " & "  "
		nTotalSelectedCount = IfDBNull(cmdComm.ExecuteScalar(), 0)
		If nTotalSelectedCount <= 0 Then
			txtState.Text = "İndirilecek kayıt yok." & ControlChars.CrLf & txtState.Text
			GoTo ExitFunction
		End If
		
		If MsgBox("Indirilecek toplam kayıt:" & nTotalSelectedCount & ControlChars.CrLf & "İndirmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Indir?") <> MsgBoxResult.Yes Then
			GoTo ExitFunction
		End If
		
		
		txtState.Text = "İndirilecek kayıt: " & nTotalSelectedCount & ControlChars.CrLf & txtState.Text
		txtState.Text = "İndiriliyor..." & ControlChars.CrLf & txtState.Text
		
		cmdCeComm = New SqlCeCommand
		cmdCeComm.Connection = dbConnCE
		
		' Unlike the SIPARISLER purge, these two deletes are independent: every iSUCCESS transfer
		' order and every iSUCCESS 'B' row is removed whatever its parent, while rows marked
		' iIN_PROCESS stay.
		cmdCeComm.CommandText = "DELETE FROM DEPOLAR_ARASI_SIPARISLER " & "WHERE bTransfer = " & ECommRetCode.iSUCCESS
		cmdCeComm.ExecuteNonQuery()
		
		cmdCeComm.CommandText = "DELETE FROM BEDEN_HAREKETLERI " & "WHERE bTransfer = " & ECommRetCode.iSUCCESS & " AND BdnHar_Tipi = 'B'"
		cmdCeComm.ExecuteNonQuery()
		
		ProgressBar1.Maximum = nTotalSelectedCount
		ProgressBar1.Value = 0
		
		' Orders by date, series and sequence, which is also the order in which the rows are
		' inserted locally.
		cmdComm.CommandText = "SELECT ssip_RECno FROM dbo.DEPOLAR_ARASI_SIPARISLER  " & " " & "WHERE (1=1) " & " " & sCriter & " AND (ssip_kapat_fl = 0) " & " AND ((ssip_miktar - ssip_teslim_miktar) > 0) " & " " & " ORDER BY  ssip_tarih, ssip_evrakno_seri, ssip_evrakno_sira "
		
		rsTemp = cmdComm.ExecuteReader
		Do While rsTemp.Read()
			
			ProgressBar1.Value = ProgressBar1.Value + 1
			System.Windows.Forms.Application.DoEvents()
			
			transferMaster = New clsDEPOLAR_ARASI_SIPARISLER(True)
			
			transferMaster.ssip_RECno = IfDBNull(rsTemp.Item("ssip_RECno"), 0)
			
			arTransfer.Add(transferMaster)
		Loop 
		rsTemp.Close()
		
		If nTotalSelectedCount > 0 Then ProgressBar1.Maximum = nTotalSelectedCount
		ProgressBar1.Value = 0
		' Per transfer order: queue its 'B' rows with remaining quantity, then copy the order
		' unless a local copy marked iIN_PROCESS exists.
		For i = 0 To arTransfer.Count - 1
			ProgressBar1.Value = ProgressBar1.Value + 1
			System.Windows.Forms.Application.DoEvents()
			
			With CType(arTransfer.Item(i), clsDEPOLAR_ARASI_SIPARISLER)
				cmdComm.CommandText = "SELECT BdnHar_RECno FROM dbo.BEDEN_HAREKETLERI  " & " " & "WHERE BdnHar_Tipi = 'B'" & " AND BdnHar_DRECid_RECno = " & .ssip_RECno & " AND BdnHar_HarGor-BdnHar_TesMik>0 "
			End With
			rsTemp = cmdComm.ExecuteReader
			Do While rsTemp.Read()
				
				sevkMaster = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
				
				sevkMaster.BdnHar_RECno = IfDBNull(rsTemp.Item("BdnHar_RECno"), 0)
				
				arSevk.Add(sevkMaster)
			Loop 
			rsTemp.Close()
			
			
			cmdCeComm.CommandText = "SELECT COUNT(ssip_RECno) as nToplamKayit FROM DEPOLAR_ARASI_SIPARISLER " & "WHERE bTransfer = " & ECommRetCode.iIN_PROCESS & " AND ssip_RECno = " & CType(arTransfer.Item(i), clsDEPOLAR_ARASI_SIPARISLER).ssip_RECno
			nToplamIslenenSiparis = CInt(cmdCeComm.ExecuteScalar())
			If nToplamIslenenSiparis = 0 Then
				CType(arTransfer.Item(i), clsDEPOLAR_ARASI_SIPARISLER).Select_Online()
				
				CType(arTransfer.Item(i), clsDEPOLAR_ARASI_SIPARISLER).bTransfer = ECommRetCode.iSUCCESS
				
				CType(arTransfer.Item(i), clsDEPOLAR_ARASI_SIPARISLER).Insert_Local()
			End If
			
		Next 
		
		If arSevk.Count > 0 Then ProgressBar1.Maximum = arSevk.Count
		ProgressBar1.Value = 0
		For i = 0 To arSevk.Count - 1
			ProgressBar1.Value = ProgressBar1.Value + 1
			System.Windows.Forms.Application.DoEvents()
			
			
			cmdCeComm.CommandText = "SELECT COUNT(BdnHar_RECno) as nToplamIslenenSiparis FROM BEDEN_HAREKETLERI " & "WHERE bTransfer = " & ECommRetCode.iIN_PROCESS & " AND BdnHar_RECno = " & CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).BdnHar_RECno
			
			nToplamIslenenSiparis = cmdCeComm.ExecuteScalar()
			If nToplamIslenenSiparis = 0 Then
				CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).Select_Online()
				CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).bTransfer = ECommRetCode.iSUCCESS
				CType(arSevk.Item(i), clsBEDEN_HAREKETLERI).Insert_Local()
			End If
			
		Next 
		
		' Only STOK_HAREKETLERI is checked here; the cleanup runs when no untransferred header
		' rows of the listed document types exist.
		nRecCount = 0
		cmdCeComm = New SqlCeCommand
		cmdCeComm.Connection = dbConnCE
		If nRecCount = 0 Then
			' *** Kayıt kontrolü
			cmdCeComm.CommandText = "SELECT COUNT(*) as nToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= " & 2 & " OR sth_evraktip= " & 15 & " OR sth_evraktip= " & 12 & ") AND bTransfer = " & 0 & " "
			nRecCount = cmdCeComm.ExecuteScalar
		End If
		If nRecCount = 0 Then
			' Closed transfer orders and their 'B' rows are removed, children first so that the
			' subquery still finds the parent record numbers.
			cmdCeComm.CommandText = "DELETE FROM BEDEN_HAREKETLERI " & "WHERE (bTransfer = " & ECommRetCode.iSUCCESS & " OR bTransfer = " & ECommRetCode.iIN_PROCESS & ") AND BdnHar_Tipi = 'B' AND BdnHar_DRECid_RECno IN (SELECT ssip_RECno FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_kapat_fl <> 0" & " AND (bTransfer = " & ECommRetCode.iSUCCESS & " OR bTransfer = " & ECommRetCode.iIN_PROCESS & "))"
			
			cmdCeComm.ExecuteNonQuery()
			
			cmdCeComm.CommandText = "DELETE FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_kapat_fl <> 0" & " AND (bTransfer = " & ECommRetCode.iSUCCESS & " OR bTransfer = " & ECommRetCode.iIN_PROCESS & ") "
			
			cmdCeComm.ExecuteNonQuery()
			
			
		End If
		
		cmdCeComm.Dispose()
		
		txtState.Text = "Sevk edilecek siparişlerin idirilmesi tamamlandı." & ControlChars.CrLf & txtState.Text
		
ExitFunction: 
		If bDisconnectOnError = True Then
			StopDBConn()
		End If
		
		Call EnableControls()
		
		
		ProgressBar1.Value = 0
		
		DepolarArasiSiparisIndir = True
		Exit Function
		
' Same cleanup as the normal exit, plus closing an open reader and reporting the error; returns
' False.
ErrorHandler: 
		
		If Not IsNothing(rsTemp) Then
			rsTemp.Close()
		End If
		
		If bDisconnectOnError = True Then
			StopDBConn()
		End If
		
		ProgressBar1.Value = 0
		
		MsgBox("(DepolarArasiSiparisIndir) Hata:" & Err.Number & "-" & Err.Description)
		
		Call EnableControls()
		
		DepolarArasiSiparisIndir = False
		
	End Function
End Class
