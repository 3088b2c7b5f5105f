' Carries one line's values as public fields with no methods, so callers must keep related values
' consistent themselves.
Imports System.Net.Sockets


Public Class clsItemList
    Public Miktar As Double
    Public BirimFiyat As Double
    ''' <summary>
    ''' Both start at zero; nothing here derives them from other fields.
    ''' </summary>
    Public Tutar, Vergi As Double
    Public Barkod As String

    Public Iskonto1 As Double
    Public Iskonto2 As Double
    Public Iskonto3 As Double
    Public Iskonto4 As Double
    Public Iskonto5 As Double
    Public Iskonto6 As Double
    ''' <summary>
    ''' Stored separately from matching Iskonto fields; neither updates the other.
    ''' </summary>
    Public Iskonto1Yuzde As Double
    Public Iskonto2Yuzde As Double
    Public Iskonto3Yuzde As Double
    Public Iskonto4Yuzde As Double
    Public Iskonto5Yuzde As Double
    Public Iskonto6Yuzde As Double
    Public IskontoAciklama As String

    Public StokIskonto As Double

    Public StokKodu As String
    Public StokIsmi As String
    Public StokKisaIsmi As String
    Public Birim As String
    Public VergiYuzde As Double

End Class
