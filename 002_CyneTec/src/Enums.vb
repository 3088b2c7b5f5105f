''' <summary>
''' Defines integer codes used across the program: a field data type tag, document families and
''' their subtypes, product editions, print templates, and transfer, stock-tracking and
''' data-location flags. Each document subtype code sits in the hundreds range of its family in
''' typAnaEvrakTuru, so family 100 holds 101 to 121 and family 200 holds 201 to 218. A member given
''' an explicit value starts a run, and the members after it count up by one. The single-member
''' enums name one value that other code compares against.
''' </summary>
Public Enum eType
    _STRING
    _INTEGER
    _DECIMAL
    _DATETIME
End Enum

''' <summary>
''' Family codes step by 100. AmbarDepolarArasiSiparisFisi uses 1000, so its subtype 1001 stays
''' outside the 300 range.
''' </summary>
Public Enum typAnaEvrakTuru
    Fatura = 100
    Irsaliye = 200
    AmbarFisi = 300
    AmbarDepolarArasiSiparisFisi = 1000
    Siparis = 400
    CariKart = 500
    SenetKarsiligiNakitTahsilat = 600
    Sayim = 700
    HizmetMasraf = 800
    TahsilatMakbuzu = 900
    StokKart = 1100
    UretimFisi = 1200
    Diger = 9000
End Enum

Public Enum typEvrakTuru

    ''' <summary>
    ''' The members after this one have no value of their own and count on from 101: 102, 103 and so
    ''' on, up to Fatura_AcikIhracat at 121.
    ''' </summary>
    Fatura_AcikToptanSatis = 101

    Fatura_AcikPerakendeSatis
    Fatura_AcikHizmetSatis
    Fatura_AcikIhracKayitliMalSatis

    Fatura_KapaliToptanSatis
    Fatura_KapaliPerakendeSatis
    Fatura_KapaliHizmetSatis
    Fatura_KapaliIhracKayitliMalSatis

    Fatura_AcikToptanSatisIade
    Fatura_AcikPerakendeSatisIade
    Fatura_AcikIhracKayitliMalSatisIade

    Fatura_KapaliToptanSatisIade
    Fatura_KapaliPerakendeSatisIade
    Fatura_KapaliIhracKayitliMalSatisIade

    Fatura_AcikToptanIadeAlis
    Fatura_AcikPerakendeIadeAlis
    Fatura_AcikIhracKayitliMalIadeAlis

    Fatura_KapaliToptanIadeAlis
    Fatura_KapaliPerakendeIadeAlis
    Fatura_KapaliIhracKayitliMalIadeAlis
    Fatura_AcikIhracat

    Irsaliye_ToptanSatis = 201
    Irsaliye_PerakendeSatis
    Irsaliye_IhracKayitliMalSatis
    Irsaliye_KonsinyeSevk

    Irsaliye_ToptanIadeAlis
    Irsaliye_PerakendeIadeAlis
    Irsaliye_IhracKayitliMalIadeAlis
    Irsaliye_KonsinyeIadeAlis

    Irsaliye_ToptanAlis
    Irsaliye_PerakendeAlis
    Irsaliye_IhracKayitliMalAlis
    Irsaliye_Ithalat
    Irsaliye_KonsinyeAlis

    Irsaliye_ToptanIadeCikis
    Irsaliye_PerakendeIadeCikis
    Irsaliye_IhracKayitliMalIadeCikis
    Irsaliye_KonsinyeIadeCikis
    Irsaliye_TopluIadeCikis

    AmbarFisi_DepolarArasiSevkFisi = 301
    ''' <summary>
    ''' This member is set to 1001 to match its own family, so the next member sets 303 itself. 302
    ''' is unused, and 304 and 305 follow.
    ''' </summary>
    AmbarFisi_DepolarArasiSiparisFisi = 1001
    AmbarFisi_DepolarArasiSatisFisi = 303
    AmbarFisi_StokVirmanFisi
    AmbarFisi_SarfCikisAmbarFisi

    Siparis_NormalAlinanSiparisFisi = 401
    Siparis_ProformaMalKabulVerilenSiparisFisi
    Siparis_NormalMalKabulVerilenSiparisFisi
    Siparis_IhracatAlinanSiparisFisi

    CariKart_CariKart = 501

    Sayim_Sayim = 701

    Masraf_AcikGider = 801
    Masraf_KasadanOdenenKapaliGider = 802
    Masraf_BankadanOdenenKapaliGider = 803
    Masraf_Masraf = 804

    ''' <summary>
    ''' Masraf_Masraf and this member both equal 804, so they compare equal and cannot be told apart
    ''' by value. Hizmet_AlisSozlesmesi becomes 805.
    ''' </summary>
    Hizmet_SatisSozlesmesi = 804
    Hizmet_AlisSozlesmesi

    Tahsilat_Tahsilat = 901
    Tahsilat_Cek = 902
    Tahsilat_Senet = 903

    EtiketBasimi = 9001

    'IS EMİRLERİ
    IsEmirleri_UrunGirisFisi = 1201
    IsEmirleri_UretimeCikisFisi = 1202

End Enum

Public Enum typUrun
    DEMO = 101
    NONE = 100
    ''' <summary>
    ''' FULL follows NONE and takes 101, the same value as DEMO, so a stored 101 matches both. SICAK
    ''' through DEPO run from 102 to 106.
    ''' </summary>
    FULL
    SICAK
    P103
    P104
    P105
    DEPO
End Enum

Public Enum typYazdirmaSablonu
    CariTahsilat = 9001
    GunSonu = 9002
    GunSonuSatis = 9003
    Etiket = 9004
End Enum

''' <summary>
''' Local bTransfer states of downloaded orders and size lines (frmGuncelle.SiparisIndir and
''' frmGuncelle.VerilenSiparisBakiyeRoot): -1 downloaded, -2 touched by a delivery on this device.
''' </summary>
Public Enum ECommRetCode
    iSUCCESS = -1
    iIN_PROCESS = -2
End Enum

''' <summary>
''' Stock card flags as frmFisItem.FormEditKaydet compares them: sto_bedenli_takip / sto_renkDetayli 0 means
''' no size / colour tracking, sto_detay_takip 2 means batch and lot, sth_tip 1 is an incoming line.
''' </summary>
Public Enum enmBedenliTakip
    Farksiz = 0
End Enum

Public Enum enmRenkDetayli
    Farksiz = 0
End Enum

Public Enum enmStokDetayTakip
    Parti_Lot_BedenRenk = 2
End Enum

Public Enum enmHarTip
    giris = 1
End Enum

''' <summary>
''' Where cards are read from; the value of glb_OnlineCariKart (0 local, 1 server).
''' </summary>
Public NotInheritable Class Enums
    Public Enum enmDataLocation
        iLocal = 0
    End Enum
End Class
