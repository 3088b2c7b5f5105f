' Recalculates the discount and expense amounts stored on each stock movement line in
' clSTOK_HAREKETLERI, and lists open order lines in the grSiparis grid. Discounts 1 to 6 cascade:
' each one is taken from what is left of a line's sth_tutar after the lower-numbered discounts,
' and expense 1 is taken from what is left after all six. A value can be entered as a percentage,
' which is applied directly. It can also be entered as a total amount, which is turned into one
' percentage of the summed remaining base and then spread over the lines. ApplyIskonto and
' ApplyMasraf share the bNoAction flag to block re-entry while lines are rewritten, record the
' mode and editability for each index, then call IskontoMasrafHesapla. RefreshList queries either
' the server connection or the local SQL Server CE database, depending on glb_SipSevkOnlineSec.
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets discount nIskontoNo (1 to 6) on every line. When nIskontoTipiX is 1, txtIskontoN is
    ''' read as a percentage; any other value reads txtIskontoTutarN as a total amount for the whole
    ''' document. Level n is computed on sth_tutar minus discounts 1 to n-1 already stored on the
    ''' line, so levels are meant to be applied in ascending order, and changing a lower level
    ''' leaves higher levels unchanged until they are reapplied. bIskontoMasrafHesapla False skips
    ''' the follow-up recalculation, and bGeriyeDegerAtama is only passed on to it.
    ''' </summary>
    Private Sub ApplyIskonto(ByVal nIskontoNo As Long, Optional ByVal bIskontoMasrafHesapla As Boolean = True, Optional ByVal bGeriyeDegerAtama As Boolean = False, Optional ByVal nIskontoTipiX As Integer = 1)
        On Error GoTo Hata
        ' bNoAction is the form-wide re-entry guard; while it is True, a nested call returns at
        ' once without touching any line.
        If bNoAction Then Exit Sub

        ' The new instance is only a placeholder, because each loop iteration replaces it with the
        ' line taken from clSTOK_HAREKETLERI.
        Dim objSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim i As Long
        Dim fIskontoTutarFarki As Double
        Dim fIskontoTutar As Double
        Dim fIskontoYuzdesi As Double
        Dim fStokIskontoTutar As Double

        ' Returns before the guard is raised, so a refused index changes nothing, not even the
        ' mode or editability flags.
        If Not bEditIndirimSatir(nIskontoNo) Then Exit Sub

        bNoAction = True
        If nIskontoTipiX = 1 Then
            Select Case nIskontoNo
                Case 1
                    ' A non-numeric or empty box leaves the percentage at 0, which writes 0 into
                    ' sth_iskonto1 on every line and so clears the discount. Example: 10 on a line
                    ' with sth_tutar 200 gives 20.
                    If IsNumeric(txtIskonto1.Text) Then fIskontoYuzdesi = CDbl(txtIskonto1.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar
                        objSTOK_HAREKETLERI.sth_iskonto1 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                        ' Writes the modified object back into the same slot of the collection.
                        clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                    Next i
                Case 2
                    If IsNumeric(txtIskonto2.Text) Then fIskontoYuzdesi = CDbl(txtIskonto2.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        ' The base is the line net of discount 1. Example: sth_tutar 200 with
                        ' sth_iskonto1 20 and 5 percent gives 0.05 * 180 = 9.
                        fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1
                        objSTOK_HAREKETLERI.sth_iskonto2 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                        clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                    Next i
                ' Cases 3 to 6 repeat this pattern, and each subtracts one more earlier discount
                ' from the base; adding a level means extending this chain and the base used in
                ' ApplyMasraf.
                Case 3
                    If IsNumeric(txtIskonto3.Text) Then fIskontoYuzdesi = CDbl(txtIskonto3.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2
                        objSTOK_HAREKETLERI.sth_iskonto3 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                        clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                    Next i
                Case 4
                    If IsNumeric(txtIskonto4.Text) Then fIskontoYuzdesi = CDbl(txtIskonto4.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3
                        objSTOK_HAREKETLERI.sth_iskonto4 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                        clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                    Next i
                Case 5
                    If IsNumeric(txtIskonto5.Text) Then fIskontoYuzdesi = CDbl(txtIskonto5.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3 - objSTOK_HAREKETLERI.sth_iskonto4
                        objSTOK_HAREKETLERI.sth_iskonto5 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                        clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                    Next i
                Case 6
                    If IsNumeric(txtIskonto6.Text) Then fIskontoYuzdesi = CDbl(txtIskonto6.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3 - objSTOK_HAREKETLERI.sth_iskonto4 - objSTOK_HAREKETLERI.sth_iskonto5
                        objSTOK_HAREKETLERI.sth_iskonto6 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                        clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                    Next i
            End Select
        Else
            Select Case nIskontoNo
                Case 1
                    ' In amount mode, the entered total becomes one percentage, spread over the
                    ' lines in proportion to each line's base. Example: lines of 100 and 300 with
                    ' an amount of 40 give 100*40/400 = 10 percent, so sth_iskonto1 becomes 10 and
                    ' 30.
                    If IsNumeric(txtIskontoTutar1.Text) Then fIskontoTutar = CDbl(txtIskontoTutar1.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        ' fIskontoTutarFarki first accumulates the gross sum of sth_tutar over all
                        ' lines.
                        fIskontoTutarFarki += objSTOK_HAREKETLERI.sth_tutar
                    Next i
                    ' With no lines, or with a gross total of zero or below, no line is changed
                    ' and the percentage stays 0.
                    If fIskontoTutarFarki > 0 Then
                        fIskontoYuzdesi = (100 * fIskontoTutar) / fIskontoTutarFarki
                        For i = 0 To clSTOK_HAREKETLERI.Count - 1
                            objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                            fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar
                            objSTOK_HAREKETLERI.sth_iskonto1 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                            clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                        Next i
                    End If
                Case 2
                    If IsNumeric(txtIskontoTutar2.Text) Then fIskontoTutar = CDbl(txtIskontoTutar2.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fIskontoTutarFarki += objSTOK_HAREKETLERI.sth_tutar
                    Next i
                    If fIskontoTutarFarki > 0 Then
                        ' The remaining base is taken from the earlier amount text boxes, not from
                        ' the line fields, so the split matches the entered amount only when
                        ' txtIskontoTutar1 holds the discount 1 actually on the lines. Continuing
                        ' the example, an amount of 36 gives 36*100/(400-40) = 10 percent, so
                        ' lines with bases of 90 and 270 get 9 and 27.
                        fIskontoTutarFarki = fIskontoTutarFarki - TutarDegeri(txtIskontoTutar1.Text)
                        ' When the earlier amounts use up the whole gross total, the percentage
                        ' stays 0, and the loop below still runs, setting this discount to 0 on
                        ' every line.
                        If fIskontoTutarFarki <> 0 Then fIskontoYuzdesi = (100 * fIskontoTutar) / fIskontoTutarFarki
                        For i = 0 To clSTOK_HAREKETLERI.Count - 1
                            objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                            fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1
                            objSTOK_HAREKETLERI.sth_iskonto2 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                            clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                        Next i
                    End If
                ' Cases 3 to 6 differ only in which boxes and fields they subtract: each also
                ' deducts every lower-numbered amount box from the gross total.
                Case 3
                    If IsNumeric(txtIskontoTutar3.Text) Then fIskontoTutar = CDbl(txtIskontoTutar3.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fIskontoTutarFarki += objSTOK_HAREKETLERI.sth_tutar
                    Next i
                    If fIskontoTutarFarki > 0 Then
                        fIskontoTutarFarki = fIskontoTutarFarki - TutarDegeri(txtIskontoTutar1.Text) - TutarDegeri(txtIskontoTutar2.Text)
                        If fIskontoTutarFarki <> 0 Then fIskontoYuzdesi = (100 * fIskontoTutar) / fIskontoTutarFarki
                        For i = 0 To clSTOK_HAREKETLERI.Count - 1
                            objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                            fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2
                            objSTOK_HAREKETLERI.sth_iskonto3 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                            clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                        Next i
                    End If
                Case 4
                    If IsNumeric(txtIskontoTutar4.Text) Then fIskontoTutar = CDbl(txtIskontoTutar4.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fIskontoTutarFarki += objSTOK_HAREKETLERI.sth_tutar
                    Next i
                    If fIskontoTutarFarki > 0 Then
                        fIskontoTutarFarki = fIskontoTutarFarki - TutarDegeri(txtIskontoTutar1.Text) - TutarDegeri(txtIskontoTutar2.Text) - TutarDegeri(txtIskontoTutar3.Text)
                        If fIskontoTutarFarki <> 0 Then fIskontoYuzdesi = (100 * fIskontoTutar) / fIskontoTutarFarki
                        For i = 0 To clSTOK_HAREKETLERI.Count - 1
                            objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                            fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3
                            objSTOK_HAREKETLERI.sth_iskonto4 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                            clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                        Next i
                    End If
                Case 5
                    If IsNumeric(txtIskontoTutar5.Text) Then fIskontoTutar = CDbl(txtIskontoTutar5.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fIskontoTutarFarki += objSTOK_HAREKETLERI.sth_tutar
                    Next i
                    If fIskontoTutarFarki > 0 Then
                        fIskontoTutarFarki = fIskontoTutarFarki - TutarDegeri(txtIskontoTutar1.Text) - TutarDegeri(txtIskontoTutar2.Text) - TutarDegeri(txtIskontoTutar3.Text) - TutarDegeri(txtIskontoTutar4.Text)
                        If fIskontoTutarFarki <> 0 Then fIskontoYuzdesi = (100 * fIskontoTutar) / fIskontoTutarFarki
                        For i = 0 To clSTOK_HAREKETLERI.Count - 1
                            objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                            fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3 - objSTOK_HAREKETLERI.sth_iskonto4
                            objSTOK_HAREKETLERI.sth_iskonto5 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                            clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                        Next i
                    End If
                Case 6
                    If IsNumeric(txtIskontoTutar6.Text) Then fIskontoTutar = CDbl(txtIskontoTutar6.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fIskontoTutarFarki += objSTOK_HAREKETLERI.sth_tutar
                    Next i
                    If fIskontoTutarFarki > 0 Then
                        fIskontoTutarFarki = fIskontoTutarFarki - TutarDegeri(txtIskontoTutar1.Text) - TutarDegeri(txtIskontoTutar2.Text) - TutarDegeri(txtIskontoTutar3.Text) - TutarDegeri(txtIskontoTutar4.Text) - TutarDegeri(txtIskontoTutar5.Text)
                        If fIskontoTutarFarki <> 0 Then fIskontoYuzdesi = (100 * fIskontoTutar) / fIskontoTutarFarki
                        For i = 0 To clSTOK_HAREKETLERI.Count - 1
                            objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                            fStokIskontoTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3 - objSTOK_HAREKETLERI.sth_iskonto4 - objSTOK_HAREKETLERI.sth_iskonto5
                            objSTOK_HAREKETLERI.sth_iskonto6 = (fIskontoYuzdesi / 100) * fStokIskontoTutar
                            clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                        Next i
                    End If
            End Select
        End If

        ' A positive percentage marks this discount as not editable in the general flags. Zero or
        ' below marks it editable, which includes a non-numeric entry or an index no case matched.
        If fIskontoYuzdesi > 0 Then
            bEditIndirimGenel(nIskontoNo) = False
        Else
            bEditIndirimGenel(nIskontoNo) = True
        End If
        ' Records, for each discount index, which entry mode produced the current line values.
        nIskontoTipi(nIskontoNo) = nIskontoTipiX

        ' The guard is lowered before the follow-up recalculation, so it covers only the line
        ' rewrite above.
        bNoAction = False

        If bIskontoMasrafHesapla Then
            Call IskontoMasrafHesapla(bGeriyeDegerAtama)
        End If
        Exit Sub
' Any runtime error lands here. Lowering bNoAction keeps later calls from being blocked, but lines
' rewritten before the error keep their new values.
Hata:
        bNoAction = False
        MsgBox("(ApplyIskonto) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Converts box text to a number, giving 0 for empty or non-numeric text, so blank earlier
    ''' amounts subtract nothing.
    ''' </summary>
    Private Function TutarDegeri(ByVal sMetin As String) As Double
        If IsNumeric(sMetin) Then Return CDbl(sMetin)
        Return 0
    End Function
    ''' <summary>
    ''' Sets expense nMasrafNo on every line. Only index 1 is handled; any other index matches no
    ''' case, leaves the percentage at 0 and only updates the flags. The base is each line's amount
    ''' net of all six discounts, so those should be current first. Entry is gated by
    ''' bEditIndirimSatir at the same index and by the shared bNoAction guard.
    ''' </summary>
    Private Sub ApplyMasraf(ByVal nMasrafNo As Long, Optional ByVal bIskontoMasrafHesapla As Boolean = True, Optional ByVal bGeriyeDegerAtama As Boolean = False, Optional ByVal nMasrafTipiX As Integer = 1)
        On Error GoTo Hata

        If bNoAction Then Exit Sub

        Dim objSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim i As Long
        Dim fMasrafTutar As Double
        Dim fMasrafYuzdesi As Double
        Dim fStokMasrafTutar As Double
        Dim fMasrafTutarFarki As Double

        If Not bEditIndirimSatir(nMasrafNo) Then Exit Sub

        bNoAction = True
        If nMasrafTipiX = 1 Then
            Select Case nMasrafNo
                Case 1
                    ' Example: 5 percent on a line with sth_tutar 200 and discounts totalling 20
                    ' gives 0.05 * 180 = 9.
                    If IsNumeric(txtMasraf1.Text) Then fMasrafYuzdesi = CDbl(txtMasraf1.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fStokMasrafTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3 - objSTOK_HAREKETLERI.sth_iskonto4 - objSTOK_HAREKETLERI.sth_iskonto5 - objSTOK_HAREKETLERI.sth_iskonto6
                        objSTOK_HAREKETLERI.sth_masraf1 = (fMasrafYuzdesi / 100) * fStokMasrafTutar
                        clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                    Next i
            End Select
        Else
            Select Case nMasrafNo
                Case 1
                    If IsNumeric(txtMasrafTutar1.Text) Then fMasrafTutar = CDbl(txtMasrafTutar1.Text)
                    For i = 0 To clSTOK_HAREKETLERI.Count - 1
                        objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                        fMasrafTutarFarki += objSTOK_HAREKETLERI.sth_tutar
                    Next i
                    If fMasrafTutarFarki > 0 Then
                        ' In amount mode, the base is the gross total less all six discount amount
                        ' boxes. Example: a gross of 400 with discount amounts 40 and 36 leaves
                        ' 324, so an expense of 32.4 becomes 10 percent.
                        fMasrafTutarFarki = fMasrafTutarFarki - TutarDegeri(txtIskontoTutar1.Text) - TutarDegeri(txtIskontoTutar2.Text) _
                        - TutarDegeri(txtIskontoTutar3.Text) - TutarDegeri(txtIskontoTutar4.Text) - TutarDegeri(txtIskontoTutar5.Text) - TutarDegeri(txtIskontoTutar6.Text)
                        If fMasrafTutarFarki <> 0 Then fMasrafYuzdesi = (100 * fMasrafTutar) / fMasrafTutarFarki
                        For i = 0 To clSTOK_HAREKETLERI.Count - 1
                            objSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                            fStokMasrafTutar = objSTOK_HAREKETLERI.sth_tutar - objSTOK_HAREKETLERI.sth_iskonto1 - objSTOK_HAREKETLERI.sth_iskonto2 - objSTOK_HAREKETLERI.sth_iskonto3 - objSTOK_HAREKETLERI.sth_iskonto4 - objSTOK_HAREKETLERI.sth_iskonto5 - objSTOK_HAREKETLERI.sth_iskonto6
                            objSTOK_HAREKETLERI.sth_masraf1 = (fMasrafYuzdesi / 100) * fStokMasrafTutar
                            clSTOK_HAREKETLERI(i) = objSTOK_HAREKETLERI
                        Next i
                    End If
            End Select
        End If
        ' Follows the same editability rule as the discounts, kept in bEditMasrafGenel.
        If fMasrafYuzdesi > 0 Then
            bEditMasrafGenel(nMasrafNo) = False
        Else
            bEditMasrafGenel(nMasrafNo) = True
        End If

        nMasrafTipi(nMasrafNo) = nMasrafTipiX
        bNoAction = False

        If bIskontoMasrafHesapla Then
            Call IskontoMasrafHesapla(bGeriyeDegerAtama)
        End If
        Exit Sub
' Recovers as ApplyIskonto does: the guard is lowered and the error number and text are shown.
Hata:
        bNoAction = False
        MsgBox("(ApplyMasraf) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Leaving the percentage box reapplies expense 1 with the defaults, that is percentage mode
    ''' followed by the full recalculation.
    ''' </summary>
    Private Sub txtMasraf1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMasraf1.LostFocus
        Call ApplyMasraf(1)
    End Sub

    ''' <summary>
    ''' Each discount amount button checks the line flag first so the user gets a message, whereas
    ''' ApplyIskonto would return silently. InputData's result replaces the text box field, and the
    ''' amount is then applied in mode 2.
    ''' </summary>
    Private Sub btnIskontoTutar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskontoTutar1.Click
        If bEditIndirimSatir(1) = False Then
            MsgBox("Genel indirim 1 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        txtIskontoTutar1 = InputData(txtIskontoTutar1)
        ApplyIskonto(1, , , 2)
    End Sub
    Private Sub btnIskontoTutar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskontoTutar2.Click
        If bEditIndirimSatir(2) = False Then
            MsgBox("Genel indirim 2 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        txtIskontoTutar2 = InputData(txtIskontoTutar2)
        ApplyIskonto(2, , , 2)
    End Sub
    Private Sub btnIskontoTutar3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskontoTutar3.Click
        If bEditIndirimSatir(3) = False Then
            MsgBox("Genel indirim 3 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        txtIskontoTutar3 = InputData(txtIskontoTutar3)
        ApplyIskonto(3, , , 2)
    End Sub
    Private Sub btnIskontoTutar4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskontoTutar4.Click
        If bEditIndirimSatir(4) = False Then
            MsgBox("Genel indirim 4 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        txtIskontoTutar4 = InputData(txtIskontoTutar4)
        ApplyIskonto(4, , , 2)
    End Sub
    Private Sub btnIskontoTutar5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskontoTutar5.Click
        If bEditIndirimSatir(5) = False Then
            MsgBox("Genel indirim 5 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        txtIskontoTutar5 = InputData(txtIskontoTutar5)
        ApplyIskonto(5, , , 2)
    End Sub
    Private Sub btnIskontoTutar6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskontoTutar6.Click
        If bEditIndirimSatir(6) = False Then
            MsgBox("Genel indirim 6 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        txtIskontoTutar6 = InputData(txtIskontoTutar6)
        ApplyIskonto(6, , , 2)
    End Sub

    ''' <summary>
    ''' Unlike the discount buttons, this one has no up-front check; ApplyMasraf returns silently
    ''' when bEditIndirimSatir(1) is False.
    ''' </summary>
    Private Sub btnMasrafTutar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasrafTutar1.Click
        txtMasrafTutar1 = InputData(txtMasrafTutar1)
        ApplyMasraf(1, , , 2)
    End Sub

    Private Sub txtBarcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.TextChanged

    End Sub

    ''' <summary>
    ''' Passes the Irsaliye_ToptanSatis document type and the current customer's cari_RECno to
    ''' SiparisList.
    ''' </summary>
    Private Sub btnSipListele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSipListele.Click
        Call SiparisList(typEvrakTuru.Irsaliye_ToptanSatis, cCARI_HESAPLAR.cari_RECno)
    End Sub
    ''' <summary>
    ''' Fills grSiparis with order lines that still have an undelivered quantity, filtered by
    ''' customer code, order type and the form's EvrakTuru. When glb_SipSevkOnlineSec is 1 it reads
    ''' over dbConn; otherwise it reads the local SQL Server CE database over dbConnCE, keeping only
    ''' rows whose bTransfer is -1 or -2.
    ''' </summary>
    Private Sub RefreshList(ByVal sip_tip As Integer)
        On Error GoTo Hata

        Dim DaQuery As SqlClient.SqlDataAdapter
        Dim DaQueryCE As SqlServerCe.SqlCeDataAdapter

        Dim DtQuery As New DataTable
        Dim DrQuery As SqlClient.SqlDataReader
        Dim DrQueryCE As SqlServerCe.SqlCeDataReader

        Dim sSQL As String
        Dim sAddwhere As String
        Dim bConnControl As Boolean

        sAddwhere = ""
        ' The parameter is added later under the same condition, so the clause text and the
        ' parameter must stay in step or the query fails.
        If cCARI_HESAPLAR.cari_kod <> "" Then
            sAddwhere = sAddwhere & " AND SIPARISLER.sip_musteri_kod = @cari_kod"
        End If
        ' Document types that map to sip_tip 0 or 1 narrow the orders, and other types add no
        ' filter here. Because sip_tip is also ANDed from the argument, an argument that differs
        ' from the value chosen here returns no rows.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_ToptanSatis, typEvrakTuru.Irsaliye_PerakendeSatis, typEvrakTuru.Irsaliye_IhracKayitliMalSatis, _
                typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
                sAddwhere = sAddwhere & " AND SIPARISLER.sip_tip = 0 "
            Case typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, _
                typEvrakTuru.Irsaliye_ToptanAlis, typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_IhracKayitliMalAlis
                sAddwhere = sAddwhere & " AND SIPARISLER.sip_tip = 1 "
            Case Else
        End Select
        '-----------------------------------------------------------------
        If glb_SipSevkOnlineSec = 1 Then
            ' bConnControl records that this call opened the connection, so the connection is
            ' closed again only in that case, both on success and in the error handler.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bConnControl = True
                End If
            End If
            ' Rows are grouped by customer, date, stock code and name, so the same item ordered on
            ' two dates appears as two rows. Example: two same-day orders of 10 and 5 for one
            ' item, with 4 delivered on the first, give one row of 11.
            sSQL = "SELECT " & _
    " SIPARISLER.sip_stok_kod AS Stok_Kod," & _
            " STOKLAR.sto_isim as Stok_Isim," & _
            "SUM((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar)) as Miktar," & _
    "SIPARISLER.sip_tarih as Tarih" & _
    " FROM         SIPARISLER WITH (NOLOCK) INNER JOIN" & _
        "  STOKLAR WITH (NOLOCK) ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod" & _
    "  WHERE (1=1) " & sAddwhere & " AND (SIPARISLER.sip_tip=" & sip_tip & ")" & _
    "  AND (SIPARISLER.sip_kapat_fl = 0)" & _
    "  AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " & _
    " AND (SIPARISLER.sip_cins=0) " & _
    " GROUP BY " & _
        " SIPARISLER.sip_musteri_kod ,SIPARISLER.sip_tarih,SIPARISLER.sip_stok_kod, STOKLAR.sto_isim " & _
    " ORDER BY " & _
        " SIPARISLER.sip_tarih "
            ' sip_tip is concatenated into the text as a number, while the customer code goes in
            ' as a parameter.
            DaQuery = New SqlClient.SqlDataAdapter(sSQL, dbConn)
            If cCARI_HESAPLAR.cari_kod <> "" Then
                DaQuery.SelectCommand.Parameters.Add(New SqlClient.SqlParameter("@cari_kod", cCARI_HESAPLAR.cari_kod))
            End If
            DaQuery.Fill(DtQuery)
            With grSiparis
                .DataSource = DtQuery
                ' The current row is selected only when the query returned rows.
                If DtQuery.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With
            DaQuery.Dispose()

            If bConnControl Then
                Call StopDBConn()
            End If
        Else
            ' The local query has no NOLOCK hints and adds the bTransfer filter; its columns,
            ' grouping and order otherwise match the server query, so the grid gets the same
            ' shape.
            sSQL = "SELECT     " & _
    "  SIPARISLER.sip_stok_kod AS Stok_Kod," & _
            " STOKLAR.sto_isim as Stok_Isim," & _
            " SUM(sip_miktar - sip_teslim_miktar) AS Miktar," & _
    "SIPARISLER.sip_tarih AS Tarih " & _
    " FROM         SIPARISLER INNER JOIN" & _
        "  STOKLAR ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod" & _
    "  WHERE (1=1) " & sAddwhere & " AND (SIPARISLER.sip_tip=" & sip_tip & ")" & _
    "  AND (SIPARISLER.sip_kapat_fl = 0)" & _
    "  AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " & _
    " AND (SIPARISLER.sip_cins=0)" & _
    " AND (SIPARISLER.bTransfer=-1 OR SIPARISLER.bTransfer=-2) " & _
    " GROUP BY" & _
        " SIPARISLER.sip_musteri_kod, SIPARISLER.sip_tarih, SIPARISLER.sip_stok_kod, STOKLAR.sto_isim " & _
    " ORDER BY SIPARISLER.sip_tarih"
            DaQueryCE = New SqlServerCe.SqlCeDataAdapter(sSQL, dbConnCE)
            If cCARI_HESAPLAR.cari_kod <> "" Then
                DaQueryCE.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_kod", cCARI_HESAPLAR.cari_kod))
            End If
            DaQueryCE.Fill(DtQuery)
            With grSiparis
                .DataSource = DtQuery
                If DtQuery.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With
            DaQueryCE.Dispose()
        End If
        Exit Sub
' Closes any reader that is set, and closes the connection only if this call opened it, before
' reporting the error.
Hata:
        If Not IsNothing(DrQueryCE) Then
            DrQueryCE.Close()
        End If
        If Not IsNothing(DrQuery) Then
            DrQuery.Close()
        End If
        If bConnControl Then
            Call StopDBConn()
        End If
        MsgBox("(RefreshList) Hata :" & Err.Number & "-" & Err.Description)
    End Sub
End Class
