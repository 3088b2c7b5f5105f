''' <summary>
''' A plain public record for one field, holding its name, a Long number and three unvalidated text
''' settings.
''' </summary>
Public Class clsField
    Public FieldName As String
    Public FieldNo As Long
    Public Alingment As String
    Public FieldFunction As String
    Public OutputFormat As String
End Class
