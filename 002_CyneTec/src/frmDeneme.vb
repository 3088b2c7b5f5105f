' Test form whose buttons try out small control tricks. Button3 and Button4 put controls into an
' ArrayList and cast one back by index, to set its text or flip its check state. Button1 opens a
' stock picker and, on Ok, shows the chosen record's code and name.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports CommDev
Imports solviza


Public Class frmDeneme

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim arrFields As New ArrayList
        arrFields.Add(txtDepoNo)
        arrFields.Add(txtDepoAdi)

        ' Index 1 is txtDepoAdi, the second control added; the ArrayList holds Object, so a cast
        ' is needed to reach Text.
        DirectCast(arrFields(1), TextBox).Text = "Merhaba"

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As New frmStokSelect2
        Dim cs As New clsSTOKLAR(True, False)

        With frm
            .FormSelect("", "", "")
            If .Result = MsgBoxResult.Ok Then
                ' The picked record is read only when the dialog returns Ok; on any other result
                ' TextBox1 keeps its previous text.
                cs = .cSTOKLAR
                Me.TextBox1.Text = cs.sto_kod + "-" + cs.sto_isim
            End If
            ' Disposed only after Result and cSTOKLAR have been read from the form instance.
            .Dispose()
        End With
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim arrFields As New ArrayList
        arrFields.Add(CheckBox1)
        arrFields.Add(CheckBox2)

        ' Index 1 is CheckBox2, so each click inverts that box and leaves CheckBox1 untouched.
        With DirectCast(arrFields(1), CheckBox)
            If .Checked Then
                .Checked = False
            Else
                .Checked = True
            End If
        End With


    End Sub
End Class
