#Region "Imports Blocks"
'Standart (VB.NET ... CompactFramework)
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
#End Region

''' <summary>
''' Modal picker that lists the cheque and promissory-note records of one account from the local SQL
''' CE table, and returns the chosen record's values through public fields.
''' </summary>
Public Class frmCekSenetPortfoy

#Region "Code Blocks"
    ''' <summary>
    ''' The sck_ fields are filled by cmdSec_Click from the selected row. The caller reads them
    ''' after ShowDialog returns, but only when Result is Ok.
    ''' </summary>
    Public sck_RECno As Long
    Public sck_refno As String
    Public sck_tutar, sck_odenen, sck_kalan As Double
    Public sck_vade As Date
    Private bActivated As Boolean = False
    '---------------------------------
    Private cari_kod As String
    ''' <summary>
    ''' Starts as Cancel, so closing the form any way other than cmdSec leaves Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Form Activate"
    ''' <summary>
    ''' Stores the account code and fills the list before ShowDialog. The call blocks until the form
    ''' closes.
    ''' </summary>
    Public Sub FormSelect(ByVal cari_kod_ As String)
        cari_kod = cari_kod_
        Me.lblCariKod.Text = cari_kod
        RefreshList()
        ' Bring Form Up
        Me.ShowDialog()
    End Sub

    Private Sub RefreshList()
        On Error GoTo RefreshList_Err
        Dim dbCommandCE As New SqlCeCommand
        Dim dbReaderCE As SqlCeDataReader
        Dim liItems As ListViewItem
        '-----------------------------------------------------------------------------

        Me.lwList.Visible = False
        Me.lwList.Items.Clear()

        Create_tbSENETLER()

        dbCommandCE.Connection = dbConnCE
        ' LIKE with the trimmed code means any wildcard characters in cari_kod act as patterns.
        ' Without wildcards, only exactly matching codes are returned.
        dbCommandCE.CommandText = "SELECT * FROM tbSENETLER WHERE cari_kod like @cari_kod"
        dbCommandCE.Parameters.AddWithValue("@cari_kod", Trim(cari_kod))
        dbReaderCE = dbCommandCE.ExecuteReader

        While dbReaderCE.Read
            ' Both labels are overwritten on every row, so they end up showing the last row. If
            ' nothing matches, lblCariKod keeps the passed code.
            Me.lblCariKod.Text = dbReaderCE.Item("cari_kod")
            Me.lblCariAdi.Text = dbReaderCE.Item("cari_adi")
            liItems = New ListViewItem()
            ' The record number in the first column is what cmdSec_Click reads back through
            ' FocusedItem.Text.
            liItems.Text = dbReaderCE.Item("sck_RECno")
            liItems.SubItems.Add(dbReaderCE.Item("Durumu"))
            liItems.SubItems.Add(dbReaderCE.Item("sck_refno"))
            liItems.SubItems.Add(Format(dbReaderCE.Item("sck_vade"), "dd.MM.yyyy"))
            ' An amount of 1234.5 is shown as 1,234.50 when the culture groups with commas and
            ' uses a period for decimals.
            liItems.SubItems.Add(Format(dbReaderCE.Item("sck_tutar"), "#,##0.00"))
            liItems.SubItems.Add(Format(dbReaderCE.Item("sck_odenen"), "#,##0.00"))
            liItems.SubItems.Add(Format(dbReaderCE.Item("sck_kalan"), "#,##0.00"))

            Me.lwList.Items.Add(liItems)
        End While

        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbCommandCE.Dispose()
        '-----------------------------------------------------------------------------
        Me.lwList.Visible = True

        Exit Sub
' dbReaderCE is Nothing if the failure came before ExecuteReader returned, which is why it is
' checked before closing.
RefreshList_Err:
        If Not dbReaderCE Is Nothing Then
            dbReaderCE.Close()
            dbReaderCE.Dispose()
        End If
        dbCommandCE.Dispose()
        Me.lwList.Visible = True 'error olusuysa kesinlikle göster.
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub frmCekSenetPortfoy_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bActivated = True Then
            Exit Sub
        End If

        bActivated = True
    End Sub
#End Region

#Region "Button Events"
    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        On Error GoTo cmdSec_Click_Err
        Dim dbCommandCE As New SqlCeCommand
        Dim dbReaderCE As SqlCeDataReader
        If lwList.FocusedItem Is Nothing Then
            MsgBox("Lütfen bir çek/senet seçiniz!")
            Exit Sub
        End If
        ' The IsNumeric check keeps CLng from failing on a non-numeric first column.
        If IsNumeric(lwList.FocusedItem.Text) = True Then
            sck_RECno = CLng(lwList.FocusedItem.Text)

            Dim sqlQuery As String = "SELECT * FROM tbSENETLER WHERE sck_RECno =" & sck_RECno
            dbCommandCE.Connection = dbConnCE
            dbCommandCE.CommandText = sqlQuery
            dbReaderCE = dbCommandCE.ExecuteReader
            ' If no row matches, the sck_ fields keep their earlier values, yet Result still
            ' becomes Ok below.
            If dbReaderCE.Read = True Then
                sck_tutar = dbReaderCE.Item("sck_tutar")
                sck_odenen = dbReaderCE.Item("sck_odenen")
                sck_kalan = dbReaderCE.Item("sck_kalan")
                sck_refno = dbReaderCE.Item("sck_refno")
                sck_vade = dbReaderCE.Item("sck_vade")
            End If
            dbReaderCE.Close()
            dbReaderCE.Dispose()
            dbCommandCE.Dispose()
        Else
            MsgBox("Listedeki değer nümeric değil!")
            Exit Sub
        End If
        Result = MsgBoxResult.Ok
        Me.Close()
        Exit Sub
' On an error the form stays open and Result is not changed.
cmdSec_Click_Err:
        If Not dbReaderCE Is Nothing Then
            dbReaderCE.Close()
            dbReaderCE.Dispose()
        End If
        dbCommandCE.Dispose()
        MsgBox("(cmdSec_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class
