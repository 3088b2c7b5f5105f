' Shows a modal list of personnel records and lets the user pick one, loading the pick into
' cCARI_PERSONEL_TANIMLARI. FormSelect fills the list, then shows the form. The rows come from the
' remote SQL Server connection when glb_OnlinePersonel is 1, and from the local SQL Server CE
' connection otherwise. On selection, the record number in the focused row is handed to the class,
' which reloads the record from the same source, and a password check may follow. Callers read
' Result after FormSelect returns.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmPersonelSelect

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' This stays Cancel unless a selection completes, so closing the window any other way reports
	''' Cancel.
	''' </summary>
	Public Result As MsgBoxResult = MsgBoxResult.Cancel
	Public cCARI_PERSONEL_TANIMLARI As clsCARI_PERSONEL_TANIMLARI = New clsCARI_PERSONEL_TANIMLARI(True, False)

	Public Sub FormSelect()
		Call RefreshList()

		Me.ShowDialog()
	End Sub
	Private Sub RefreshList()
		On Error GoTo L0
		' This records whether this method opened the remote connection itself, so it closes only
		' a connection it opened and leaves an already open one alone.
		Dim bTmpDBConn As Boolean = False
		Dim objItem As ListViewItem = New ListViewItem
		Dim objDR As SqlCeDataReader
		Dim objSqlConnDR As Data.SqlClient.SqlDataReader

		lwList.Items.Clear()

		If glb_OnlinePersonel = 1 Then
			If modMain.dbConn.State <> ConnectionState.Open Then
				If modMain.StartDBConn = False Then
					MsgBox("Uzak sunucu bağlantısı yapılamadı!")
					Exit Sub
				Else
					bTmpDBConn = True
				End If
			End If

			Dim objCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand

			objCmd.Connection = modMain.dbConn
			objCmd.CommandText = "SELECT cari_per_RECno, cari_per_kod, cari_per_adi, cari_per_soyadi " & _
									 "FROM CARI_PERSONEL_TANIMLARI " & _
									 "ORDER BY cari_per_kod"

			objSqlConnDR = objCmd.ExecuteReader
			Do While objSqlConnDR.Read
				objItem = New ListViewItem
				' The record number goes in the row's main text, because cmdSec_Click reads it
				' back from there.
				objItem.Text = IfDBNull(objSqlConnDR.Item("cari_per_RECno"), 0)
				objItem.SubItems.Add(IfDBNull(objSqlConnDR.Item("cari_per_kod"), ""))
				objItem.SubItems.Add(IfDBNull(objSqlConnDR.Item("cari_per_adi"), ""))
				objItem.SubItems.Add(IfDBNull(objSqlConnDR.Item("cari_per_soyadi"), ""))

				lwList.Items.Add(objItem)
			Loop
			objSqlConnDR.Close()

			If bTmpDBConn = True Then
				modMain.StopDBConn()
			End If
		Else
			Dim objCmdCE As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand

			objCmdCE.Connection = modMain.dbConnCE
			objCmdCE.CommandText = "SELECT cari_per_RECno, cari_per_kod, cari_per_adi, cari_per_soyadi " & _
									 "FROM CARI_PERSONEL_TANIMLARI " & _
									 "ORDER BY cari_per_kod"

			objDR = objCmdCE.ExecuteReader
			Do While objDR.Read
				objItem = New ListViewItem
				objItem.Text = IfDBNull(objDR.Item("cari_per_RECno"), 0)
				objItem.SubItems.Add(IfDBNull(objDR.Item("cari_per_kod"), ""))
				objItem.SubItems.Add(IfDBNull(objDR.Item("cari_per_adi"), ""))
				objItem.SubItems.Add(IfDBNull(objDR.Item("cari_per_soyadi"), ""))

				lwList.Items.Add(objItem)
			Loop
			objDR.Close()
			objDR.Dispose()

			objCmdCE.Dispose()
		End If
		Exit Sub


' The error handler closes whichever reader exists and any connection opened here, then reports
' the error. The list may be left partly filled.
L0:
		If Not IsNothing(objDR) Then
			objDR.Close()
		End If
		If Not IsNothing(objSqlConnDR) Then
			objSqlConnDR.Close()
		End If
		If bTmpDBConn = True Then
			modMain.StopDBConn()
		End If
		MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
		If lwList.FocusedItem Is Nothing Then
			Exit Sub
		End If

		' A NULL record number was shown as 0, so it still passes this check.
		If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

		With cCARI_PERSONEL_TANIMLARI
			.cari_per_RECno = lwList.FocusedItem.Text

			If glb_OnlinePersonel = 1 Then
				Call .Select_Online()
			Else
				Call .Select_Local()
			End If

			' When this is 1, the personnel e-mail serves as the password, and an empty e-mail
			' skips the prompt. If the password dialog is cancelled, the form stays open with
			' Result still Cancel, though the object already holds the loaded record.
			If glb_bPersonelEpostaAdresiniSifreOlarakKullan = 1 Then
				Dim sifre As String = ""

				sifre = .cari_per_mail

				If sifre <> "" Then
					Dim dlgSifre As New frmSifre()

					With dlgSifre
						Call .FormEnter(sifre)

						If .Result <> MsgBoxResult.Ok Then
							Call .Dispose()
							Exit Sub
						End If

						Call .Dispose()
					End With
				End If
			End If
		End With

		Result = MsgBoxResult.Ok

		Me.Close()
	End Sub

	Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
		Result = MsgBoxResult.Cancel

		Me.Close()
	End Sub

End Class
