' Computes a barcode check digit, stress-tests building a large string and saving it to a
' timestamped file, and opens two other forms. Each button handler works alone; they share only
' the form's controls.
Imports CommDev.Utils
Imports System.IO
Imports System.Data.SqlServerCe
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdGetDeviceID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetDeviceID.Click


    End Sub



    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim xSum As Long
        Dim intDivisor As Long
        Dim txt As String
        Dim tot As Long
        Dim x As Long
        If IsNumeric(txtBarcode.Text) = False Then
            Exit Sub
        End If

        ' Only 12 or 7 digit inputs get a check digit, making 13 or 8 digits; other lengths leave
        ' the text unchanged.
        If Len(txtBarcode.Text) = 12 Or Len(txtBarcode.Text) = 7 Then

            intDivisor = 3
            tot = 0

            For x = Len(txtBarcode.Text) To 1 Step -1

                txt = Mid(txtBarcode.Text, CInt(x), 1)

                tot = tot + CDbl(txt) * intDivisor

                ' Swaps the weight between 3 and 1, so the rightmost digit is weighted 3. For
                ' 1234567 the sum is 21+6+15+4+9+2+3 = 60.
                intDivisor = 4 - intDivisor

            Next

            xSum = tot Mod 10

            ' The check digit lifts the total to a multiple of ten; 60 mod 10 is 0, so 1234567
            ' becomes 12345670.
            If xSum <> 0 Then
                xSum = 10 - xSum
            Else
                xSum = 0
            End If
            txtBarcode.Text = txtBarcode.Text & xSum


        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim strFile As String = "\My Documents\stringsize" & Format(Now, "yyyyMMdd_HHmmss") & ".txt"
        Dim strAdd As String = ""
        Dim demo As String = ""
        Dim numOfItem As Long = 1800
        If System.IO.File.Exists(strFile) = True Then
            System.IO.File.Delete(strFile)
        End If

        Dim i As Long
        ' Builds a 1000-character block, which the loop below appends 1800 times, about 1.8
        ' million characters.
        For i = 1 To 100 Step 1
            strAdd = strAdd & "0000000000"
        Next i

        ProgressBar1.Maximum = numOfItem
        Try
            For i = 1 To numOfItem Step 1

                demo = demo & strAdd
                ProgressBar1.Value = i
                Label1.Text = "%" & Format(((100 * ProgressBar1.Value) / ProgressBar1.Maximum), "#,##0.0")
                ' Yields to the message loop every tenth pass so the progress bar and label
                ' repaint.
                If i Mod 10 = 0 Then Application.DoEvents()
            Next
            Application.DoEvents()
            Using writer As New System.IO.StreamWriter(strFile)
            ' Write a line of text.
            writer.WriteLine(demo)
            ' Close the stream.
            writer.Close()
            End Using
            MsgBox("başarılı")
        Catch ex As Exception

            ' On failure the file records the loop counter's value when the exception was caught.
            Dim writer As New System.IO.StreamWriter(strFile)
            ' Write a line of text.
            writer.WriteLine("Hata verdi toplam byte: " & i)
            ' Close the stream.
            writer.Close()
            MsgBox("Başarısız.")

        End Try
        ProgressBar1.Value = 0
    End Sub

    Private Sub cmdEtiketPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEtiketPrint.Click
        Dim frmEP As New frmEtiketPrint
        frmEP.ShowDialog()
        ' ShowDialog does not dispose the form, so it is disposed here after closing.
        frmEP.Dispose()
        frmEP = Nothing
    End Sub

    Private Sub cmdNewForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewForm.Click
        Dim frmIade As New frmTopluIadeIrsaliyesi
        frmIade.FormNew()
        frmIade.Dispose()
        frmIade = Nothing
    End Sub
End Class
