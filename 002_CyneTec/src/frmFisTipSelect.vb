Imports prBar_Mikro_Power.clsHareketler

Public Class frmFisTipSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Cancel and only btnNext_Click sets it to Ok. Closing with the Cancel button, the
    ''' window close box or after a rejected selection therefore reports Cancel to the caller.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Record object for account movements. ApplyClasses writes the per-type cha_* codes into it,
    ''' so callers that use it should read it after that has run.
    ''' </summary>
    Public cCARI_HESAP_HAREKETLERI As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
    ''' <summary>
    ''' Record object for stock movements. Only the invoice cases in ApplyClasses fill its sth_*
    ''' codes; every other type leaves it untouched.
    ''' </summary>
    Public cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
    ''' <summary>
    ''' Order record that ApplyClasses presets for the received-order types through sip_tip and
    ''' sip_cins.
    ''' </summary>
    Public cSIPARISLER As New clsSIPARISLER(True, False)
    ''' <summary>
    ''' Proforma order record that ApplyClasses presets only for the proforma goods-receipt order
    ''' type.
    ''' </summary>
    Public cPROFORMA_SIPARISLER As New clsPROFORMA_SIPARISLER(True)

    ''' <summary>
    ''' Builds the form and stretches it to the primary screen's working area, which is the screen
    ''' minus the taskbar, so the tree gets the full usable space.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        ' Clears the global order-selection value on every new dialog, so a value copied by an
        ' earlier dialog cannot leak into this selection. btnNext_Click sets it again only for the
        ' document types it lists.
        glb_SiparisSecimiValue = 0
    End Sub

    ''' <summary>
    ''' Offers a single choice, the expense receipt type under one category. The method returns only
    ''' after the user closes the modal dialog.
    ''' </summary>
    Public Sub NewHizmetMasraf()
        Dim tvMainNode As New TreeNode
        Dim tnNode As New TreeNode
        With Me.twList
            ' Clearing first makes the method safe to call more than once on the same instance;
            ' otherwise the categories would be appended a second time.
            .Nodes.Clear()
            ' Nodes.Add with a string creates the root node and returns it. Keeping it in
            ' tvMainNode lets the following leaf nodes be attached beneath it.
            tvMainNode = .Nodes.Add("Gider Makbuzları")
            ' Category nodes use image 5 and leaf nodes use image 1 from twList's image list, so
            ' the two kinds look different. Setting SelectedImageIndex too keeps the icon from
            ' changing when the node is clicked.
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            ' The visible text comes from GetEvrakTuru, so the caption always matches the name
            ' used elsewhere for the same enum value.
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Masraf_Masraf)
            ' The enum value stored in Tag is what btnNext_Click reads back. Category nodes get no
            ' Tag, and that is how the click handler tells them apart from leaves.
            tnNode.Tag = typEvrakTuru.Masraf_Masraf
            tvMainNode.Nodes.Add(tnNode)

        End With
        Me.Text = "Masraf Türleri"
        ' ShowDialog blocks here until btnNext_Click or btnCancel_Click closes the form, so the
        ' caller sees Result and EvrakTuru only after the user has decided.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the invoice picker with three groups: four open sale types, three closed sale types
    ''' and three open purchase-return types.
    ''' </summary>
    Public Sub NewFatura()
        Dim tvMainNode As New TreeNode
        Dim tnNode As New TreeNode
        With Me.twList
            .Nodes.Clear()
            ' Open sales group: wholesale, retail, export-registered goods and export.
            tvMainNode = .Nodes.Add("Fatura Açık Satış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikToptanSatis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikToptanSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikPerakendeSatis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikPerakendeSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikIhracKayitliMalSatis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikIhracat)
            tnNode.Tag = typEvrakTuru.Fatura_AcikIhracat
            tvMainNode.Nodes.Add(tnNode)

            ' Assigning the new root to tvMainNode ends the previous group. Every leaf added from
            ' here on goes under the closed sales group.
            tvMainNode = .Nodes.Add("Fatura Kapalı Satış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_KapaliToptanSatis)
            tnNode.Tag = typEvrakTuru.Fatura_KapaliToptanSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_KapaliPerakendeSatis)
            tnNode.Tag = typEvrakTuru.Fatura_KapaliPerakendeSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis)
            tnNode.Tag = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis
            tvMainNode.Nodes.Add(tnNode)

            ' Third group, open purchase returns. Note that the open sale-return types appear only
            ' in SelectShortcut, not in this list.
            tvMainNode = .Nodes.Add("Fatura Açık İade Alış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikToptanIadeAlis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikToptanIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikPerakendeIadeAlis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikPerakendeIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis
            tvMainNode.Nodes.Add(tnNode)
        End With
        ' The caption tells the user which family of documents the tree holds. The same form
        ' serves every family.
        Me.Text = "Fatura Türleri"
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the waybill picker with four groups: sales (3), sales returns (3), purchases (4) and
    ''' purchase returns (4). That makes fourteen selectable leaves.
    ''' </summary>
    Public Sub NewIrsaliye()
        Dim tvMainNode As New TreeNode
        Dim tnNode As New TreeNode
        With Me.twList
            .Nodes.Clear()
            tvMainNode = .Nodes.Add("Satış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanSatis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeSatis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalSatis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalSatis
            tvMainNode.Nodes.Add(tnNode)

            ' Sales-return waybills use the enum members named IadeAlis, while the purchase-return
            ' group further down uses the IadeCikis members.
            tvMainNode = .Nodes.Add("Satış İade")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanIadeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeIadeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            ' Purchase group. It includes the consignment purchase type, which has no invoice
            ' counterpart in NewFatura.
            tvMainNode = .Nodes.Add("Alış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_KonsinyeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_KonsinyeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalAlis
            tvMainNode.Nodes.Add(tnNode)

            ' The purchase-return group also includes the bulk return type
            ' Irsaliye_TopluIadeCikis, which appears in no other group of this method.
            tvMainNode = .Nodes.Add("Alış İade")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanIadeCikis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeIadeCikis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_TopluIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_TopluIadeCikis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
            tvMainNode.Nodes.Add(tnNode)
        End With
        ' Caption for the waybill family, set just before the modal dialog opens.
        Me.Text = "İrsaliye Türleri"
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the order picker with two groups: three types under the given-orders heading and one
    ''' normal received-order type.
    ''' </summary>
    Public Sub NewSiparis()
        Dim tvMainNode As New TreeNode
        Dim tnNode As New TreeNode
        With Me.twList
            .Nodes.Clear()
            tvMainNode = .Nodes.Add("Verilen Siparişler")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            ' Siparis_IhracatAlinanSiparisFisi is placed under the given-orders heading here.
            ' SelectShortcut places it under its given-orders group as well.
            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_IhracatAlinanSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            ' Received-orders group, holding only the normal received order.
            tvMainNode = .Nodes.Add("Alınan Siparişler")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_NormalAlinanSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_NormalAlinanSiparisFisi
            tvMainNode.Nodes.Add(tnNode)
        End With
        ' Caption for the order family.
        Me.Text = "Sipariş Türleri"
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the warehouse-slip picker: five slip types under one group, plus a second group
    ''' holding the production product-entry slip.
    ''' </summary>
    Public Sub NewAmbarFisi()
        Dim tvMainNode As New TreeNode
        Dim tnNode As New TreeNode

        With Me.twList
            .Nodes.Clear()
            ' Inter-depot shipment, inter-depot order, inter-depot sale, stock transfer and
            ' consumption issue slips all share this group.
            tvMainNode = .Nodes.Add("Ambar Fişleri")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            ' The inter-depot shipment type is the only warehouse slip listed in btnNext_Click's
            ' order-selection check.
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_StokVirmanFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_StokVirmanFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi
            tvMainNode.Nodes.Add(tnNode)

            ' The product-entry slip also appears in NewUretimFisi, so the same type can be
            ' reached from two dialogs.
            tvMainNode = .Nodes.Add("İş Emirleri")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.IsEmirleri_UrunGirisFisi)
            tnNode.Tag = typEvrakTuru.IsEmirleri_UrunGirisFisi
            tvMainNode.Nodes.Add(tnNode)
        End With

        ' Caption for the warehouse-slip family.
        Me.Text = "Ambar Fişleri"
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the production picker with one group holding the product-entry and production-issue
    ''' slips, in that order. SelectShortcut lists the same two in the opposite order.
    ''' </summary>
    Public Sub NewUretimFisi()
        Dim tvMainNode As New TreeNode
        Dim tnNode As New TreeNode
        With Me.twList
            .Nodes.Clear()
            tvMainNode = .Nodes.Add("Üretim Fişleri")

            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.IsEmirleri_UrunGirisFisi)
            tnNode.Tag = typEvrakTuru.IsEmirleri_UrunGirisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.IsEmirleri_UretimeCikisFisi)
            tnNode.Tag = typEvrakTuru.IsEmirleri_UretimeCikisFisi
            tvMainNode.Nodes.Add(tnNode)
        End With

        ' Caption for the production family.
        Me.Text = "Üretim Fişleri"
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Set by btnNext_Click before the licence check runs. It can therefore hold the last clicked
    ''' type even when Result stays Cancel, and it is only meaningful together with Result = Ok.
    ''' </summary>
    Public EvrakTuru As typEvrakTuru

    ''' <summary>
    ''' Closes without touching Result, so the caller sees the Cancel value set at construction.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Accepts the selection in a fixed order: require a leaf, store its type, set the
    ''' order-selection flag, check the licence, then close with Ok. Any failed step leaves the
    ''' dialog open and Result unchanged.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Any runtime error in the steps below jumps to Hata. The user gets a generic message, and
        ' the form stays open with Result unchanged.
        On Error GoTo Hata
        ' Clicking Next with nothing selected silently does nothing.
        If twList.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ' Category nodes carry no Tag, so they fail this test and the click is ignored. Only
        ' leaves built with an enum Tag get past this point.
        If Not IsNumeric(twList.SelectedNode.Tag) Then Exit Sub
        ' The Object Tag is converted implicitly back into the enum. If it cannot be converted,
        ' control jumps to the error handler.
        EvrakTuru = twList.SelectedNode.Tag
        ' These thirteen types copy the global order-selection setting into
        ' glb_SiparisSecimiValue: six sale invoices, three sale waybills, three purchase waybills
        ' and the inter-depot shipment slip. For example, Irsaliye_ToptanSatis copies the setting,
        ' while Irsaliye_KonsinyeAlis leaves the value at the 0 set in the constructor. The
        ' conditions use Or rather than OrElse, so every comparison is evaluated, which only costs
        ' time here.
        If EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or _
            EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
        EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
        EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or _
        EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
        EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
        EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or _
        EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
        EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or _
        EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis Or _
        EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or _
        EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or _
        EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Then
            ' The copy happens before the licence check below. A type that is rejected afterwards
            ' still leaves the copied value in place.
            glb_SiparisSecimiValue = glb_SiparisSecimi
        End If

        ' Asks whether the current product licence covers both the main document family, derived
        ' by GetAnaEvrakTuru, and the specific type. If not, the user is told the version does not
        ' support the module and can pick another node.
        If Not clsResource.YetkiEvrakVarMi(GLB_URUN, GetAnaEvrakTuru(EvrakTuru), EvrakTuru) Then
            MsgBox("Kullandığınız versiyon bu modülü desteklememektedir!", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Setting Ok before Close matters, because Close ends ShowDialog and the caller reads
        ' Result right after that.
        Me.Result = MsgBoxResult.Ok
        Me.Close()
        ' Exit Sub keeps the success path from falling through into the error label below.
        Exit Sub
Hata:
        ' The message is generic, so the actual error is not shown. Because the form stays open,
        ' the user can retry or cancel.
        MsgBox("Hata oluştu!")
    End Sub

    ''' <summary>
    ''' Writes fixed movement codes into the record fields according to EvrakTuru. Any type without
    ''' a Case leaves all four objects as they were, so this must run after EvrakTuru has been set.
    ''' </summary>
    Private Sub ApplyClasses()
        Select Case EvrakTuru
            ' The three open sale invoice cases share the same account codes apart from cha_cinsi:
            ' 6 for wholesale, 7 for retail and 13 for export-registered goods. Each also sets the
            ' identical stock codes sth_tip 1, sth_cins 0, sth_normal_iade 0 and sth_evraktip 4.
            Case typEvrakTuru.Fatura_AcikToptanSatis
                With Me.cCARI_HESAP_HAREKETLERI
                    .cha_tip = 0
                    .cha_cinsi = 6
                    .cha_normal_Iade = 0
                    .cha_evrak_tip = 63
                    .cha_cari_cins = 0
                End With

                ' The stock movement codes are set alongside the account codes, so one invoice
                ' produces matching account and stock presets.
                With Me.cSTOK_HAREKETLERI
                    .sth_tip = 1
                    .sth_cins = 0
                    .sth_normal_iade = 0
                    .sth_evraktip = 4
                End With
            Case typEvrakTuru.Fatura_AcikPerakendeSatis
                With Me.cCARI_HESAP_HAREKETLERI
                    .cha_tip = 0
                    .cha_cinsi = 7
                    .cha_normal_Iade = 0
                    .cha_evrak_tip = 63
                    .cha_cari_cins = 0
                End With

                With Me.cSTOK_HAREKETLERI
                    .sth_tip = 1
                    .sth_cins = 0
                    .sth_normal_iade = 0
                    .sth_evraktip = 4
                End With
            ' The service sale invoice sets only the account record with cha_cinsi 8 and leaves
            ' the stock record alone, because no stock line is preset for it. None of the trees
            ' built in this form offers this type.
            Case typEvrakTuru.Fatura_AcikHizmetSatis
                With Me.cCARI_HESAP_HAREKETLERI
                    .cha_tip = 0
                    .cha_cinsi = 8
                    .cha_normal_Iade = 0
                    .cha_evrak_tip = 63
                    .cha_cari_cins = 0
                End With
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatis
                With Me.cCARI_HESAP_HAREKETLERI
                    .cha_tip = 0
                    .cha_cinsi = 13
                    .cha_normal_Iade = 0
                    .cha_evrak_tip = 63
                    .cha_cari_cins = 0
                End With
                With Me.cSTOK_HAREKETLERI
                    .sth_tip = 1
                    .sth_cins = 0
                    .sth_normal_iade = 0
                    .sth_evraktip = 4
                End With
            ' The received-order cases touch only cSIPARISLER. They differ only in sip_cins, 0 for
            ' the normal received order and 3 for the export order.
            Case typEvrakTuru.Siparis_NormalAlinanSiparisFisi
                With Me.cSIPARISLER
                    .sip_tip = 0
                    .sip_cins = 0
                End With
            Case typEvrakTuru.Siparis_IhracatAlinanSiparisFisi
                With Me.cSIPARISLER
                    .sip_tip = 0
                    .sip_cins = 3
                End With
            ' The proforma goods-receipt order writes only to cPROFORMA_SIPARISLER, with pro_tipi
            ' 1 and pro_cinsi 2. It needs no account or stock codes here.
            Case typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi
                With Me.cPROFORMA_SIPARISLER
                    .pro_tipi = 1
                    .pro_cinsi = 2
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Builds the widest picker, combining invoices, waybills, orders, warehouse slips, expense and
    ''' collection receipts, counting, production and label printing into thirteen groups. The
    ''' leaves hold the same Tag values as the specialised New* methods, so btnNext_Click handles a
    ''' shortcut selection the same way.
    ''' </summary>
    Public Sub SelectShortcut()
        Dim tvMainNode As New TreeNode
        Dim tnNode As New TreeNode
        With Me.twList
            .Nodes.Clear()
            tvMainNode = .Nodes.Add("Fatura Açık Satış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikToptanSatis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikToptanSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikPerakendeSatis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikPerakendeSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikIhracKayitliMalSatis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            ' The three open sale-return invoice types are offered only in this shortcut list.
            ' None of them is in btnNext_Click's order-selection check, so they keep
            ' glb_SiparisSecimiValue at 0.
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikToptanSatisIade)
            tnNode.Tag = typEvrakTuru.Fatura_AcikToptanSatisIade
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikPerakendeSatisIade)
            tnNode.Tag = typEvrakTuru.Fatura_AcikPerakendeSatisIade
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade)
            tnNode.Tag = typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            ' The export invoice is listed last in this group here but fourth in NewFatura. Order
            ' in the tree does not affect the result, because only the Tag is read.
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikIhracat)
            tnNode.Tag = typEvrakTuru.Fatura_AcikIhracat
            tvMainNode.Nodes.Add(tnNode)

            tvMainNode = .Nodes.Add("Fatura Kapalı Satış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_KapaliToptanSatis)
            tnNode.Tag = typEvrakTuru.Fatura_KapaliToptanSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_KapaliPerakendeSatis)
            tnNode.Tag = typEvrakTuru.Fatura_KapaliPerakendeSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis)
            tnNode.Tag = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis
            tvMainNode.Nodes.Add(tnNode)

            tvMainNode = .Nodes.Add("Fatura Açık İade Alış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikToptanIadeAlis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikToptanIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikPerakendeIadeAlis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikPerakendeIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis)
            tnNode.Tag = typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            ' The waybill groups reuse NewIrsaliye's types with the family name added to the group
            ' headings, so they stay distinct in the combined list.
            tvMainNode = .Nodes.Add("İrsaliye Satış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanSatis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeSatis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeSatis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalSatis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalSatis
            tvMainNode.Nodes.Add(tnNode)

            tvMainNode = .Nodes.Add("İrsaliye Satış İade")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanIadeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeIadeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis
            tvMainNode.Nodes.Add(tnNode)

            tvMainNode = .Nodes.Add("İrsaliye Alış")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeAlis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalAlis
            tvMainNode.Nodes.Add(tnNode)


            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_KonsinyeAlis)
            tnNode.Tag = typEvrakTuru.Irsaliye_KonsinyeAlis
            tvMainNode.Nodes.Add(tnNode)


            tvMainNode = .Nodes.Add("İrsaliye Alış İade")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_ToptanIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_ToptanIadeCikis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_PerakendeIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_PerakendeIadeCikis
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
            tvMainNode.Nodes.Add(tnNode)

            ' The bulk return comes last here but third in NewIrsaliye. Only the Tag decides the
            ' outcome.
            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Irsaliye_TopluIadeCikis)
            tnNode.Tag = typEvrakTuru.Irsaliye_TopluIadeCikis
            tvMainNode.Nodes.Add(tnNode)

            ' Received orders come before given orders in this list, which is the reverse of
            ' NewSiparis.
            tvMainNode = .Nodes.Add("Siparişler Alınan")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_NormalAlinanSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_NormalAlinanSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            tvMainNode = .Nodes.Add("Siparişler Verilen")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Siparis_IhracatAlinanSiparisFisi)
            tnNode.Tag = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            ' The warehouse group holds the same five slip types as NewAmbarFisi. The
            ' product-entry slip appears only in the production group further down.
            tvMainNode = .Nodes.Add("Ambar Fişleri")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_StokVirmanFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_StokVirmanFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi)
            tnNode.Tag = typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi
            tvMainNode.Nodes.Add(tnNode)

            ' The expense receipt type matches the single choice offered by NewHizmetMasraf.
            tvMainNode = .Nodes.Add("Makbuzlar Gider")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Masraf_Masraf)
            tnNode.Tag = typEvrakTuru.Masraf_Masraf
            tvMainNode.Nodes.Add(tnNode)

            ' Collection receipts are offered only in this shortcut list.
            tvMainNode = .Nodes.Add("Makbuzlar Tahsilat")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Tahsilat_Tahsilat)
            tnNode.Tag = typEvrakTuru.Tahsilat_Tahsilat
            tvMainNode.Nodes.Add(tnNode)

            ' The counting slip is likewise reachable only from this list.
            tvMainNode = .Nodes.Add("Sayım fişi")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5


            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.Sayim_Sayim)
            tnNode.Tag = typEvrakTuru.Sayim_Sayim
            tvMainNode.Nodes.Add(tnNode)

            tvMainNode = .Nodes.Add("Üretim Fişleri")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.IsEmirleri_UretimeCikisFisi)
            tnNode.Tag = typEvrakTuru.IsEmirleri_UretimeCikisFisi
            tvMainNode.Nodes.Add(tnNode)

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.IsEmirleri_UrunGirisFisi)
            tnNode.Tag = typEvrakTuru.IsEmirleri_UrunGirisFisi
            tvMainNode.Nodes.Add(tnNode)

            ' The miscellaneous group holds label printing, which also passes through the licence
            ' check in btnNext_Click like any document type.
            tvMainNode = .Nodes.Add("Diğer")
            tvMainNode.ImageIndex = 5
            tvMainNode.SelectedImageIndex = 5

            tnNode = New TreeNode
            tnNode.ImageIndex = 1
            tnNode.SelectedImageIndex = 1
            tnNode.Text = GetEvrakTuru(typEvrakTuru.EtiketBasimi)
            tnNode.Tag = typEvrakTuru.EtiketBasimi
            tvMainNode.Nodes.Add(tnNode)

        End With
        ' The generic caption is used because this tree mixes every document family.
        Me.Text = "Fiş Türleri"
        ' Blocks until the user accepts or cancels. The caller then reads Result and EvrakTuru
        ' exactly as for the other pickers.
        Me.ShowDialog()

    End Sub

End Class
