' Keeps the form's EvrakTuru in step with the chkKapaliFatura check box by swapping each of ten
' invoice types between its Acik and Kapali form, and leaves every other EvrakTuru value and the
' check box itself untouched.
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "PROSEDURLER"
#Region "EVRAK TÜRÜ İLE İLGİLİ İŞLEMLER"
    ''' <summary>
    ''' The result is idempotent: it changes EvrakTuru only when it disagrees with the check box, so
    ''' a second call does nothing. For example, Fatura_AcikToptanSatis with the box checked becomes
    ''' Fatura_KapaliToptanSatis, and calling again finds that value in the Kapali branch with the
    ''' box still checked, so it stays.
    ''' </summary>
    Private Sub KapaliAcikFaturadaEvrakTuruDegistir()

        ' The outer Select evaluates EvrakTuru once, so the new value assigned in one branch never
        ' falls into the other branch during the same call.
        Select Case EvrakTuru
            Case typEvrakTuru.Fatura_AcikToptanSatis, typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_AcikHizmetSatis, typEvrakTuru.Fatura_AcikIhracKayitliMalSatis, typEvrakTuru.Fatura_AcikToptanSatisIade, _
                typEvrakTuru.Fatura_AcikPerakendeSatisIade, typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade, typEvrakTuru.Fatura_AcikToptanIadeAlis, typEvrakTuru.Fatura_AcikPerakendeIadeAlis, typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis
                ' An Acik type with the box unchecked is already consistent and is kept as is.
                If chkKapaliFatura.Checked Then

                    ' Each of the ten Acik values in the outer Case has exactly one arm here, so
                    ' none of them is skipped once the box is checked.
                    Select Case EvrakTuru
                        Case typEvrakTuru.Fatura_AcikHizmetSatis : EvrakTuru = typEvrakTuru.Fatura_KapaliHizmetSatis
                        Case typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis : EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis
                        Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatis : EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis
                        Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade : EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade
                        Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis : EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeIadeAlis
                        Case typEvrakTuru.Fatura_AcikPerakendeSatis : EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis
                        Case typEvrakTuru.Fatura_AcikPerakendeSatisIade : EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatisIade
                        Case typEvrakTuru.Fatura_AcikToptanIadeAlis : EvrakTuru = typEvrakTuru.Fatura_KapaliToptanIadeAlis
                        Case typEvrakTuru.Fatura_AcikToptanSatis : EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis
                        Case typEvrakTuru.Fatura_AcikToptanSatisIade : EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatisIade
                    End Select

                End If

            ' This list and the table below mirror the Acik side pair for pair. Checking and then
            ' unchecking the box therefore restores the starting type. A new pair needs entries in
            ' both outer lists and both inner tables, or it is ignored in one direction.
            Case typEvrakTuru.Fatura_KapaliToptanSatis, typEvrakTuru.Fatura_KapaliPerakendeSatis, typEvrakTuru.Fatura_KapaliHizmetSatis, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis, typEvrakTuru.Fatura_KapaliToptanSatisIade, _
                typEvrakTuru.Fatura_KapaliPerakendeSatisIade, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade, typEvrakTuru.Fatura_KapaliToptanIadeAlis, typEvrakTuru.Fatura_KapaliPerakendeIadeAlis, typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis
                ' A Kapali type with the box checked is already consistent and is left alone.
                If chkKapaliFatura.Checked = False Then

                    Select Case EvrakTuru
                        Case typEvrakTuru.Fatura_KapaliHizmetSatis : EvrakTuru = typEvrakTuru.Fatura_AcikHizmetSatis
                        Case typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis : EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis
                        Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis : EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis
                        Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade : EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade
                        Case typEvrakTuru.Fatura_KapaliPerakendeIadeAlis : EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeIadeAlis
                        Case typEvrakTuru.Fatura_KapaliPerakendeSatis : EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis
                        Case typEvrakTuru.Fatura_KapaliPerakendeSatisIade : EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatisIade
                        Case typEvrakTuru.Fatura_KapaliToptanIadeAlis : EvrakTuru = typEvrakTuru.Fatura_AcikToptanIadeAlis
                        Case typEvrakTuru.Fatura_KapaliToptanSatis : EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis
                        Case typEvrakTuru.Fatura_KapaliToptanSatisIade : EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatisIade
                    End Select

                End If

        End Select

    End Sub
#End Region
#End Region

End Class
