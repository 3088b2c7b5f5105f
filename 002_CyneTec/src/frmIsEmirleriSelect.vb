''' <summary>
''' A full-screen dialog that searches the ISEMIRLERI table and lets the user pick one row. The
''' search reads either a local SQL Server CE database or a remote SQL Server, chosen by
''' glb_OnlineIsEmri. It lists each match in lwList as record number, code and name. Picking a row
''' loads that record into cISEMIRLERI through Select_Local or Select_Online and sets Result to Ok.
''' Callers open the dialog with FormSelect, then read Result and cISEMIRLERI; closing any other way
''' leaves Result as Cancel.
''' </summary>
Public Class frmIsEmirleriSelect

    Public cISEMIRLERI As New clsISEMIRLERI(True)

    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Sizes the form to the primary screen's working area, which excludes the taskbar.
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height

    End Sub

    Public Sub FormSelect()
        ' Modal call: it returns only after the form closes, so Result and cISEMIRLERI are ready
        ' when it returns.
        ShowDialog()

    End Sub

    Private Sub cmdBul_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        On Error GoTo hata
        Dim conn_Changed As Boolean = False
        Dim dbComm As New SqlServerCe.SqlCeCommand '//sqlce
        Dim dbCommPs As New SqlClient.SqlCommand '//sqlserver
        Dim dbRead As SqlServerCe.SqlCeDataReader '//sqlce
        Dim dbReadPs As SqlClient.SqlDataReader '//sqlserver

        'Çerçeve zaten boş yapıyor
        lwList.Items.Clear()

        Dim c_lvItem As ListViewItem
        Dim c_SQLTxt As String


        Dim c_SQLTxtAdd As String = ""
        Dim c_Filtre As String = ""
        ' Rows with is_EmriDurumu 2 are always excluded. The "WHERE 1=1" in the query lets every
        ' added fragment begin with AND.
        c_SQLTxtAdd += " AND (is_EmriDurumu<>2) "
        If Trim(txtIsEmri.Text) <> "" Then
            c_SQLTxtAdd += " AND (is_Kod + ' ' + is_Ismi) Like @filtre "
            ' The search text goes in as the @filtre parameter, wrapped in % wildcards, so it
            ' matches anywhere in code plus space plus name. For example, "12" matches code "A123"
            ' with any name.
            c_Filtre = "%" & Trim(txtIsEmri.Text) & "%"
        End If



        If glb_OnlineIsEmri = 0 Then '//Local

            c_SQLTxt = "SELECT is_RECno,is_Kod,is_Ismi FROM ISEMIRLERI WHERE 1=1 " & c_SQLTxtAdd & "  ORDER BY is_Kod"

            dbComm.Connection = dbConnCE
            dbComm.CommandText = c_SQLTxt
            If c_Filtre <> "" Then
                dbComm.Parameters.Add(New SqlServerCe.SqlCeParameter("@filtre", c_Filtre))
            End If
            dbRead = dbComm.ExecuteReader()
            While dbRead.Read()
                c_lvItem = New ListViewItem
                ' The first column holds the record number, which Sec later parses back with CLng.
                ' A null number is shown as 0.
                c_lvItem.Text = IfDBNull(dbRead("is_RECno"), 0)
                c_lvItem.SubItems.Add(IfDBNull(dbRead("is_Kod"), ""))
                c_lvItem.SubItems.Add(IfDBNull(dbRead("is_Ismi"), ""))
                lwList.Items.Add(c_lvItem)
            End While
            dbRead.Close()
            dbRead.Dispose()
            dbComm.Dispose()

        Else '//Online

            ' Opens the remote connection only if it is closed. conn_Changed records that, so only
            ' a connection opened here is stopped afterwards; an already open one stays open.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Sub
                End If
                conn_Changed = True
            End If

            c_SQLTxt = "SELECT is_RECno,is_Kod,is_Ismi FROM ISEMIRLERI WHERE 1=1 " & c_SQLTxtAdd & "  ORDER BY is_Kod"


            dbCommPs.Connection = dbConn
            dbCommPs.CommandText = c_SQLTxt
            If c_Filtre <> "" Then
                dbCommPs.Parameters.Add(New SqlClient.SqlParameter("@filtre", c_Filtre))
            End If
            dbReadPs = dbCommPs.ExecuteReader()
            While dbReadPs.Read()
                c_lvItem = New ListViewItem
                c_lvItem.Text = IfDBNull(dbReadPs("is_RECno"), 0)
                c_lvItem.SubItems.Add(IfDBNull(dbReadPs("is_Kod"), ""))
                c_lvItem.SubItems.Add(IfDBNull(dbReadPs("is_Ismi"), ""))
                lwList.Items.Add(c_lvItem)
            End While
            dbReadPs.Close()
            If conn_Changed = True Then
                StopDBConn()
            End If

        End If

        Exit Sub
' On any error, readers that were opened are closed and a connection opened by this call is
' stopped before the message is shown.
hata:
        If IsNothing(dbRead) = False Then dbRead.Close()
        dbComm.Dispose()
        If Not dbReadPs Is Nothing Then
            If dbReadPs.IsClosed = False Then dbReadPs.Close()
        End If
        If conn_Changed = True Then
            StopDBConn()
        End If
        MsgBox("(cmdBul) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub cmdSec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        Sec()
    End Sub

    Private Sub Sec()
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If

        ' A selection whose first column is not numeric is ignored and the form stays open.
        If IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If

        With cISEMIRLERI
            .is_RECno = CLng(lwList.FocusedItem.Text)
            If glb_OnlineIsEmri = 0 Then
                ' If the record cannot be loaded, the dialog stays open and Result remains Cancel.
                If .Select_Local() = False Then
                    Exit Sub
                End If
            Else
                If .Select_Online() = False Then
                    Exit Sub
                End If
            End If
        End With
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub frmIsEmirleriSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmIsEmirleriSelect_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint fires on every repaint, so focus returns to the search box each time the form
        ' redraws.
        txtIsEmri.Focus()

    End Sub

    Private Sub txtIsEmri_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIsEmri.TextChanged

    End Sub

    Private Sub txtIsEmri_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIsEmri.LostFocus
        txtIsEmri.BackColor = Color.Gray
    End Sub
    Private Sub txtIsEmri_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIsEmri.GotFocus
        txtIsEmri.BackColor = Color.White
    End Sub


    Private Sub txtIsEmri_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIsEmri.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter in the search box runs the same search as the Bul button.
            cmdBul_Click(New Object, New System.EventArgs)
        End If
    End Sub


End Class
