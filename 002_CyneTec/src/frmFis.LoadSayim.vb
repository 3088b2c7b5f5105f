' Loads a saved stock count document from the local SQL CE database into this form's shared line
' collections, and opens the form in edit mode for several other slip types. Load_Sayim reads the
' count rows for one document number in row order and fills the header from the first row. For
' each row it finds the stock card either locally or on the remote server, as
' glb_OnlineStokKartlari selects, and appends one entry to each of six form-level collections, so
' the collections stay index-aligned. It then calls RefreshDetay once. FormatForm_Sayim hides the
' controls a count does not use. Each FormEdit_* method sets edit mode, calls its loader, adjusts
' the layout, locks saving if the first movement row is already transferred, and shows the form
' modally.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "VARIABLES / MODULE INCLUDES"

#End Region

#Region "DEVICE FROM SAYIM"

    ''' <summary>
    ''' Returns True only when every row has loaded and RefreshDetay has run. Failed record lookups
    ''' jump to LoadError, which returns False with no message. Runtime errors go to LoadErrorX
    ''' through the On Error below, which shows the error number and text.
    ''' </summary>
    Private Function Load_Sayim(ByVal sym_evrakno As Long) As Boolean

        On Error GoTo LoadErrorX

        Dim comm As SqlCeCommand
        Dim dr As SqlCeDataReader

        Dim drDepo As SqlCeDataReader
        Dim commDepo As SqlCeCommand

        Dim drStok As SqlDataReader
        Dim commStok As SqlCommand

        ' Replaced with a fresh instance for every row inside the loop.
        Dim clsSatir As New clsSAYIM_SONUCLARI(True)
        Dim clsCARI_HESAP_HAREKETLERI_SATIR As clsCARI_HESAP_HAREKETLERI
        Dim clsSTOK_HAREKETLERI_SATIR As clsSTOK_HAREKETLERI
        Dim clSTOKLAR_SATIR As clsSTOKLAR
        Dim clBEDEN_HAREKETLERI_SATIR As clsBEDEN_HAREKETLERI
        Dim clPROJELER_SATIR As clsPROJELER
        Dim clSORUMLULUK_MERKEZLERI_SATIR As clsSORUMLULUK_MERKEZLERI

        Dim CE_BUSY As Boolean

        Dim IsFirst As Boolean

        Dim TmpSatirNo As Long


        Load_Sayim = False

        CE_BUSY = False
        '----------------------------------------------------------------------------------------------------------------------
        clsCARI_HESAP_HAREKETLERI_SATIR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        clsSTOK_HAREKETLERI_SATIR = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        clBEDEN_HAREKETLERI_SATIR = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        clSTOKLAR_SATIR = New clsSTOKLAR(True, False)
        clPROJELER_SATIR = New clsPROJELER(True, False)
        clSORUMLULUK_MERKEZLERI_SATIR = New clsSORUMLULUK_MERKEZLERI(True, False)

        commStok = New SqlCommand


        ' In online stock-card mode the remote connection is opened here. CE_BUSY records this so
        ' it is stopped again however the load ends.
        If glb_OnlineStokKartlari = 1 Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                ' Leaves the result False before any form field or collection has been touched.
                Exit Function
            Else
                CE_BUSY = True
            End If
        End If

        ' Reset here so that, if no warehouse matches the document, txtCikisDepo shows the fields
        ' of this new, unfilled record.
        cDEPOLAR_Cikis = New clsDEPOLAR(True, False)

        EvrakTuru = typEvrakTuru.Sayim_Sayim

        '************************************************************************************************************
        comm = New SqlCeCommand()
        comm.Connection = dbConnCE
        ' The document number is a Long, so only digits reach the SQL text. Ordering by
        ' sym_satirno fixes the order in which movement rows are numbered below.
        comm.CommandText = "SELECT sym_RECno FROM SAYIM_SONUCLARI WHERE sym_evrakno = " & _
                            sym_evrakno & _
                            " ORDER BY sym_satirno"

        dr = comm.ExecuteReader()

        IsFirst = True
        TmpSatirNo = 0

        While dr.Read()
            ' The full row is fetched by its record number through Select_Local. A failed fetch
            ' ends the load silently through LoadError.
            clsSatir = New clsSAYIM_SONUCLARI(True)


            clsSatir.sym_RECno = dr("sym_RECno")

            If clsSatir.Select_Local() = False Then GoTo LoadError

            ' A stored unit pointer of 0 is loaded as the first unit, 1.
            If clsSatir.sym_birim_pntr = 0 Then clsSatir.sym_birim_pntr = 1

            ' The document number, rack code, warehouse and transfer flag are taken from the first
            ' row only. Later rows' values for these fields are not read into the header.
            If IsFirst Then
                txtEvrakSira.Text = clsSatir.sym_evrakno
                txtRafKodu.Text = clsSatir.sym_rafkodu
                IsFirst = False
                '----------------------------------------------------------------------------------------
                'Get Depo
                '----------------------------------------------------------------------------------------
                commDepo = New SqlCeCommand
                commDepo.Connection = dbConnCE
                commDepo.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no=" & _
                            clsSatir.sym_depono

                drDepo = commDepo.ExecuteReader
                ' When no warehouse has this number, nothing is selected and loading continues.
                If drDepo.Read() Then
                    cDEPOLAR_Cikis.dep_RECno = modUtility.IfDBNull(drDepo("dep_RECno"), 0)

                    If cDEPOLAR_Cikis.Select_Local = False Then
                        GoTo LoadError
                    End If

                End If

                drDepo.Close()
                drDepo.Dispose()
                commDepo.Dispose()
                '----------------------------------------------------------------------------------------
                If clsSatir.bTransfer = 1 Then
                    cmdKaydet.Enabled = False
                    MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
                End If
                '----------------------------------------------------------------------------------------
            End If


            '----------------------------------------------------------------------------------------
            clSTOKLAR_SATIR = New clsSTOKLAR(True, False)

            If glb_OnlineStokKartlari = 0 Then
                commDepo = New SqlCeCommand
                commDepo.Connection = dbConnCE
                commDepo.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @sto_kod"
                ' Concatenating with "" turns a Nothing stock code into an empty string before it
                ' is bound.
                commDepo.Parameters.AddWithValue("@sto_kod", clsSatir.sym_Stokkodu & "")

                drDepo = commDepo.ExecuteReader
                If drDepo.Read() Then
                    clSTOKLAR_SATIR.sto_RECno = drDepo("sto_RECno")
                    If clSTOKLAR_SATIR.Select_Local = False Then
                        GoTo LoadError
                    End If
                End If

                drDepo.Close()
                drDepo.Dispose()
                commDepo.Dispose()
            Else

                commStok = New SqlCommand
                commStok.Connection = dbConn
                commStok.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @sto_kod"
                commStok.Parameters.AddWithValue("@sto_kod", clsSatir.sym_Stokkodu & "")

                drStok = commStok.ExecuteReader
                If drStok.Read() Then
                    clSTOKLAR_SATIR.sto_RECno = drStok("sto_RECno")
                    ' The reader is closed on both branches. A SqlConnection allows only one open
                    ' reader, and the next row's command reuses dbConn.
                    drStok.Close()
                    If clSTOKLAR_SATIR.Select_Online = False Then
                        GoTo LoadError
                    End If
                Else
                    drStok.Close()
                End If
            End If
            '----------------------------------------------------------------------------------------------------------------------
            clsSTOK_HAREKETLERI_SATIR = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")

            ' Both quantity fields take the counted quantity sym_miktar1.
            clsSTOK_HAREKETLERI_SATIR.sth_miktar = clsSatir.sym_miktar1
            clsSTOK_HAREKETLERI_SATIR.sth_miktar2 = clsSatir.sym_miktar1
            clsSTOK_HAREKETLERI_SATIR.sth_birim_pntr = clsSatir.sym_birim_pntr
            clsSTOK_HAREKETLERI_SATIR.sth_parti_kodu = clsSatir.sym_parti_kodu
            clsSTOK_HAREKETLERI_SATIR.sth_lot_no = clsSatir.sym_lot_no
            ' Movement rows are renumbered from zero in read order, whatever the stored
            ' sym_satirno values are. For example, stored rows 5, 7 and 9 become 0, 1 and 2.
            clsSTOK_HAREKETLERI_SATIR.sth_satirno = TmpSatirNo
            TmpSatirNo = TmpSatirNo + 1
            '----------------------------------------------------------------------------------------------------------------------
            clBEDEN_HAREKETLERI_SATIR = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            ' When both size and colour are tracked, they are folded into one index with 40 sizes
            ' per colour. For example, size 3 in colour 2 gives 3 + (2 - 1) * 40 = 43, and colour
            ' 1 uses indexes 1 to 40.
            If (clSTOKLAR_SATIR.sto_bedenli_takip <> 0) And (clSTOKLAR_SATIR.sto_renkDetayli <> 0) Then
                clBEDEN_HAREKETLERI_SATIR.BdnHar_BedenNo = CInt(clsSatir.sym_bedenno + (clsSatir.sym_renkno - 1) * 40)
            ElseIf clSTOKLAR_SATIR.sto_bedenli_takip <> 0 Then
                clBEDEN_HAREKETLERI_SATIR.BdnHar_BedenNo = CInt(clsSatir.sym_bedenno)
            ElseIf clSTOKLAR_SATIR.sto_renkDetayli <> 0 Then
                clBEDEN_HAREKETLERI_SATIR.BdnHar_BedenNo = CInt(clsSatir.sym_renkno)
            End If

            ' The quantity is copied to the size/colour movement only for tracked items. For other
            ' items the entry is added with its initial values.
            If (clSTOKLAR_SATIR.sto_bedenli_takip <> 0) Or (clSTOKLAR_SATIR.sto_renkDetayli <> 0) Then
                clBEDEN_HAREKETLERI_SATIR.BdnHar_HarGor = clsSatir.sym_miktar1
            End If

            ' Empty account-movement, cost-centre and project records are created so that every
            ' collection gets exactly one entry per count row.
            clsCARI_HESAP_HAREKETLERI_SATIR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            clSORUMLULUK_MERKEZLERI_SATIR = New clsSORUMLULUK_MERKEZLERI(True, False)
            clPROJELER_SATIR = New clsPROJELER(True, False)

            ' Entry i of each of these six collections belongs to the i-th count row read.
            clCARI_HESAP_HAREKETLERI.Add(clsCARI_HESAP_HAREKETLERI_SATIR)
            clSTOK_HAREKETLERI.Add(clsSTOK_HAREKETLERI_SATIR)
            clBEDEN_HAREKETLERI.Add(clBEDEN_HAREKETLERI_SATIR)
            clSTOKLAR.Add(clSTOKLAR_SATIR)
            clPROJELER.Add(clPROJELER_SATIR)
            clSORUMLULUK_MERKEZLERI.Add(clSORUMLULUK_MERKEZLERI_SATIR)

        End While

        ' The loop's reader and command are released before the form is refreshed.
        dr.Close()
        dr.Dispose()
        comm.Dispose()

        'Depol Arası kısmındaki çıkış depo
        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi

        '----------------------------------------------------------------------------------------------------------------------
        RefreshDetay()

        ' Stops the remote connection only if this call opened it.
        If CE_BUSY = True Then StopDBConn()

        Load_Sayim = True

        Exit Function
' Reached by GoTo when a Select_Local or Select_Online lookup fails. It closes any readers, stops
' a connection opened here and returns False without a message.
LoadError:
        If Not dr Is Nothing Then dr.Close()
        If Not drDepo Is Nothing Then drDepo.Close()
        If Not drStok Is Nothing Then drStok.Close()
        If CE_BUSY = True Then StopDBConn()

        Exit Function
' Reached through On Error for runtime failures. It performs the same cleanup as LoadError, then
' reports the error.
LoadErrorX:

        If Not dr Is Nothing Then dr.Close()
        If Not drDepo Is Nothing Then drDepo.Close()
        If Not drStok Is Nothing Then drStok.Close()
        If CE_BUSY = True Then StopDBConn()

        MsgBox("(Load_Sayim) Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Lays out the form for a new count. The inbound warehouse, account, cost centre, personnel
    ''' and payment plan controls are hidden, while the rack panel and chkCikar are shown.
    ''' </summary>
    Private Sub FormatForm_Sayim()

        lblGirisDepo.Visible = False
        txtGirisDepo.Visible = False
        cmdGirisDepoSelect.Visible = False
        TabPage4.Visible = False
        txtEvrakSeri.Visible = False
        lblCariHesap.Visible = False
        txtCariKodu.Visible = False
        txtCariUnvan.Visible = False
        cmdCariSelect.Visible = False
        lblSorMerkez.Visible = False
        txtSorMerkez.Visible = False
        cmdSorMerkezSelect.Visible = False
        lblPersonel.Visible = False
        lblSorumlu.Visible = False

        ' The document number is only displayed in count mode, not typed.
        txtEvrakSira.ReadOnly = True

        cboODEMEPLANI.Visible = False
        lblOdemePlani.Visible = False

        panelRaf.Visible = True
        chkCikar.Visible = True


        Me.Text = "Sayım - Yeni *"

        ' Also sets the document type, so code that branches on EvrakTuru treats the form as a
        ' count.
        EvrakTuru = typEvrakTuru.Sayim_Sayim

    End Sub

#End Region

    ''' <summary>
    ''' Edit mode is set before loading. The title must be set after Load_AmbarFisi, because it is
    ''' built from the EvrakTuru the loader leaves behind.
    ''' </summary>
    Public Sub FormEdit_AmbarFisi(ByVal sth_RECno As Long)

        On Error GoTo LoadError

        _FormType = FormType._Edit
        If Load_AmbarFisi(sth_RECno) = False Then
            MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
            Exit Sub
        End If


        Me.Text = GetEvrakTuru(EvrakTuru)
        FormatForm_AmbarFisi()
        EnableDisableIskontoOran()
        ' Adds layout that depends on the loaded slip type: order selection for inter-warehouse
        ' dispatch, the work-order panel for product receipts, and the transfer layout for stock
        ' transfers.
        Select Case EvrakTuru

            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
                cmdSiparisSelect.Visible = True

            Case typEvrakTuru.IsEmirleri_UrunGirisFisi
                lblSevkAdresi.Visible = False
                txtSevkAdresi.Visible = False
                cmdSevkAdresi.Visible = False

                pnlIsEmri.Visible = True
                FormatForm_IsEmri()


            Case typEvrakTuru.AmbarFisi_StokVirmanFisi
                FormatForm_StokVirmanFisi()

        End Select
        '----------------------------------------------------------------------------------------------
        If clSTOK_HAREKETLERI.Count > 0 Then
            If CType(clSTOK_HAREKETLERI.Item(0), clsSTOK_HAREKETLERI).bTransfer = 1 Then
                cmdKaydet.Enabled = False
                MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
            End If
        End If
        '----------------------------------------------------------------------------------------------

        If SipSevk_SIPARISLER.Count > 0 Then
            'In deviceNt this one is set to 80 since GetDimension Function
            'returns different value for different resolution
            lwList.Columns(4).Width = 80  'ImzasýzMiktar
            lwList.Columns(5).Width = 80  'Yapýlan Miktar
            cmdSiparisSelect.Enabled = True

        End If
        '----------------------------------------------------------------------------------------------
        If glb_GruplaAmbarFisi = 1 Or SipSevk_SIPARISLER.Count > 0 Then
            chkCikar.Visible = True
        End If

        ' ShowDialog is modal, so this method returns only after the form is closed.
        Me.ShowDialog()

        Exit Sub
LoadError:

        MsgBox("(FormEdit_AmbarFisi) Hata:" & Err.Number & "-" & Err.Description)

    End Sub


#Region "DEVICE FROM DEPOLAR ARASI SIPARIS"

    ''' <summary>
    ''' Unlike the other editors, this one sets the title before loading, from the EvrakTuru already
    ''' set on the form.
    ''' </summary>
    Public Sub FormEdit_DepolarArasiSiparis(ByVal ssip_RECno As Long)

        On Error GoTo LoadError

        'Depolar Arası siparişe gidilen yerde else if kaldırdım
        'Bu nedenle text = buraya gönderdim
        Me.Text = GetEvrakTuru(EvrakTuru)

        _FormType = FormType._Edit
        If Load_DepolarArasiSiparis(ssip_RECno) = False Then
            MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
            Exit Sub
        End If


        FormatForm_AmbarFisi()
        EnableDisableIskontoOran()

        '----------------------------------------------------------------------------------------------
        If clSTOK_HAREKETLERI.Count > 0 Then
            If CType(clSTOK_HAREKETLERI.Item(0), clsSTOK_HAREKETLERI).bTransfer = 1 Then
                cmdKaydet.Enabled = False
                MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
            End If
        End If
        '----------------------------------------------------------------------------------------------

        If glb_GruplaAmbarFisi = 1 Then
            ' Copies the slip-grouping setting into the inter-warehouse order grouping flag before
            ' showing chkCikar.
            glb_GruplaDepolarArasiSiparis = glb_GruplaAmbarFisi
            chkCikar.Visible = True
        End If


        Me.ShowDialog()

        Exit Sub
LoadError:

        MsgBox("(FormEdit_DepolarArasiSiparis) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
#End Region

    ''' <summary>
    ''' Opens a consignment dispatch note for editing. It calls no FormatForm routine and only hides
    ''' TabPage4 and TabPage8.
    ''' </summary>
    Public Sub FormEdit_KonsinyeIrsaliyesi(ByVal kon_RECno As Long)

        On Error GoTo LoadError

        _FormType = FormType._Edit

        If Load_KonsinyeIrsaliyesi(kon_RECno) = False Then
            MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Me.Text = GetEvrakTuru(EvrakTuru)
        EnableDisableIskontoOran()

        '----------------------------------------------------------------------------------------------
        If clSTOK_HAREKETLERI.Count > 0 Then
            If CType(clSTOK_HAREKETLERI.Item(0), clsSTOK_HAREKETLERI).bTransfer = 1 Then
                cmdKaydet.Enabled = False
                MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
            End If
        End If


        TabPage4.Hide()
        TabPage8.Hide()


        ' Here chkCikar depends on the dispatch-note grouping setting rather than the slip
        ' setting.
        If glb_GruplaIrsaliye = 1 Then
            chkCikar.Visible = True
        End If

        Me.ShowDialog()

        Exit Sub
LoadError:

        MsgBox("(FormEdit_KonsinyeIrsaliyesi) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

End Class
