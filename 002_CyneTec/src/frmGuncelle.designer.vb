Partial Class frmGuncelle
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdStokDepoTanitimKartlariIndir As System.Windows.Forms.Button
    Friend WithEvents lblStokDepoTanitimKartlari As System.Windows.Forms.Label
    Friend WithEvents btnSipSevkSil As System.Windows.Forms.Button
    Friend WithEvents btnDepolarArasiSiparisSil As System.Windows.Forms.Button
    Friend WithEvents btnVerilenSiparisSil As System.Windows.Forms.Button
    Friend WithEvents chkDownloadSysObjects As System.Windows.Forms.CheckBox
    Friend WithEvents chkSatisSartlari As System.Windows.Forms.CheckBox
    Friend WithEvents btnSatisSartlariIndir As System.Windows.Forms.Button
    Friend WithEvents chkCariHesapHareketleri As System.Windows.Forms.CheckBox
End Class
