' Declares the frmAyarlar form, a Form subclass, as fields for its controls: buttons, text boxes,
' check boxes, labels, combo boxes, three radio buttons, panels, vertical scroll bars, four tab
' controls with their pages, and a tree view. Every control field is Friend WithEvents, so methods
' with Handles clauses attach to whichever object the field holds at the moment. Most settings
' appear as a check box or text box, a button and a numbered label linked only by a shared name
' suffix. The only other field is a private Point.
Imports System.Windows.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports CommDev

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Each field is Nothing until a control is assigned to it, and member access before then
    ''' throws NullReferenceException. Because the fields are WithEvents, assigning a new Button
    ''' here moves Handles-based handlers off the old instance and onto the new one.
    ''' </summary>
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdConnTest As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtPort, txtDBPassword, txtDBUserName and txtDatabase expose their content only through
    ''' TextBox.Text, a String that is empty, never Nothing, when the box is blank. Any numeric
    ''' value such as a port has to be parsed from that string.
    ''' </summary>
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDBPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDBUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    ''' <summary>
    ''' From here most settings come as a CheckBox, a Button prefixed cmdParam_ or btnParam_, and a
    ''' numbered Label. Only the shared suffix links the three, as with OtoMiktarGelsin on this line
    ''' and the next, so renaming one field leaves the others and their handlers untouched.
    ''' </summary>
    Friend WithEvents chkOtoMiktarGelsin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_OtoMiktarGelsin As System.Windows.Forms.Button
    ''' <summary>
    ''' Report entries follow a second naming pattern: a txtRpt TextBox, a chkRpt…Sorulsun CheckBox
    ''' and a cmdRpt Button share the middle of the name. GunSonu here and GunSonuSatis just below
    ''' both follow it.
    ''' </summary>
    Friend WithEvents txtRptGunSonu As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents chkRptGunSonuSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRptGunSonu As System.Windows.Forms.Button
    Friend WithEvents txtRptGunSonuSatis As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents chkRptGunSonuSatisSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRptGunSonuSatis As System.Windows.Forms.Button
    Friend WithEvents cmdParam_IsEmirleriIndirilsin As System.Windows.Forms.Button
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents chkIsEmirleriIndirilsin As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' txtPrinterIP2 and txtPrinterIPPort2 form a second pair of text boxes beside txtPrinterIP and
    ''' txtPrinterIPPort further down. Like those, they hold plain strings, so neither the address
    ''' nor the port is checked by its type.
    ''' </summary>
    Friend WithEvents txtPrinterIP2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPrinterIPPort2 As System.Windows.Forms.TextBox
    Friend WithEvents txtRptEtiket As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents cmdRptEtiket As System.Windows.Forms.Button
    Friend WithEvents txtPrnEtiket As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_StokSektorKodKisit As System.Windows.Forms.Button
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtStokSektorKodKisit As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents txtNumber2WordParaBirimiAna As System.Windows.Forms.TextBox
    Friend WithEvents txtNumber2WordParaBirimiAlt As System.Windows.Forms.TextBox
    Friend WithEvents cmdParam_KrediLimitiAsilmasin As System.Windows.Forms.Button
    Friend WithEvents Label72 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckBox.Checked is True for both the Checked and the Indeterminate state. If ThreeState
    ''' were turned on for a box like this one, code that reads only Checked could not tell the two
    ''' apart.
    ''' </summary>
    Friend WithEvents chkKrediLimitiAsilmasin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin As System.Windows.Forms.Button
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents chkMiktarSifirIseSatirMiktariDegistirilemesin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_GonderilmemisFisVarsaUyar As System.Windows.Forms.Button
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents chkGonderilmemisFisVarsaUyar As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_PozisyonBayraklariniDikkateAl As System.Windows.Forms.Button
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents chkPozisyonBayraklariniDikkateAl As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_LightMod As System.Windows.Forms.Button
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents chkLightMod As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_HizliBirimliBarkodGrupla As System.Windows.Forms.Button
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents chkHizliBirimliBarkodGrupla As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_EtiketleriMikroTablosunaYaz As System.Windows.Forms.Button
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents chkEtiketleriMikroTablosunaYaz As System.Windows.Forms.CheckBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents txtEtiketTipi As System.Windows.Forms.TextBox
    Friend WithEvents cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl As System.Windows.Forms.Button
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents chkDepolarArasiSiparisteKaynakDepoyuDikkateAl As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_StokFiyatlariListedenSecilebilsin As System.Windows.Forms.Button
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents chkStokFiyatlariListedenSecilebilsin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_YazdirmadaRenkBedenGrupla As System.Windows.Forms.Button
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents chkYazdirmadaRenkBedenGrupla As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' chkGruplaSayim has no cmdParam_ button or label with the same suffix among these fields, so
    ''' it does not fit the triad pattern around it.
    ''' </summary>
    Friend WithEvents chkGruplaSayim As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_GonderimdeRenkBedenGrupla As System.Windows.Forms.Button
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents chkGonderimdeRenkBedenGrupla As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_SeriStokSecimiEtkinSonUrunden As System.Windows.Forms.Button
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents chkSeriStokSecimiEtkinSonUrunden As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_SablonDegiskenleriniDogrudanDegistir As System.Windows.Forms.Button
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents chkSablonDegiskenleriniDogrudanDegistir As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' From here the per-setting buttons are named btnParam_ instead of cmdParam_. Both are plain
    ''' Button fields, so the prefix marks no difference in type, and a lookup by name must try both
    ''' prefixes.
    ''' </summary>
    Friend WithEvents btnParam_StokSatinalmaSartindaVarsaKabulet As System.Windows.Forms.Button
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents chkStokSatinalmaSartindaVarsaKabulet As System.Windows.Forms.CheckBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents chkRptUretimFisiSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRptUretimFisi As System.Windows.Forms.Button
    Friend WithEvents txtRptUretimFisi As System.Windows.Forms.TextBox
    Friend WithEvents btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin As System.Windows.Forms.Button
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents chkSiparisFazlasiStoklarIcinIadeFisiKesilsin As System.Windows.Forms.CheckBox
    Friend WithEvents txtTanimsizUrunBarkodu As System.Windows.Forms.TextBox
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents btnParam_UrunBulunamazsaTanimsizUrunOlarakAra As System.Windows.Forms.Button
    Friend WithEvents chkUrunBulunamazsaTanimsizUrunOlarakAra As System.Windows.Forms.CheckBox
    Friend WithEvents btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek As System.Windows.Forms.Button
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents chkSiparistenSevkteOkutulanUrunuEnUsteCek As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The button suffix HizliAcmaSecimiEtkin does not match the check box suffix
    ''' HizliSiparisAcmaEtkin. Here the pairing rests only on declaration order, not on the names.
    ''' </summary>
    Friend WithEvents btnParam_HizliAcmaSecimiEtkin As System.Windows.Forms.Button
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents chkHizliSiparisAcmaEtkin As System.Windows.Forms.CheckBox
    Friend WithEvents btnParam_SeriFisGirisiYapilabilsin As System.Windows.Forms.Button
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents chkSeriFisGirisiYapilabilsin As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The four btnKlavye buttons carry suffixes. CariTemsilciKodu matches txtCariTemsilciKodu
    ''' further down, and btnKlavyeDepoList matches txtDepoList. No text box among these fields
    ''' carries AdresTemsilciKodu, CariKodBitis or CariKodBaslangic.
    ''' </summary>
    Friend WithEvents btnKlavyeAdresTemsilciKodu As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeCariTemsilciKodu As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeCariKodBitis As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeCariKodBaslangic As System.Windows.Forms.Button
    Friend WithEvents btnParam_StokKodAramadaIcindeGecenlerGelsin As System.Windows.Forms.Button
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents chkStokKodAramadaIcindeGecenlerGelsin As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' chkStokDurumuHerZamanOnline stands alone, with no button or label of the same suffix
    ''' declared among these fields.
    ''' </summary>
    Friend WithEvents chkStokDurumuHerZamanOnline As System.Windows.Forms.CheckBox
    Friend WithEvents btnParam_SiparisDisiUrunlerGruplanmasin As System.Windows.Forms.Button
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents chkSiparisDisiUrunlerGruplanmasin As System.Windows.Forms.CheckBox
    Friend WithEvents btnKlavyeDepoList As System.Windows.Forms.Button
    Friend WithEvents txtDepoList As System.Windows.Forms.TextBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz As System.Windows.Forms.Button
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents chkSiparisEvrakSeriSirayiEvrakSeriyeYaz As System.Windows.Forms.CheckBox
    Friend WithEvents btnParam_SiparisSecimindeTumSiparislerListelensin As System.Windows.Forms.Button
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents chkSiparisSecimindeTumSiparislerListelensin As System.Windows.Forms.CheckBox
    Friend WithEvents btnParam_StokFiyatlariniSatisSartlarindanGetir As System.Windows.Forms.Button
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents chkStokFiyatlariniSatisSartlarindanGetir As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The Fiyat2 box is declared before the Fiyat1 box. Both hold text, so any ordering or
    ''' priority value taken from them has to be parsed.
    ''' </summary>
    Friend WithEvents txtBarkodYazdirmaFiyat2OncelikSirasi As System.Windows.Forms.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents txtBarkodYazdirmaFiyat1OncelikSirasi As System.Windows.Forms.TextBox
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin As System.Windows.Forms.Button
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents chkSipSevkOnlineSec As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' From chkKDVDegistirilebilsin down, several check boxes are declared without an adjacent
    ''' button. Their buttons appear later with the cmdParam_glb_ prefix, for example
    ''' cmdParam_glb_KDVDegistirilebilsin.
    ''' </summary>
    Friend WithEvents chkKDVDegistirilebilsin As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtCariTemsilciKodu As System.Windows.Forms.TextBox
    Friend WithEvents txtRptMasraf As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Start and End boxes for KasaKod and DepoNo are declared End first. Their values are
    ''' Strings, so comparing them without parsing is lexical. For example, "10" sorts before "9"
    ''' because '1' precedes '9'.
    ''' </summary>
    Friend WithEvents txtEndKasaKod As System.Windows.Forms.TextBox
    Friend WithEvents txtStartKasaKod As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtEndDepoNo As System.Windows.Forms.TextBox
    Friend WithEvents txtStartDepoNo As System.Windows.Forms.TextBox
    Friend WithEvents chkStokSecimEkraniAcilistaGetir As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeriStokSecimiEtkin As System.Windows.Forms.CheckBox
    Friend WithEvents txtRptTahsilat As System.Windows.Forms.TextBox
    Friend WithEvents chkStokSecimindeSonKategoriSeciliGelsin As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Seven cmdRpt buttons here and seven chkRpt…Sorulsun check boxes just below run in the same
    ''' order: Fatura, Irsaliye, CariDokum, AmbarFisi, Siparis, Tahsilat, Masraf. Only Masraf and
    ''' Tahsilat have a txtRpt text box among the nearby fields.
    ''' </summary>
    Friend WithEvents cmdRptFatura As System.Windows.Forms.Button
    Friend WithEvents cmdRptIrsaliye As System.Windows.Forms.Button
    Friend WithEvents cmdRptCariDokum As System.Windows.Forms.Button
    Friend WithEvents cmdRptAmbarFisi As System.Windows.Forms.Button
    Friend WithEvents cmdRptSiparis As System.Windows.Forms.Button
    Friend WithEvents cmdRptTahsilat As System.Windows.Forms.Button
    Friend WithEvents cmdRptMasraf As System.Windows.Forms.Button
    Friend WithEvents chkRptFaturaSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptIrsaliyeSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptCariDokumSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptAmbarFisiSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptSiparisSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptTahsilatSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptMasrafSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlineRootTakibi As System.Windows.Forms.CheckBox
    Friend WithEvents chkDepodakiStoktanFazlaSatamasin As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcikFisKaydederkenTahsilatSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPRNTest2 As System.Windows.Forms.Button
    ''' <summary>
    ''' RadioButtons exclude each other only among siblings of one parent container. Whether
    ''' optPrnUseIPPrinter, optPrnUseComPort and optPrnUseFile act as one group depends on the
    ''' parent each is added to, not on these declarations.
    ''' </summary>
    Friend WithEvents optPrnUseIPPrinter As System.Windows.Forms.RadioButton
    Friend WithEvents optPrnUseComPort As System.Windows.Forms.RadioButton
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox with nothing chosen has SelectedIndex -1 and SelectedItem Nothing. With an
    ''' editable DropDownStyle, Text can also hold a typed value that matches none of the items, so
    ''' the code must choose which property it reads.
    ''' </summary>
    Friend WithEvents cboBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtPrinterIPPort As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtPrinterIP As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cboCOMPORT As System.Windows.Forms.ComboBox
    Friend WithEvents chkUrunListedeVarMiKontrol As System.Windows.Forms.CheckBox
    Friend WithEvents chkSiparistenFazlaGonderilmesin As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlisFisindeFiyat0Gelsin As System.Windows.Forms.CheckBox
    Friend WithEvents chkProformaFiyatCek As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkFisKaydindanSonraTahsilatSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptDepArSipSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cmdRptDepolarArasiSiparis As System.Windows.Forms.Button
    Friend WithEvents txtRptDepolarArasiSiparis As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtCalisYili As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A TabPage belongs to whichever TabControl's TabPages collection it is added to. The page
    ''' numbers and their order of declaration do not show which of the four tab controls owns which
    ''' page.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents cmdYerelVeriTabani As System.Windows.Forms.Button
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage17 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents panelYaziciSeri As System.Windows.Forms.Panel
    Friend WithEvents panelYaziciIP As System.Windows.Forms.Panel
    Friend WithEvents panelYaziciSablonlari As System.Windows.Forms.Panel
    ''' <summary>
    ''' A VScrollBar moves no other control by itself. panelYaziciSablonlari, like panelParametreler
    ''' and panelKodKisit with their bars, scrolls only if code reacts to the bar's Scroll or
    ''' ValueChanged events. Through the user interface, Value reaches at most Maximum minus
    ''' LargeChange plus 1; with Minimum 0, Maximum 100 and LargeChange 10, the top value is 91.
    ''' </summary>
    Friend WithEvents vsBar_YaziciSablonlari As System.Windows.Forms.VScrollBar
    Friend WithEvents panelParametreler As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents vsBar_Parametreler As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' The cmdParam_glb_ buttons partly mirror the check boxes declared above, but their suffixes
    ''' do not always match the check box names. cmdParam_glb_bDepodakiStoktanFazlaSatamasin adds a
    ''' leading b, and cmdParam_glb_bStkScmndeSonKtgriScliGlsn has a different spelling from
    ''' chkStokSecimindeSonKategoriSeciliGelsin. The pairing therefore cannot be derived from the
    ''' names alone.
    ''' </summary>
    Friend WithEvents cmdParam_glb_FiyatBlok As System.Windows.Forms.Button
    Friend WithEvents cmdParam_glb_BarAnaBirimeCevir As System.Windows.Forms.Button
    Friend WithEvents cmdParam_glb_YeniBarkodTanimla As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    ''' <summary>
    ''' FiyatBlok, BarAnaBirimeCevir, YeniBarkodTanimla, BarkodVarsaDevamGoster and
    ''' SonFisiHemenGonder have no CheckBox of matching suffix among these fields.
    ''' </summary>
    Friend WithEvents cmdParam_glb_BarkodVarsaDevamGoster As System.Windows.Forms.Button
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_SonFisiHemenGonder As System.Windows.Forms.Button
    Friend WithEvents cmdParam_AktifDovizTuru As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_RootTakibiYapilsin As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_SiparisSecimi As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bStkScmEkraniAcilistaGetir As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bAcikFisKTahsilatSorulsun As System.Windows.Forms.Button
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_KDVDegistirilebilsin As System.Windows.Forms.Button
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bSeriStokSecimiEtkin As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bStkScmndeSonKtgriScliGlsn As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bDepodakiStoktanFazlaSatamasin As System.Windows.Forms.Button
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bUrunListedeVarMiKontrol As System.Windows.Forms.Button
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_SipFazlaGonderilmesin As System.Windows.Forms.Button
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bAlisFisindeFiyat0Gelsin As System.Windows.Forms.Button
    Friend WithEvents cmdParam_glb_ProformaFiyatCek As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_glb_bFisKydndnSonraTahsilatSor As System.Windows.Forms.Button
    ''' <summary>
    ''' This button and chkSiparisDisiUrunEklemeyeIzinVerilsin two lines below are declared
    ''' together. Unlike the other cmdParam_glb_ buttons, its check box sits right next to it.
    ''' </summary>
    Friend WithEvents cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents chkSiparisDisiUrunEklemeyeIzinVerilsin As System.Windows.Forms.CheckBox
    Friend WithEvents optPrnUseFile As System.Windows.Forms.RadioButton
    Friend WithEvents panelYazici_Dosya As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' TreeView1 exposes its content through the Nodes collection. SelectedNode is Nothing until a
    ''' node is selected, so code acting on the selection, for instance from cmdKisit_Evet or
    ''' cmdKisit_Hayir, has to allow for that case.
    ''' </summary>
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents cmdKisit_Evet As System.Windows.Forms.Button
    Friend WithEvents cmdKisit_Hayir As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtAyarlarGirisParolasi As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkCariIslemlerdeCariSor As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_CariIslemlerdeCariSor As System.Windows.Forms.Button
    ''' <summary>
    ''' When a number is needed from a TextBox such as this one, Integer.TryParse returns False for
    ''' an empty box. It also returns False for "3000000000", which exceeds Integer.MaxValue
    ''' 2147483647. CInt throws on both instead, InvalidCastException for the first and
    ''' OverflowException for the second.
    ''' </summary>
    Friend WithEvents txtMaxSatirGiris As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents cboFisSatirAciklama As System.Windows.Forms.ComboBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents vsBar_KodKisit As System.Windows.Forms.VScrollBar
    Friend WithEvents panelKodKisit As System.Windows.Forms.Panel
    Friend WithEvents txtFiyatSorguFiyatNo As System.Windows.Forms.TextBox
    ''' <summary>
    ''' chkPrintPrewiev and chkOnlineIsEmri are declared without a button or label of the same
    ''' suffix.
    ''' </summary>
    Friend WithEvents chkPrintPrewiev As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlineIsEmri As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_FaturaKayitKapaliMiSor As System.Windows.Forms.Button
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents chkFaturaKayitKapaliMiSor As System.Windows.Forms.CheckBox
    Friend WithEvents txtRptStokDokum As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents chkRptStokDokumSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRptStokDokum As System.Windows.Forms.Button
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtEtiketPrinterKod As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These two fields are separate from cmdParam_glb_RootTakibiYapilsin and chkOnlineRootTakibi.
    ''' The names differ in spelling, so each pair is a distinct control and must be read and
    ''' updated on its own.
    ''' </summary>
    Friend WithEvents cmdParam_RouteTakibiYapilsin As System.Windows.Forms.Button
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents chkRouteTakibiYapilsin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_CariAdresSorulsun As System.Windows.Forms.Button
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents chkCariAdresSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents txtStokAnaGrupKisit As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents cmdParam_StokAnaGrupKisit As System.Windows.Forms.Button
    Friend WithEvents txtCariSevkiyatTemsilciKodu As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    ''' <summary>
    ''' The AltGrup and AnaGrup check boxes are declared before their buttons,
    ''' cmdParam_glb_bStkScmndeSonAltGpScliGlsn and cmdParam_glb_bStkScmndeSonAnaGpScliGlsn. Those
    ''' button suffixes are spelled differently from the check box names.
    ''' </summary>
    Friend WithEvents chkStokSecimindeSonAltGrupSeciliGelsin As System.Windows.Forms.CheckBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents chkStokSecimindeSonAnaGrupSeciliGelsin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdParam_glb_bStkScmndeSonAltGpScliGlsn As System.Windows.Forms.Button
    Friend WithEvents cmdParam_glb_bStkScmndeSonAnaGpScliGlsn As System.Windows.Forms.Button
    Friend WithEvents cmdParam_IndirilecekCariHareketSayisi As System.Windows.Forms.Button
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents txtIndirilecekCariHareketSayisi As System.Windows.Forms.TextBox
    ''' <summary>
    ''' txtRptCariDokumTahsilat, chkRptCariDokumTahsilatSorulsun and cmdRptCariDokumTahsilat follow
    ''' the same report naming pattern as the txtRpt, chkRpt and cmdRpt fields above.
    ''' </summary>
    Friend WithEvents txtRptCariDokumTahsilat As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents cmdRptCariDokumTahsilat As System.Windows.Forms.Button
    Friend WithEvents chkRptCariDokumTahsilatSorulsun As System.Windows.Forms.CheckBox
    Friend WithEvents txtBelgeNo As System.Windows.Forms.TextBox
    Friend WithEvents cmdParam_BelgeNo As System.Windows.Forms.Button
    Friend WithEvents Label63 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the only field that is neither Friend nor WithEvents and does not hold a control.
    ''' Point is a structure, so until it is assigned the field holds (0,0), equal to Point.Empty.
    ''' Assigning it copies X and Y, so changing a copy leaves the field unchanged.
    ''' </summary>
    Private MousePoint As Point
End Class
