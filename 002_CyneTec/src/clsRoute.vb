''' <summary>
''' Plain data holder of four public Integer fields, each zero until assigned, with no validation.
''' </summary>
Public Class clsRoute

    Public ZiyaretPeryodu As Integer
    Public ZiyaretGunu As Integer
    Public ZiyaretHaftasi As Integer
    Public AdresNo As Integer

End Class
