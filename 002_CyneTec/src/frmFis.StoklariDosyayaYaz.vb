Partial Public Class frmFis

    ''' <summary>
    ''' Writes the document's lines (stock code;name;quantity;line note, one line each) to
    ''' \My Documents\&lt;series&gt;-&lt;number&gt;.txt, replacing the file. RefreshDetay calls it after each
    ''' change when glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet is 1, so the file follows the scans.
    ''' </summary>
    Private Sub FistekiStoklariDosyayaYaz()
        On Error GoTo HataVar
        Dim sw As System.IO.StreamWriter, i As Integer
        If Not System.IO.Directory.Exists("\My Documents") Then System.IO.Directory.CreateDirectory("\My Documents")
        sw = System.IO.File.CreateText("\My Documents\" & txtEvrakSeri.Text & "-" & txtEvrakSira.Text & ".txt")
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                sw.WriteLine(.sth_stok_kod & ";" & CType(clSTOKLAR(i), clsSTOKLAR).sto_isim & ";" & .sth_miktar & ";" & .sth_aciklama)
            End With
        Next
        sw.Close()
        Exit Sub
HataVar:
        If Not sw Is Nothing Then sw.Close()
        MsgBox("(FistekiStoklariDosyayaYaz) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

End Class
