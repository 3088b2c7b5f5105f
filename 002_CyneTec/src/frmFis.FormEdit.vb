' Opens the form in edit mode for an existing order, delivery note or proforma, each found by its
' record number. Each entry point marks the form as editing and loads the record; if the load
' fails it shows a message and returns without displaying the form. After a successful load it
' sets the title from EvrakTuru, adjusts controls for that document type and shows the form
' modally.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Partial Public Class frmFis
	Inherits System.Windows.Forms.Form

	
	Public Sub FormEdit_Siparis(ByVal sip_RECno As Long)
		' Any runtime error, including one raised inside the load or the modal dialog, jumps to
		' the handler, which shows the error number and description.
		On Error GoTo ErrorHandler
		
		_FormType = FormType._Edit
		If Load_Siparis(sip_RECno) = False Then
			MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
			Exit Sub
		Else
            Me.Text = modMikro.GetEvrakTuru(EvrakTuru)

			' Export orders get their own layout, and every other order type uses the standard
			' one.
			If EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Then
				FormatForm_SiparisIhracat()
			Else
				FormatForm_Siparis()
			End If
			EnableDisableIskontoOran()
			lblOdemePlani.Visible = True
			cboODEMEPLANI.Visible = True
			
			If glb_GruplaSiparis = 1 Then chkCikar.Visible = True
			
			ShowDialog()
		End If
		Exit Sub
ErrorHandler: 
		MsgBox("(FormEdit_Siparis) Hata:" & CStr(Err.Number) & "-" & Err.Description)
	End Sub
	
	Public Sub FormEdit_Irsaliye(ByVal sth_RECno As Long)
		On Error GoTo ErrorHandler
		
		_FormType = FormType._Edit
		If Load_Irsaliye(sth_RECno) = False Then
			MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
			Exit Sub
		Else
			EnableDisableIskontoOran()
			
            Me.Text = modMikro.GetEvrakTuru(EvrakTuru)
			Select Case EvrakTuru
				' Only purchase and purchase-return types show the button for picking orders.
				Case typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, typEvrakTuru.Irsaliye_ToptanAlis, typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_IhracKayitliMalAlis
					cmdSiparisSelect.Visible = True
			End Select
			
			If clSTOK_HAREKETLERI.Count > 0 Then
				' Only the first movement's transfer flag is checked, and the form still opens but
				' cannot save.
				If CType(clSTOK_HAREKETLERI(0), clsSTOK_HAREKETLERI).bTransfer = 1 Then
					cmdKaydet.Enabled = False
					MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
				End If
			End If

			' When linked orders were loaded, columns 4 and 5 are widened to 80 and order picking
			' is enabled.
			If SipSevk_SIPARISLER.Count > 0 Then
				lwList.Columns(4).Width = 80
				lwList.Columns(5).Width = 80
				cmdSiparisSelect.Enabled = True
			End If
			
			If glb_GruplaIrsaliye = 1 Or SipSevk_SIPARISLER.Count > 0 Then chkCikar.Visible = True
			
			ShowDialog()
		End If
		Exit Sub
ErrorHandler: 
		MsgBox("(FormEdit_Irsaliye) Hata:" & CStr(Err.Number) & "-" & Err.Description)
	End Sub
	
	Public Sub FormEdit_Proforma(ByVal pro_RECno As Long)
		On Error GoTo ErrorHandler

        Me.Text = modMikro.GetEvrakTuru(EvrakTuru)
		_FormType = FormType._Edit
		If Load_Proforma(pro_RECno) = False Then
			MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
			Exit Sub
		Else
			FormatForm_Siparis()
			EnableDisableIskontoOran()
			lblOdemePlani.Visible = True
			cboODEMEPLANI.Visible = True
			
			If glb_GruplaSiparis = 1 Then chkCikar.Visible = True
			
			ShowDialog()
		End If
		Exit Sub
ErrorHandler: 
		MsgBox("(FormEdit_Proforma) Hata:" & CStr(Err.Number) & "-" & Err.Description)
	End Sub
End Class
