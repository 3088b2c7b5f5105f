''' <summary>
''' Wraps a private ArrayList so records are added, inserted and stored through clsRecord-typed
''' members, each passing straight to the list. TedarikciKodu and ToplamMiktar sit beside the list,
''' but no member here reads or updates them, so ToplamMiktar keeps whatever callers assign as
''' records come and go.
''' </summary>
Public Class clsRecordList
    Private mVar_ar As New ArrayList
    Public TedarikciKodu As String = ""
    Public ToplamMiktar As Double = 0

    ''' <summary>
    ''' Copies the records in list order into array from index on, and ArrayList throws if too few
    ''' slots remain.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer)
        mvar_ar.CopyTo(array, index)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mvar_ar.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean
        Get
            Return mvar_ar.IsSynchronized
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object
        Get
            Return mvar_ar.SyncRoot
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator
        Return mvar_ar.GetEnumerator
    End Function

    Public Function Add(ByVal value As clsRecord) As Integer
        Return mvar_ar.Add(value)
    End Function

    Public Sub Clear()
        mvar_ar.Clear()
    End Sub

    ''' <summary>
    ''' Contains, IndexOf and Remove match through Equals, and since clsRecord does not override it,
    ''' only the same instance matches, not a clone() copy.
    ''' </summary>
    Public Function Contains(ByVal value As clsRecord) As Boolean
        Return mvar_ar.Contains(value)
    End Function

    Public Function IndexOf(ByVal value As clsRecord) As Integer
        Return mvar_ar.IndexOf(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As clsRecord)
        mvar_ar.Insert(index, value)
    End Sub

    Public ReadOnly Property IsFixedSize() As Boolean
        Get
            Return mvar_ar.IsFixedSize
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            Return mvar_ar.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException on both get and set.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As clsRecord
        Get
            Return CType(mvar_ar.Item(index), clsRecord)
        End Get
        Set(ByVal value As clsRecord)
            mvar_ar.Item(index) = value
        End Set
    End Property

    Public Sub Remove(ByVal value As clsRecord)
        mvar_ar.Remove(value)
    End Sub

    Public Sub RemoveAt(ByVal index As Integer)
        mvar_ar.RemoveAt(index)
    End Sub
End Class
