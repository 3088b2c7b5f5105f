''' <summary>
''' A plain record of a name, start character, length and variable, with no behaviour.
''' </summary>
Public Class clsPrnData
    Public sName As String
    Public nStartCharacter As Integer
    Public nLength As Integer
    Public sVariable As String
End Class
