' Marks today's route record for the current representative and selected customer as done, and
' validates the document form before it is saved. KaydetRoot sends one UPDATE to tbRoot over
' dbConnCE, while SyntaxCheck reads form controls and shared selections such as cCARI_HESAPLAR,
' the source and target depots, cISEMIRLERI and EvrakTuru. SyntaxCheck stops at the first failed
' rule, shows a message and returns False; it returns True only when every rule for the current
' document type passes.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    Private Sub KaydetRoot()
        On Error GoTo hata


        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Only rows that match the representative code, the selected customer's record number
            ' and today's date are stamped; if no row matches, nothing changes and no error is
            ' raised.
            .CommandText = "UPDATE tbRoot SET dtIslemZamani = Getdate(), bGorevTamam = 1" & _
                           " WHERE sPersonelKod = @sPersonelKod" & _
                           " AND nCariKartID = " & cCARI_HESAPLAR.cari_RECno & _
                           " AND dtTarih = " & SQLDateTime(Date.Today) & " "
            .Parameters.AddWithValue("@sPersonelKod", glb_CariTemsilciKodu)
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd.Dispose()

        Exit Sub
hata:
        ' Any runtime error in the update is shown in a message with its number and description
        ' and is not raised to the caller.
        MsgBox("(KaydetRoot) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Function SyntaxCheck() As Boolean
        On Error GoTo hata

        SyntaxCheck = False

        ' The sequence number is checked only while the user can edit it.
        If txtEvrakSira.ReadOnly = False Then
            If Not IsNumeric(txtEvrakSira.Text) Then
                MsgBox("Evrak sıra numarası sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
                GoTo cikis
            End If
        End If

        ' A document must hold at least one stock movement line.
        If clSTOK_HAREKETLERI.Count <= 0 Then
            MsgBox("Hiç kayıt girilmemiş!", MsgBoxStyle.Information)
            GoTo cikis
        End If

        'eçer depo varsa on cepte üretimden giriş olduğudan
        If Not (GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Sayim Or _
                GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Fatura Or _
                GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Irsaliye Or _
                EvrakTuru = typEvrakTuru.AmbarFisi_StokVirmanFisi) _
           Then

            ' A source depot is required for every type except counting, invoice and waybill types
            ' and stock transfer slips.
            If cDEPOLAR_Cikis.dep_RECno <= 0 Then
                MsgBox("Lütfen kaynak depo seçiniz!", MsgBoxStyle.Information)
                GoTo cikis
            End If
        End If


        Select Case EvrakTuru


            Case typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_AcikToptanSatis, typEvrakTuru.Fatura_AcikIhracKayitliMalSatis, typEvrakTuru.Fatura_AcikHizmetSatis, _
                typEvrakTuru.Fatura_KapaliPerakendeSatis, typEvrakTuru.Fatura_KapaliToptanSatis, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis, typEvrakTuru.Fatura_KapaliHizmetSatis, _
                typEvrakTuru.Fatura_AcikIhracat

                ' Every sales invoice type needs a selected customer, and an open export invoice
                ' also needs an export code.
                If cCARI_HESAPLAR.cari_kod = "" Then
                    MsgBox("Lütfen bir cari seçiniz!", MsgBoxStyle.Information)
                    GoTo cikis
                End If

                If EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then
                    If txtIhracatKodu.Text = "" Then
                        MsgBox("Lütfen ihracat kodu seçiniz!", MsgBoxStyle.Information)
                        GoTo cikis
                    End If
                End If


            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi

                ' An inter-depot transfer needs a source depot and a target depot with a different
                ' depot number.
                If cDEPOLAR_Cikis.dep_RECno <= 0 Then
                    MsgBox("Lütfen Kaynak depo seçiniz!", MsgBoxStyle.Information)
                    GoTo cikis
                End If

                If cDEPOLAR_Giris.dep_no = cDEPOLAR_Cikis.dep_no And Not EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then
                    MsgBox("Kaynak ve Hedef depo aynı olamaz!", MsgBoxStyle.Information)
                    GoTo cikis
                End If


            Case typEvrakTuru.IsEmirleri_UrunGirisFisi
                ' A product entry slip must be tied to a work order with a positive record number.
                If cISEMIRLERI.is_RECno <= 0 Then
                    MsgBox("Lütfen İŞ EMRİ seçiniz!", MsgBoxStyle.Information)
                    GoTo cikis
                End If
        End Select

        ''Ödeme kısmı kontrol
        If EvrakTuru = typEvrakTuru.Fatura_KapaliHizmetSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or _
            EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Then
            ' Closed invoice types need a cash register selected.
            If cboKasa.Text = "" Then
                MsgBox("Lütfen kasa seçiniz!", MsgBoxStyle.Information)
                GoTo cikis
            End If
        End If

        ' The day, month and year from the date picker are passed to Tarih_kontrol, and a False
        ' result fails the check.
        If Not Tarih_kontrol(dtTarih.Value.Day, dtTarih.Value.Month, dtTarih.Value.Year) Then GoTo cikis
        Return True

' After a runtime error the message is shown and control continues into cikis, so the function
' also returns False.
hata:
        MsgBox("(SyntaxCheck) Hata:" & Err.Number & "-" & Err.Description)

cikis:
        Return False

    End Function


End Class
