Partial Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtYanEvrakSira As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtYanEvrakSeri As System.Windows.Forms.TextBox
    Friend WithEvents chkYanHesapKullanilsin As System.Windows.Forms.CheckBox
    Friend WithEvents btnFisBol As System.Windows.Forms.Button
End Class
