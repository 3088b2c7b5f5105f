''' <summary>
''' Plain record holding a column name plus five public integer fields, with no behavior.
''' </summary>
Public Class clsSyscolumns
    Public columnName As String
    Public xtype As Integer
    Public length As Integer
    Public colid As Integer
    Public colorder As Integer
    Public isnullable As Integer

End Class
