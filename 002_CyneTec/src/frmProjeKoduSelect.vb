''' <summary>
''' Shows a modal list of every PROJELER row, read from the local dbConnCE database in pro_kodu
''' order, and lets the user pick one. A caller runs FormSelect, then reads Result and cPROJELER
''' once the dialog closes. The list is filled only on the first Activated event. When the user
''' chooses a row, cmdSec puts that row's pro_RECno into cPROJELER and calls Select_Local. Result
''' becomes Ok only if that load succeeds.
''' </summary>
Public Class frmProjeKoduSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Starts as Cancel and only cmdSec_Click changes it to Ok, so closing the dialog any other way
    ''' reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cPROJELER As New clsPROJELER(True, False)
    ''' <summary>
    ''' Activated fires whenever the form regains focus; this flag makes RefreshList run only the
    ''' first time.
    ''' </summary>
    Dim bActivated As Boolean
    ''' <summary>
    ''' True only while RefreshList is filling the list, and reset on both the normal and the error
    ''' exit.
    ''' </summary>
    Dim bListing As Boolean = False

    Public Sub FormSelect()
        Me.ShowDialog()
    End Sub

    Private Sub RefreshList()
        On Error GoTo Hata_Renamed

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dataread As SqlServerCe.SqlCeDataReader
        Dim lwitem As New ListViewItem
        Dim sSQL As String = ""


        bListing = True

        lwList.Visible = False
        lwList.Items.Clear()

        Application.DoEvents()

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM PROJELER ORDER BY pro_kodu"
            dataread = .ExecuteReader
        End With

        While dataread.Read

            lwitem = New ListViewItem
            ' The first column holds the record number, which cmdSec_Click later reads back from
            ' the focused item.
            lwitem.Text = dataread.Item("pro_RECno")
            lwitem.SubItems.Add(dataread.Item("pro_kodu"))
            lwitem.SubItems.Add(dataread.Item("pro_adi"))

            lwList.Items.Add(lwitem)

            Application.DoEvents()

        End While


        lwList.Visible = True

        dataread.Close()
        dataread.Dispose()

        cmd.Dispose()

        bListing = False

        Exit Sub

' The reader is closed only if ExecuteReader got far enough to return one; the list is shown again
' and bListing cleared so the form stays usable.
Hata_Renamed:
        Dim desc As String = "RefreshList: Form yüklenirken hata oluştu!" & vbNewLine & _
        "Hata:" & Err.Number & "-" & Err.Description


        If Not IsNothing(dataread) Then
            dataread.Close()
            dataread.Dispose()
        End If

        cmd.Dispose()

        lwList.Visible = True

        bListing = False

        MsgBox(desc)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmProjeKoduSelect_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bActivated Then Exit Sub

        bActivated = True
        Application.DoEvents()

        Call RefreshList()
    End Sub

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub

        ' Text that is not numeric leaves the dialog open with Result unchanged.
        If IsNumeric(lwList.FocusedItem.Text) Then
            cPROJELER.pro_RECno = lwList.FocusedItem.Text
        Else
            Exit Sub
        End If

        ' If the load fails, the dialog stays open and Result keeps its earlier value.
        If Not cPROJELER.Select_Local Then Exit Sub

        Me.Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub lwList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lwList.SelectedIndexChanged

    End Sub

End Class
