Partial Class frmAyarlar
  Inherits System.Windows.Forms.Form

  Friend WithEvents chkSatinAlmaSarlariDetayliOlarakFiseYansisin As System.Windows.Forms.CheckBox
  Friend WithEvents btnParam_FislerSoruSorulmadanYazdirilsin As System.Windows.Forms.Button
  Friend WithEvents Label103 As System.Windows.Forms.Label
  Friend WithEvents chkFislerSoruSorulmadanYazdirilsin As System.Windows.Forms.CheckBox
  Friend WithEvents btnParam_EtiketBasimindaOtomatikKayitYapilsin As System.Windows.Forms.Button
  Friend WithEvents Label104 As System.Windows.Forms.Label
  Friend WithEvents chkEtiketBasimindaOtomatikKayitYapilsin As System.Windows.Forms.CheckBox
  Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents rbDBServisHicbirzaman As System.Windows.Forms.RadioButton
  Friend WithEvents rbDBServisGundeBirYapilsin As System.Windows.Forms.RadioButton
  Friend WithEvents rbDBServisAydaBirYapilsin As System.Windows.Forms.RadioButton
  Friend WithEvents rbDBServis15GundeBirYapilsin As System.Windows.Forms.RadioButton
  Friend WithEvents rbDBServisHaftadaBirYapilsin As System.Windows.Forms.RadioButton
  Friend WithEvents rbDBServisHerGuncellemedeYapilsin As System.Windows.Forms.RadioButton
  Friend WithEvents Label105 As System.Windows.Forms.Label
  Friend WithEvents btnParam_YedekliCalismaEtkin As System.Windows.Forms.Button
  Friend WithEvents Label106 As System.Windows.Forms.Label
  Friend WithEvents chkYedekliCalismaEtkin As System.Windows.Forms.CheckBox
  Friend WithEvents btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin As System.Windows.Forms.Button
  Friend WithEvents Label107 As System.Windows.Forms.Label
  Friend WithEvents chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin As System.Windows.Forms.CheckBox
  Friend WithEvents btnParam_OzelBirimliBarkodKullanilsin As System.Windows.Forms.Button
  Friend WithEvents Label108 As System.Windows.Forms.Label
  Friend WithEvents chkOzelBirimliBarkodKullanilsin As System.Windows.Forms.CheckBox
  Friend WithEvents btnParam_PersonelEpostaAdresiniSifreOlarakKullan As System.Windows.Forms.Button
  Friend WithEvents Label109 As System.Windows.Forms.Label
  Friend WithEvents chkPersonelEpostaAdresiniSifreOlarakKullan As System.Windows.Forms.CheckBox
  Friend WithEvents btnParam_ProgramAcilisindaPersonelSorulsun As System.Windows.Forms.Button
  Friend WithEvents Label110 As System.Windows.Forms.Label
  Friend WithEvents chkProgramAcilisindaPersonelSorulsun As System.Windows.Forms.CheckBox
  Friend WithEvents btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet As System.Windows.Forms.Button
  Friend WithEvents Label39 As System.Windows.Forms.Label
  Friend WithEvents chkUrunOkuturkenFisBilgisiniDosyayaKaydet As System.Windows.Forms.CheckBox
  Friend WithEvents txtServer As System.Windows.Forms.TextBox

  Public Sub New()
    InitializeComponent()
    Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
    Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
  End Sub

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    MyBase.Dispose(disposing)
  End Sub

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtRptFatura As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtRptIrsaliye As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtRptCariDokum As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtRptAmbarFisi As System.Windows.Forms.TextBox
    Friend WithEvents chkFiyatBlok As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlineCariKart As System.Windows.Forms.CheckBox
    Friend WithEvents chkGruplaTumu As System.Windows.Forms.CheckBox
    Friend WithEvents chkGruplaIrsaliye As System.Windows.Forms.CheckBox
    Friend WithEvents chkGruplaFatura As System.Windows.Forms.CheckBox
    Friend WithEvents chkGruplaSiparis As System.Windows.Forms.CheckBox
    Friend WithEvents chkGruplaAmbarFisi As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkBarAnaBirimeCevir As System.Windows.Forms.CheckBox
    Friend WithEvents chkYeniBarkodTanimla As System.Windows.Forms.CheckBox
    Friend WithEvents chkBarkodVarsaDevamGoster As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlineKasaHareket As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlineStokKarti As System.Windows.Forms.CheckBox
    Friend WithEvents chkSiparisSecimi As System.Windows.Forms.CheckBox
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtRptSiparis As System.Windows.Forms.TextBox
    Friend WithEvents chkSonFisiHemenGonder As System.Windows.Forms.CheckBox
    Friend WithEvents cboDovizTuru As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chkRootTakibi As System.Windows.Forms.CheckBox
    Friend WithEvents txtEndCariKod As System.Windows.Forms.TextBox
    Friend WithEvents txtStartCariKod As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
