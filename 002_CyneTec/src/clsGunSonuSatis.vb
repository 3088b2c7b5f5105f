''' <summary>
''' Plain data holder with no logic: public fields for a stock code, name and quantity, plus
''' separate Satir-level and Fis-level amounts.
''' </summary>
Public Class clsGunSonuSatis
    Public sStokKod As String
    Public sStokIsim As String
    Public mMiktar As Double
    Public mAraToplamSatir As Double
    Public mTutarKdvSatir As Double
    Public mTutarSatir As Double
    Public mAraToplamFis As Double
    Public mTutarFis As Double
    Public mTutarKdvFis As Double
End Class
