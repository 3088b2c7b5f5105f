' Sends local sales that are not yet marked as transferred to the remote SQL Server. Sales come
' from the SQL Server CE tables tbSatis and tbSatisSub, and each sale gets its own server
' transaction. For each sale header, SendSalesToServer first settles a free document series
' through GetNewEvrakSeri. For some sale types it then writes one account movement, and after that
' one stock movement per line. After the commit it runs the queued local stock updates, marks the
' sale as transferred, and copies the server's stock and account balances into the local tables.
' Both methods share the module connections dbConn and dbConnCE, and StartDBConn must succeed
' before any server command runs.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Module modDatabase

#Region "Transfer Methods"
	''' <summary>
	''' Aktarılmamış satış işlemlerini sunucuya aktarır
	''' </summary>
	''' <returns>Başarılı ise true</returns>
	Public Function SendSalesToServer() As Boolean
		' These four account codes are set by the field combinations checked below. They live
		' outside the loop, so a sale that matches none of the six combinations keeps the previous
		' sale's codes, or zeros for the first sale.
		Dim nCariTip, nCariCins, nCariNormalIade, nCariEvrakTip As Long
		' Inside the sales loop the handler changes to err_trans, so a failure there rolls back
		' the open server transaction.
		On Error GoTo err_

		Dim nEvrakSiraNo As Long
		Dim SqlCESales As New SqlCeCommand()
		Dim SqlCECari, SqlCEUpdate As New SqlCeCommand()
		Dim lStokIslem As New List(Of SqlCeCommand)
		Dim SqlCEStokIslem As SqlCeCommand
		Dim SqlSalesInsert As New SqlClient.SqlCommand()

		Dim CurrentDate As DateTime
		Dim mAraToplam As Double
		Dim dFiyat() As Double
		Dim sth_miktar As Double
		Dim fiyat() As Double
		Dim mIskonto As Double
		Dim nCariID, nSiraNo, sth_sira_no, nStokHareketID As Long

		Dim dbCEReader As SqlCeDataReader
		Dim dbReader As SqlDataReader
		Dim dbCEReader2 As SqlCeDataReader

		Dim transfer_sth_evrakno_seri As String = ""
		fiyat = New Double(6) {}
		Dim IslemBakiyeBoolean As String = "0"
		dFiyat = New Double(6) {}
		CurrentDate = DateTime.Now
		' The result stays False unless the sales loop finishes normally.
		SendSalesToServer = False

		' The local connection must already be open. The server connection is opened here and
		' closed by StopDBConn on every exit.
		If dbConnCE.State <> ConnectionState.Open Then
			MsgBox("Yerel veritabanı bağlantısı yok!")
			Exit Function
		End If

		If Not StartDBConn() Then
			MsgBox("Uzak sunucu bağlantısı kurulamadı!")
			Exit Function
		End If

		SqlSalesInsert.Connection = dbConn
		SqlCESales.Connection = dbConnCE
		SqlCECari.Connection = dbConnCE
		SqlCEUpdate.Connection = dbConnCE

		' ----------------- SATIŞ -----------------
		SqlCESales.CommandText = "SELECT * FROM tbSatis WHERE bTransfer = 0"
		' This reader stays open for the whole loop while the sub-readers and updates run on the
		' same local connection.
		dbCEReader = SqlCESales.ExecuteReader()

		While dbCEReader.Read()
			On Error GoTo err_trans

			SqlSalesInsert.Parameters.Clear()
			' The transaction is opened with a plain T-SQL statement, so it belongs to the dbConn
			' session. It stays open until the COMMIT or ROLLBACK statements further down.
			SqlSalesInsert.CommandText = "BEGIN TRANSACTION"
			SqlSalesInsert.ExecuteNonQuery()
			' The list holds only the current sale's deferred local stock updates.
			lStokIslem.Clear()

			transfer_sth_evrakno_seri = Trim(CStr(dbCEReader("sth_evrakno_seri")))

			SqlCECari.CommandText = "SELECT * FROM tbSatisSub WHERE nSatisID=@nSatisID"
			SqlCECari.Parameters.Clear()
			SqlCECari.Parameters.Add(New SqlCeParameter("@nSatisID", dbCEReader("nSatisID")))
			dbCEReader2 = SqlCECari.ExecuteReader()
			sth_sira_no = 0

			' And does not short-circuit, so every field is evaluated. For example, tip 1, cins 0,
			' iade 0, evraktip 4 gives account codes 0/6/0/63, and the same with cins 1 gives
			' 0/7/0/63. Tip 0 with evraktip 3 gives codes 1/cins/iade/0, where cins is 6 or 7 and
			' iade passes through unchanged.
			If dbCEReader("sth_tip") = 1 And dbCEReader("sth_cins") = 0 And dbCEReader("sth_normal_iade") = 0 And dbCEReader("sth_evraktip") = 4 Then
				nCariTip = 0
				nCariCins = 6
				nCariNormalIade = 0
				nCariEvrakTip = 63
			End If
			If dbCEReader("sth_tip") = 1 And dbCEReader("sth_cins") = 1 And dbCEReader("sth_normal_iade") = 0 And dbCEReader("sth_evraktip") = 4 Then
				nCariTip = 0
				nCariCins = 7
				nCariNormalIade = 0
				nCariEvrakTip = 63
			End If
			If dbCEReader("sth_tip") = 0 And dbCEReader("sth_cins") = 0 And dbCEReader("sth_normal_iade") = 1 And dbCEReader("sth_evraktip") = 3 Then
				nCariTip = 1
				nCariCins = 6
				nCariNormalIade = 1
				nCariEvrakTip = 0
			End If
			If dbCEReader("sth_tip") = 0 And dbCEReader("sth_cins") = 1 And dbCEReader("sth_normal_iade") = 1 And dbCEReader("sth_evraktip") = 3 Then
				nCariTip = 1
				nCariCins = 7
				nCariNormalIade = 1
				nCariEvrakTip = 0
			End If
			If dbCEReader("sth_tip") = 0 And dbCEReader("sth_cins") = 0 And dbCEReader("sth_normal_iade") = 0 And dbCEReader("sth_evraktip") = 3 Then
				nCariTip = 1
				nCariCins = 6
				nCariNormalIade = 0
				nCariEvrakTip = 0
			End If
			If dbCEReader("sth_tip") = 0 And dbCEReader("sth_cins") = 1 And dbCEReader("sth_normal_iade") = 0 And dbCEReader("sth_evraktip") = 3 Then
				nCariTip = 1
				nCariCins = 7
				nCariNormalIade = 0
				nCariEvrakTip = 0
			End If

			mAraToplam = CDbl(dbCEReader("mAraToplam"))
			' GetNewEvrakSeri returns Nothing when its error handler ran, and in that case the
			' sale is abandoned through err_trans.
			transfer_sth_evrakno_seri = GetNewEvrakSeri(CLng(dbCEReader("sth_evraktip")), transfer_sth_evrakno_seri, CLng(dbCEReader("sth_evrakno_sira")))
			If transfer_sth_evrakno_seri Is Nothing Then GoTo err_trans

			' Only nSatisTipi values 1 to 9 create an account movement. Its ID is then passed to
			' every stock line, and other types pass 0.
			If dbCEReader("nSatisTipi") >= 1 And dbCEReader("nSatisTipi") < 10 Then
				nEvrakSiraNo = CLng(dbCEReader("sth_evrakno_sira"))
				nCariID = insertCariHaraket(dbConn, CStr(dbCEReader("cari_kod")), CDate(dbCEReader("dtTarih")), transfer_sth_evrakno_seri, nEvrakSiraNo, 0, nCariTip, nCariCins, nCariNormalIade, nCariEvrakTip, CDbl(dbCEReader("mYekun")), CDbl(dbCEReader("mIskonto")), "", CDbl(dbCEReader("mIskonto1")), CDbl(dbCEReader("mIskonto2")), CDbl(dbCEReader("mIskonto3")), CDbl(dbCEReader("mIskonto4")), CDbl(dbCEReader("mIskonto5")), CDbl(dbCEReader("mIskonto6")), False, "")
				nSiraNo = nEvrakSiraNo

				' The result is operator text for the local islem_bakiye update. For example,
				' nSatisTipi 4 with mYekun 150 builds "islem_bakiye = islem_bakiye + 150", types
				' 1–2 subtract, and 7–9 leave the balance untouched.
				Select Case dbCEReader("nSatisTipi")
					Case 1, 2
						IslemBakiyeBoolean = "-"
					Case 3, 4, 5, 6
						IslemBakiyeBoolean = "+"
					Case Else
						IslemBakiyeBoolean = "0"
				End Select
			Else
				nCariID = 0
				nSiraNo = CLng(dbCEReader("sth_evrakno_sira"))
				IslemBakiyeBoolean = "0"
			End If

			While dbCEReader2.Read()
				mIskonto = 0
				' A header subtotal of zero sends each line with a discount of 0.
				If dbCEReader("mAraToplam") <> 0 Then
					mIskonto = CDbl(dbCEReader2("mIskonto1") + dbCEReader2("mIskonto2") + dbCEReader2("mIskonto3") + dbCEReader2("mIskonto4") + dbCEReader2("mIskonto5") + dbCEReader2("mIskonto6"))
				End If

				' A coefficient of -2 with quantity 3 gives 6, and a coefficient of 4 with
				' quantity 8 gives 2. A coefficient of 0 takes the multiplying branch and yields
				' 0, so no division by zero occurs.
				If CDbl(dbCEReader2("sth_katsayi")) <= 0 Then
					sth_miktar = CDbl(dbCEReader2("sth_miktar")) * Math.Abs(CDbl(dbCEReader2("sth_katsayi")))
				Else
					sth_miktar = CDbl(dbCEReader2("sth_miktar")) / Math.Abs(CDbl(dbCEReader2("sth_katsayi")))
				End If

				' sth_sira_no restarts at 0 for each sale and rises by one per line, giving each
				' line its position inside the document.
				nStokHareketID = InsertStokHareket(dbConn, CDate(dbCEReader("dtTarih")), transfer_sth_evrakno_seri, nSiraNo, sth_sira_no, CLng(dbCEReader("sth_tip")), CLng(dbCEReader("sth_cins")), CLng(dbCEReader("sth_normal_iade")), CLng(dbCEReader("sth_evraktip")), CStr(dbCEReader2("sth_stok_kod")), sth_miktar, CLng(dbCEReader2("sth_birim_pntr")), CStr(dbCEReader("cari_kod")), CStr(dbCEReader("sth_plasiyer_kodu")), nCariID, CDbl(dbCEReader2("sth_tutar")), mIskonto, CLng(dbCEReader("depono1")), CLng(dbCEReader("depono2")), CLng(dbCEReader2("Sayi")), CStr(dbCEReader2("sth_proje_kodu")), CDbl(dbCEReader2("mIskonto1")), CDbl(dbCEReader2("mIskonto2")), CDbl(dbCEReader2("mIskonto3")), CDbl(dbCEReader2("mIskonto4")), CDbl(dbCEReader2("mIskonto5")), CDbl(dbCEReader2("mIskonto6")), CLng(dbCEReader2("nVergiNo")), CDbl(dbCEReader2("mVergiTutar")))

				' Adds or subtracts the raw sth_miktar, not the converted quantity, using the
				' operator text stored in sTersStokIslemTipi. It is applied after the server commit.
				SqlCEStokIslem = New SqlCeCommand()
				SqlCEStokIslem.Connection = dbConnCE
				SqlCEStokIslem.CommandText = "update tbStok set stok_islem_bakiye = stok_islem_bakiye " & dbCEReader2("sTersStokIslemTipi") & CommaToPoint(CDbl(dbCEReader2("sth_miktar"))) & " where sto_kod =@stokKod"
				SqlCEStokIslem.Parameters.Add(New SqlCeParameter("@stokKod", dbCEReader2("sth_stok_kod")))
				lStokIslem.Add(SqlCEStokIslem)

				' This reads the quantity in warehouse glb_dep_no. It runs inside the still-open
				' transaction on the same session, so it sees this sale's uncommitted stock
				' movements.
				SqlSalesInsert.CommandText = "Select dbo.fn_DepodakiMiktar(@stokKod," & glb_dep_no & "," & sStartDate(CurrentDate) & ") as Bakiye"
				SqlSalesInsert.Parameters.Clear()
				SqlSalesInsert.Parameters.Add(New SqlParameter("@stokKod", dbCEReader2("sth_stok_kod")))
				dbReader = SqlSalesInsert.ExecuteReader()
				dbReader.Read()

				' The local stok_bakiye is overwritten with the server figure, which is written
				' into the statement text through CommaToPoint.
				SqlCEUpdate.CommandText = "UPDATE tbStok SET stok_bakiye=" & CommaToPoint(CDbl(dbReader("Bakiye"))) & " WHERE sto_kod=@stokKod"
				SqlCEUpdate.Parameters.Clear()
				SqlCEUpdate.Parameters.Add(New SqlCeParameter("@stokKod", dbCEReader2("sth_stok_kod")))
				SqlCEUpdate.ExecuteNonQuery()

				' A SqlConnection without multiple active result sets allows only one open reader.
				' This reader must therefore be closed before the next command runs on dbConn.
				If Not dbReader.IsClosed Then dbReader.Close()

				sth_sira_no += 1
			End While
			dbCEReader2.Close()

			' @@TRANCOUNT guards the COMMIT so it does not fail when no transaction is open.
			If SqlSalesInsert.Connection.State = ConnectionState.Open Then
				SqlSalesInsert.Parameters.Clear()
				SqlSalesInsert.CommandText = "IF @@TRANCOUNT > 0 COMMIT TRANSACTION"
				SqlSalesInsert.ExecuteNonQuery()
			End If

			' The deferred local stock updates run only after the server commit. If the sale fails
			' earlier, err_trans merely disposes them.
			For Each SqlCEStokIslem In lStokIslem
				SqlCEStokIslem.ExecuteNonQuery()
				SqlCEStokIslem.Dispose()
			Next

			' Setting bTransfer to 1 on the lines and the header keeps this sale out of the next
			' run's bTransfer = 0 selection.
			SqlCEUpdate.CommandText = "UPDATE tbSatisSub SET bTransfer=1 WHERE nSatisID=@nSatisID"
			SqlCEUpdate.Parameters.Clear()
			SqlCEUpdate.Parameters.Add(New SqlCeParameter("@nSatisID", dbCEReader("nSatisID")))
			SqlCEUpdate.ExecuteNonQuery()

			SqlCEUpdate.CommandText = "UPDATE tbSatis SET bTransfer=1 WHERE nSatisID=@nSatisID"
			SqlCEUpdate.Parameters.Clear()
			SqlCEUpdate.Parameters.Add(New SqlCeParameter("@nSatisID", dbCEReader("nSatisID")))
			SqlCEUpdate.ExecuteNonQuery()

			If IslemBakiyeBoolean <> "0" Then
				SqlCEUpdate.CommandText = "UPDATE tbCari SET islem_bakiye = islem_bakiye " & IslemBakiyeBoolean & " " & CommaToPoint(CDbl(dbCEReader("mYekun"))) & " WHERE cari_kod=@cariKod"
				SqlCEUpdate.Parameters.Clear()
				SqlCEUpdate.Parameters.Add(New SqlCeParameter("@cariKod", dbCEReader("cari_kod")))
				SqlCEUpdate.ExecuteNonQuery()
			End If

			' The account balance is read after the commit as E minus F, with NULL treated as 0,
			' and is then copied into the local cari_bakiye.
			SqlSalesInsert.CommandText = "SELECT (ISNULL(E,0)-ISNULL(F,0)) AS Bakiye FROM dbo.fn_CariHesapDurum('0',0,@cariKod,0,NULL,NULL,'',0)"
			SqlSalesInsert.Parameters.Clear()
			SqlSalesInsert.Parameters.Add(New SqlParameter("@cariKod", dbCEReader("cari_kod")))
			dbReader = SqlSalesInsert.ExecuteReader()
			dbReader.Read()

			SqlCECari.CommandText = "UPDATE tbCari SET cari_bakiye=" & CommaToPoint(CDbl(dbReader("Bakiye"))) & " WHERE cari_kod=@cariKod"
			SqlCECari.Parameters.Clear()
			SqlCECari.Parameters.Add(New SqlCeParameter("@cariKod", dbCEReader("cari_kod")))
			SqlCECari.ExecuteNonQuery()

			If Not dbReader.IsClosed Then dbReader.Close()
		End While

		' Normal exit: the server connection is closed and True is returned.
		dbCEReader.Close()
		dbCEReader.Dispose()
		SqlCEUpdate.Dispose()
		StopDBConn()
		Return True

