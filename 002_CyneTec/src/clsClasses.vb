''' <summary>
''' Two plain holders of public fields, with no methods or logic.
''' </summary>
Public Class clsVariants
    Public Variant_ As String
    Public Value As String
End Class

Public Class clsVergi
    Public vergino As Long
    Public yuzde As Double
    Public aciklama As String
End Class
