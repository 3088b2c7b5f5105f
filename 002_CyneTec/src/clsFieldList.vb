''' <summary>
''' clsFieldL holds one named field's type, value, default value, size and bEklendi flag, and
''' clsFieldList keeps such items in an untyped ArrayList with add, count, remove and typed indexed
''' access. Dispose on either class blanks its state.
''' </summary>
Public Class clsFieldL
    Implements IDisposable

    Public sName As String = ""
    Public sType As String = ""
    Public sValue As String = ""
    Public sDefaultValue As String = ""
    Public nDefinedSize As Integer = 0
    Public bEklendi As Boolean = True


    Sub New()

    End Sub

    ''' <summary>
    ''' When the optional arguments are left out, bEklendi stays True and nDefinedSize stays 0, the
    ''' same as the field initialisers.
    ''' </summary>
    Sub New(ByVal pName As String, ByVal pType As String, ByVal pValue As String, ByVal pDefaultValue As String, Optional ByVal pEklendi As Boolean = True, Optional ByVal pDefinedSize As Integer = 0)
        sName = pName
        sType = pType
        sValue = pValue
        sDefaultValue = pDefaultValue
        nDefinedSize = pDefinedSize
        bEklendi = pEklendi
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        sName = Nothing
        sType = Nothing
        sValue = Nothing
        sDefaultValue = Nothing
        nDefinedSize = Nothing
        bEklendi = Nothing
    End Sub
End Class

Public Class clsFieldList
    Implements IDisposable

    Dim list As ArrayList

    Sub New()
        list = New ArrayList
    End Sub
    ''' <summary>
    ''' The caller's ArrayList object itself is kept, so later additions, removals and Dispose also
    ''' change the caller's list.
    ''' </summary>
    Sub New(ByRef pList As ArrayList)
        list = pList
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing first empties a list shared through the second constructor, and after this
        ' every member call meets a Nothing list.
        list.Clear()
        list = Nothing
    End Sub
    Public Sub Add(ByRef pItem As clsFieldL)
        list.Add(pItem)
    End Sub
    Public Function Count() As Integer
        Return list.Count
    End Function
    Public Sub Remove(ByVal pIndex As Integer)
        list.RemoveAt(pIndex)
    End Sub
    Public Sub Remove(ByRef pItem As clsFieldL)
        list.Remove(pItem)
    End Sub
    Public Function Item(ByVal pIndex As Integer) As clsFieldL
        ' The cast throws if an element is not a clsFieldL, which can happen with a list supplied
        ' by the caller.
        Return CType(list(pIndex), clsFieldL)
    End Function
End Class