' Only the server transaction is undone. Local stok_bakiye changes made earlier in the loop remain.
err_trans:
		SendSalesToServer = False
		' The server reader must be closed before the ROLLBACK, because the ROLLBACK runs on the
		' same connection.
		If dbReader IsNot Nothing AndAlso Not dbReader.IsClosed Then dbReader.Close()
		If dbCEReader2 IsNot Nothing AndAlso Not dbCEReader2.IsClosed Then dbCEReader2.Close()
		If Not dbCEReader.IsClosed Then dbCEReader.Close()
		dbCEReader.Dispose()
		For Each SqlCEStokIslem In lStokIslem
			SqlCEStokIslem.Dispose()
		Next
		If SqlSalesInsert.Connection.State = ConnectionState.Open Then
			SqlSalesInsert.Parameters.Clear()
			SqlSalesInsert.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
			SqlSalesInsert.ExecuteNonQuery()
		End If
		StopDBConn()
		Exit Function

err_:
		SendSalesToServer = False
		MsgBox("SendSalesToServer:Hata oluştu!" & vbCrLf & "Hata:" & Err.Number & "-" & Err.Description)
		' The connection is stopped only if a command connection was assigned. That assignment
		' happens after StartDBConn succeeds.
		If SqlSalesInsert.Connection IsNot Nothing Then StopDBConn()
	End Function

	''' <summary>
	''' Looks for an existing stock movement with the same sequence number, series and document
	''' type. If none exists, the series is returned unchanged. On the first hit, a series shorter
	''' than 4 characters gets "0" appended (for example "A" becomes "A0"), while longer ones go
	''' through IncBelgeNo. The candidate is then checked once. If it is also taken and ends in a
	''' digit, it is incremented again and returned without a further check. On error the method
	''' shows a message and returns Nothing.
	''' </summary>
	Private Function GetNewEvrakSeri(ByVal sth_evraktip As Long, ByVal sEvrakSeri As String, ByVal nEvrakSiraNo As Long) As String
		On Error GoTo err_

		Dim bFirst As Boolean
		Dim SqlComm = New SqlCommand
		Dim dbReader As SqlDataReader
		Dim sEvrakSeriIn As String = sEvrakSeri
		bFirst = True

		Do
			SqlComm.Connection = dbConn
			' The sequence number and document type are concatenated into the query as numbers,
			' and only the series is passed as a parameter.
			SqlComm.CommandText = "SELECT  TOP 1  * FROM    STOK_HAREKETLERI WHERE     (sth_evrakno_sira = " & nEvrakSiraNo & ") AND (sth_evrakno_seri = @seri) AND (sth_evraktip = " & sth_evraktip & ")"
			SqlComm.Parameters.Clear()
			SqlComm.Parameters.Add(New SqlParameter("@seri", sEvrakSeriIn))
			dbReader = SqlComm.ExecuteReader

			If dbReader.Read Then
				If bFirst = False Then
					If sEvrakSeriIn.Length > 0 Then
						If IsNumeric(Mid(sEvrakSeriIn, sEvrakSeriIn.Length, 1)) Then
							sEvrakSeriIn = IncBelgeNo(sEvrakSeriIn, False, False)
						End If
					End If
					Exit Do
				End If
				bFirst = False

				' At this point sEvrakSeriIn still equals the incoming series, so the length test
				' applies to the original value.
				If sEvrakSeriIn.Length < 4 Then
					sEvrakSeriIn = sEvrakSeri & "0"
				Else
					sEvrakSeriIn = IncBelgeNo(sEvrakSeri, False, False)
				End If

				' The reader is closed before the loop runs ExecuteReader again on the same
				' connection.
				dbReader.Close()
			Else
				Exit Do
			End If
		Loop

		dbReader.Close()
		dbReader = Nothing
		Return sEvrakSeriIn

' This path sets no return value, so the caller receives Nothing.
err_:
		MsgBox("(GetNewEvrakSeri) Hata :" & Err.Number & "-" & Err.Description)
	End Function
#End Region

End Module
