' Subtracts the quantities on an earlier document's stock lines from the delivered quantities of
' the order lines they are linked to, and then does the same for each size. The main document type
' picks one of three branches. AmbarFisi works on DEPOLAR_ARASI_SIPARISLER with size rows of type
' 'B'. Irsaliye and Fatura work on SIPARISLER with size rows of type 'P'. Each branch reads the
' stock lines joined to their order lines, updates the order line first and then its matching size
' rows, all on the shared connection dbConnCE. Any error closes the open readers, shows a message
' and is rethrown to the caller.
Partial Module modDatabase

    Public Sub SipSevkTesMiktarlariniEskiHalineGetir(ByVal AnaEvrakTuru As typAnaEvrakTuru, _
                                                     ByVal EvrakTuru As typEvrakTuru, _
                                                     ByVal oldEvrakSeri As String, _
                                                     ByVal oldEvrakSiraNo As Long)
        ' Any failure below jumps to Hata. The handler only closes readers and issues no rollback,
        ' so updates that have already run stay applied.
        On Error GoTo Hata

        Dim dbReader As SqlServerCe.SqlCeDataReader
        Dim oDr As SqlServerCe.SqlCeDataReader
        Dim oDrBedSip As SqlServerCe.SqlCeDataReader

        ' Only the Irsaliye and Fatura branches use this object, and only for the sth_evraktip
        ' value on the object that Sekille_STOK_HAREKETLERI returns for EvrakTuru.
        Dim STOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")

        ' The call does nothing only when the series is empty and the number is zero together. A
        ' series with number 0, or a number with an empty series, still runs the queries. In VB,
        ' comparing Nothing with "" gives True, so a Nothing series also counts as empty here.
        If oldEvrakSeri = "" And oldEvrakSiraNo = 0 Then
            Exit Sub
        End If

        ' Each branch tests AnaEvrakTuru on its own, so a value that matches none of the three
        ' changes nothing.
        If AnaEvrakTuru = typAnaEvrakTuru.AmbarFisi Then
            Dim cmdInsert As New SqlServerCe.SqlCeCommand
            Dim subeCommand As New SqlServerCe.SqlCeCommand
            cmdInsert.Connection = dbConnCE

            Dim oCmdBedSip As SqlServerCe.SqlCeCommand
            Dim oCmdBed As SqlServerCe.SqlCeCommand

            subeCommand.Connection = dbConnCE
            ' Stock lines of evraktip 2 with the old series and number are joined to their order
            ' lines through sth_subesip_recid_recno. Only order rows with bTransfer below zero are
            ' picked up. The number goes into the SQL text as a Long, and the series is passed as
            ' @seri.
            subeCommand.CommandText = "SELECT S.sth_RECno,S.sth_miktar,D.ssip_RECno,D.ssip_teslim_miktar " & _
                                      "FROM STOK_HAREKETLERI S INNER JOIN "
            subeCommand.CommandText += " DEPOLAR_ARASI_SIPARISLER D ON S.sth_subesip_recid_recno = D.ssip_RECno "
            subeCommand.CommandText += " WHERE D.bTransfer <0 AND S.sth_evraktip = 2 AND " & _
                                      "S.sth_evrakno_seri = @seri AND " & _
                                      "S.sth_evrakno_sira = " & oldEvrakSiraNo
            ' If(oldEvrakSeri, "") sends an empty string in place of Nothing, so the parameter
            ' always carries a value.
            subeCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", If(oldEvrakSeri, "")))

            ' There is one pass per joined stock line. Each pass builds a fresh update command,
            ' uses it for the order-line update and the size updates, and disposes it at the end
            ' of the pass.
            dbReader = subeCommand.ExecuteReader()
            While dbReader.Read
                cmdInsert = New SqlServerCe.SqlCeCommand
                cmdInsert.Connection = dbConnCE

                ' The delivered quantity is clamped at zero. With sth_miktar 7 and
                ' ssip_teslim_miktar 5 it is set to 0. With 3 and 5 it becomes 5 - 3 = 2. Equal
                ' values take the subtraction branch and also end at 0.
                If IfDBNull(dbReader("sth_miktar"), 0) > IfDBNull(dbReader("ssip_teslim_miktar"), 0) Then
                    cmdInsert.CommandText = "UPDATE DEPOLAR_ARASI_SIPARISLER " & _
                                        "SET ssip_teslim_miktar = 0 " & _
                                        "WHERE ssip_RECno = " & IfDBNull(dbReader("ssip_RECno"), 0)
                Else
                    ' The subtraction runs in SQL against the stored value. The quantity is passed
                    ' through CommaToPoint before it is written into the statement text.
                    cmdInsert.CommandText = "UPDATE DEPOLAR_ARASI_SIPARISLER " & _
                                             "SET ssip_teslim_miktar = ssip_teslim_miktar - " & CommaToPoint(IfDBNull(dbReader("sth_miktar"), 0)) & _
                                             " WHERE ssip_RECno = " & IfDBNull(dbReader("ssip_RECno"), 0)
                End If
                cmdInsert.ExecuteNonQuery()

                oCmdBedSip = New SqlServerCe.SqlCeCommand
                oCmdBedSip.Connection = dbConnCE
                ' Size rows of type 'S' hang off the stock line by its sth_RECno. BdnHar_HarGor is
                ' the per-size quantity that gets subtracted.
                oCmdBedSip.CommandText = "SELECT BdnHar_BedenNo,BdnHar_HarGor " & _
                                         "FROM BEDEN_HAREKETLERI " & _
                                         "WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & IfDBNull(dbReader("sth_RECno"), 0)
                oDrBedSip = oCmdBedSip.ExecuteReader()
                ' Every 'S' size row of the stock line is read in turn. If there is none, the
                ' size step is skipped and the order-line update above still stands.
                While oDrBedSip.Read = True
                    oCmdBed = New SqlServerCe.SqlCeCommand
                    oCmdBed.Connection = dbConnCE
                    ' The order's size row is the 'B' row that hangs off ssip_RECno and has the
                    ' same BdnHar_BedenNo.
                    oCmdBed.CommandText = "SELECT MID,BdnHar_RECno,BdnHar_TesMik " & _
                                          "FROM BEDEN_HAREKETLERI " & _
                                          "WHERE BdnHar_Tipi = 'B' AND BdnHar_DRECid_RECno = " & _
                                          IfDBNull(dbReader("ssip_RECno"), 0) & _
                                          " AND BdnHar_BedenNo = " & IfDBNull(oDrBedSip("BdnHar_BedenNo"), 0)
                    oDr = oCmdBed.ExecuteReader()
                    ' Only the first matching row is read, so if several 'B' rows share a size
                    ' number, only one of them is reduced. When there is no match, that size is
                    ' skipped.
                    If oDr.Read() = True Then
                        ' This is the same zero clamp, applied per size. HarGor 4 against TesMik 3
                        ' sets TesMik to 0, while HarGor 2 against TesMik 3 leaves 1. The row is
                        ' targeted by MID.
                        If IfDBNull(oDrBedSip("BdnHar_HarGor"), 0) > IfDBNull(oDr("BdnHar_TesMik"), 0) Then
                            cmdInsert.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                                    "SET BdnHar_TesMik = 0 " & _
                                                    "WHERE MID = " & IfDBNull(oDr("MID"), 0)
                        Else
                            cmdInsert.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                                     "SET BdnHar_TesMik = BdnHar_TesMik - " & CommaToPoint(IfDBNull(oDrBedSip("BdnHar_HarGor"), 0)) & _
                                                     " WHERE MID = " & IfDBNull(oDr("MID"), 0)
                        End If
                        ' cmdInsert is reused here with new text. Its order-line statement has
                        ' already run, so the order line is always updated before any of its
                        ' sizes.
                        cmdInsert.ExecuteNonQuery()
                    End If
                    ' Each inner reader and command is released per size row, while the stock-line
                    ' reader and the size reader stay open around it.
                    oDr.Close()
                    oDr.Dispose()
                    oCmdBed.Dispose()
                End While
                oDrBedSip.Close()
                oDrBedSip.Dispose()
                oCmdBedSip.Dispose()
                cmdInsert.Dispose()
            End While

            dbReader.Close()
            dbReader.Dispose()
            subeCommand.Dispose()
        End If

        ' Follows the same flow as the AmbarFisi branch, but against SIPARISLER, linked through
        ' sth_sip_recid_recno, with size rows of type 'P'.
        If AnaEvrakTuru = typAnaEvrakTuru.Irsaliye Then
            Dim cmdInsert As New SqlServerCe.SqlCeCommand
            Dim siparisCommand As New SqlServerCe.SqlCeCommand
            cmdInsert.Connection = dbConnCE

            ' The stock-line type used in the filter comes from the object returned here for
            ' EvrakTuru, not from the fixed 2 used for AmbarFisi.
            STOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, STOK_HAREKETLERI)

            Dim oCmdBedSip As SqlServerCe.SqlCeCommand
            Dim oCmdBed As SqlServerCe.SqlCeCommand

            siparisCommand.Connection = dbConnCE
            siparisCommand.CommandText = "SELECT S.sth_RECno,S.sth_miktar,D.sip_RECno,D.sip_teslim_miktar " & _
                                      "FROM STOK_HAREKETLERI S INNER JOIN "
            siparisCommand.CommandText += " SIPARISLER D ON S.sth_sip_recid_recno = D.sip_RECno "
            siparisCommand.CommandText += " WHERE D.bTransfer <0 AND S.sth_evraktip = " & STOK_HAREKETLERI.sth_evraktip & " AND " & _
                                      "S.sth_evrakno_seri = @seri AND " & _
                                      "S.sth_evrakno_sira = " & oldEvrakSiraNo
            siparisCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", If(oldEvrakSeri, "")))

            dbReader = siparisCommand.ExecuteReader()
            While dbReader.Read
                cmdInsert = New SqlServerCe.SqlCeCommand
                cmdInsert.Connection = dbConnCE

                ' The same zero clamp applies to sip_teslim_miktar. A stock quantity of 10 against
                ' 6 delivered sets it to 0, and 4 against 6 leaves 2.
                If IfDBNull(dbReader("sth_miktar"), 0) > IfDBNull(dbReader("sip_teslim_miktar"), 0) Then
                    cmdInsert.CommandText = "UPDATE SIPARISLER " & _
                                        "SET sip_teslim_miktar = 0 " & _
                                        "WHERE sip_RECno = " & IfDBNull(dbReader("sip_RECno"), 0)
                Else
                    cmdInsert.CommandText = "UPDATE SIPARISLER " & _
                                             "SET sip_teslim_miktar = sip_teslim_miktar - " & CommaToPoint(IfDBNull(dbReader("sth_miktar"), 0)) & _
                                             " WHERE sip_RECno = " & IfDBNull(dbReader("sip_RECno"), 0)
                End If
                cmdInsert.ExecuteNonQuery()

                oCmdBedSip = New SqlServerCe.SqlCeCommand
                oCmdBedSip.Connection = dbConnCE
                oCmdBedSip.CommandText = "SELECT BdnHar_BedenNo,BdnHar_HarGor " & _
                                         "FROM BEDEN_HAREKETLERI " & _
                                         "WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & IfDBNull(dbReader("sth_RECno"), 0)
                oDrBedSip = oCmdBedSip.ExecuteReader()
                While oDrBedSip.Read = True
                    oCmdBed = New SqlServerCe.SqlCeCommand
                    oCmdBed.Connection = dbConnCE
                    ' Size rows for SIPARISLER order lines are of type 'P' and hang off sip_RECno.
                    oCmdBed.CommandText = "SELECT MID,BdnHar_RECno,BdnHar_TesMik " & _
                                          "FROM BEDEN_HAREKETLERI " & _
                                          "WHERE BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = " & _
                                          IfDBNull(dbReader("sip_RECno"), 0) & _
                                          " AND BdnHar_BedenNo = " & IfDBNull(oDrBedSip("BdnHar_BedenNo"), 0)
                    oDr = oCmdBed.ExecuteReader()
                    If oDr.Read() = True Then
                        If IfDBNull(oDrBedSip("BdnHar_HarGor"), 0) > IfDBNull(oDr("BdnHar_TesMik"), 0) Then
                            cmdInsert.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                                    "SET BdnHar_TesMik = 0 " & _
                                                    "WHERE MID = " & IfDBNull(oDr("MID"), 0)
                        Else
                            cmdInsert.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                                     "SET BdnHar_TesMik = BdnHar_TesMik - " & CommaToPoint(IfDBNull(oDrBedSip("BdnHar_HarGor"), 0)) & _
                                                     " WHERE MID = " & IfDBNull(oDr("MID"), 0)
                        End If
                        cmdInsert.ExecuteNonQuery()
                    End If
                    oDr.Close()
                    oDr.Dispose()
                    oCmdBed.Dispose()
                End While
                oDrBedSip.Close()
                oDrBedSip.Dispose()
                oCmdBedSip.Dispose()
                cmdInsert.Dispose()
            End While

            dbReader.Close()
            dbReader.Dispose()
            siparisCommand.Dispose()
        End If

        ' Runs the same statements as the Irsaliye branch. The selected stock lines can differ
        ' only through the sth_evraktip that EvrakTuru yields.
        If AnaEvrakTuru = typAnaEvrakTuru.Fatura Then
            Dim cmdInsert As New SqlServerCe.SqlCeCommand
            Dim siparisCommand As New SqlServerCe.SqlCeCommand
            cmdInsert.Connection = dbConnCE

            STOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, STOK_HAREKETLERI)

            Dim oCmdBedSip As SqlServerCe.SqlCeCommand
            Dim oCmdBed As SqlServerCe.SqlCeCommand

            siparisCommand.Connection = dbConnCE
            siparisCommand.CommandText = "SELECT S.sth_RECno,S.sth_miktar,D.sip_RECno,D.sip_teslim_miktar " & _
                                      "FROM STOK_HAREKETLERI S INNER JOIN "
            siparisCommand.CommandText += " SIPARISLER D ON S.sth_sip_recid_recno = D.sip_RECno "
            siparisCommand.CommandText += " WHERE D.bTransfer <0 AND S.sth_evraktip = " & STOK_HAREKETLERI.sth_evraktip & " AND " & _
                                      "S.sth_evrakno_seri = @seri AND " & _
                                      "S.sth_evrakno_sira = " & oldEvrakSiraNo
            siparisCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", If(oldEvrakSeri, "")))

            dbReader = siparisCommand.ExecuteReader()
            While dbReader.Read
                cmdInsert = New SqlServerCe.SqlCeCommand
                cmdInsert.Connection = dbConnCE

                ' As in the Irsaliye branch, the delivered quantity drops by the stock quantity
                ' but never below zero.
                If IfDBNull(dbReader("sth_miktar"), 0) > IfDBNull(dbReader("sip_teslim_miktar"), 0) Then
                    cmdInsert.CommandText = "UPDATE SIPARISLER " & _
                                        "SET sip_teslim_miktar = 0 " & _
                                        "WHERE sip_RECno = " & IfDBNull(dbReader("sip_RECno"), 0)
                Else
                    cmdInsert.CommandText = "UPDATE SIPARISLER " & _
                                             "SET sip_teslim_miktar = sip_teslim_miktar - " & CommaToPoint(IfDBNull(dbReader("sth_miktar"), 0)) & _
                                             " WHERE sip_RECno = " & IfDBNull(dbReader("sip_RECno"), 0)
                End If
                cmdInsert.ExecuteNonQuery()

                oCmdBedSip = New SqlServerCe.SqlCeCommand
                oCmdBedSip.Connection = dbConnCE
                oCmdBedSip.CommandText = "SELECT BdnHar_BedenNo,BdnHar_HarGor " & _
                                         "FROM BEDEN_HAREKETLERI " & _
                                         "WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & IfDBNull(dbReader("sth_RECno"), 0)
                oDrBedSip = oCmdBedSip.ExecuteReader()
                While oDrBedSip.Read = True
                    oCmdBed = New SqlServerCe.SqlCeCommand
                    oCmdBed.Connection = dbConnCE
                    oCmdBed.CommandText = "SELECT MID,BdnHar_RECno,BdnHar_TesMik " & _
                                          "FROM BEDEN_HAREKETLERI " & _
                                          "WHERE BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = " & _
                                          IfDBNull(dbReader("sip_RECno"), 0) & _
                                          " AND BdnHar_BedenNo = " & IfDBNull(oDrBedSip("BdnHar_BedenNo"), 0)
                    oDr = oCmdBed.ExecuteReader()
                    If oDr.Read() = True Then
                        ' Size quantities are clamped per MID in the same way: any HarGor above
                        ' the stored TesMik sets it to 0.
                        If IfDBNull(oDrBedSip("BdnHar_HarGor"), 0) > IfDBNull(oDr("BdnHar_TesMik"), 0) Then
                            cmdInsert.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                                    "SET BdnHar_TesMik = 0 " & _
                                                    "WHERE MID = " & IfDBNull(oDr("MID"), 0)
                        Else
                            cmdInsert.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                                     "SET BdnHar_TesMik = BdnHar_TesMik - " & CommaToPoint(IfDBNull(oDrBedSip("BdnHar_HarGor"), 0)) & _
                                                     " WHERE MID = " & IfDBNull(oDr("MID"), 0)
                        End If
                        cmdInsert.ExecuteNonQuery()
                    End If
                    oDr.Close()
                    oDr.Dispose()
                    oCmdBed.Dispose()
                End While
                oDrBedSip.Close()
                oDrBedSip.Dispose()
                oCmdBedSip.Dispose()
                cmdInsert.Dispose()
            End While

            dbReader.Close()
            dbReader.Dispose()
            siparisCommand.Dispose()
        End If

        ' The normal path leaves here, so the handler below runs only after an error.
        Exit Sub
Hata:
        ' Only readers that were assigned at some point are closed. A reader that was never opened
        ' is still Nothing and is skipped.
        If Not dbReader Is Nothing Then
            dbReader.Close()
        End If

        If Not oDr Is Nothing Then
            oDr.Close()
        End If

        If Not oDrBedSip Is Nothing Then
            oDrBedSip.Close()
        End If

        ' The error is shown and then rethrown, so the caller does not carry on as though the
        ' reversal succeeded.
        MsgBox("(SipSevkTesMiktarlariniEskiHalineGetir) Hata:" & Err.Number & "-" & Err.Description)
        ' Err.GetException() returns the exception behind the current Err state, so the caller
        ' receives the original error.
        Throw Err.GetException()
    End Sub

End Module
