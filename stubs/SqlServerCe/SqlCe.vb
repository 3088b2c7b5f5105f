' Stand-in for SQL Server Compact (System.Data.SqlServerCe): API skeleton, to be handed on to SQLite.
Namespace System.Data.SqlServerCe

    Public Enum RepairOption
        DeleteCorruptedRows = 0
        RecoverCorruptedRows = 1
    End Enum

    Public Class SqlCeConnection
        Implements IDisposable
        Public Property ConnectionString As String
        Public ReadOnly Property State As ConnectionState
            Get
                Return ConnectionState.Closed
            End Get
        End Property
        Public Sub New()
        End Sub
        Public Sub New(ByVal connStr As String)
            ConnectionString = connStr
        End Sub
        Public Sub Open()
            Throw New NotImplementedException()
        End Sub
        Public Sub Close()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeTransaction
    End Class

    Public Class SqlCeParameter
        Public Property ParameterName As String
        Public Property Value As Object
        Public Property SqlDbType As SqlDbType
        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name : Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits List(Of SqlCeParameter)
        Public Overloads Function Add(ByVal p As SqlCeParameter) As SqlCeParameter
            MyBase.Add(p) : Return p
        End Function
        Public Overloads Function Add(ByVal name As String, ByVal type As SqlDbType) As SqlCeParameter
            Return Add(New SqlCeParameter(name, Nothing) With {.SqlDbType = type})
        End Function
        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As SqlCeParameter
            Return Add(New SqlCeParameter(name, value))
        End Function
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As SqlCeParameter
            Get
                Return Find(Function(p) p.ParameterName = name)
            End Get
        End Property
    End Class

    Public Class SqlCeCommand
        Implements IDisposable
        Public Property Connection As SqlCeConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New SqlCeParameterCollection
        Public Function ExecuteReader() As SqlCeDataReader
            Throw New NotImplementedException()
        End Function
        Public Function ExecuteNonQuery() As Integer
            Throw New NotImplementedException()
        End Function
        Public Function ExecuteScalar() As Object
            Throw New NotImplementedException()
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataReader
        Implements IDisposable
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Public ReadOnly Property FieldCount As Integer
        Public ReadOnly Property IsClosed As Boolean
        Public Function Read() As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function GetName(ByVal i As Integer) As String
            Throw New NotImplementedException()
        End Function
        Public Function GetString(ByVal i As Integer) As String
            Throw New NotImplementedException()
        End Function
        Public Function GetInt32(ByVal i As Integer) As Integer
            Throw New NotImplementedException()
        End Function
        Public Sub Close()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Implements IDisposable
        Public Property SelectCommand As SqlCeCommand
        Public Sub New(ByVal selectText As String, ByVal conn As SqlCeConnection)
            SelectCommand = New SqlCeCommand With {.CommandText = selectText, .Connection = conn}
        End Sub
        Public Function Fill(ByVal dt As DataTable) As Integer
            Throw New NotImplementedException()
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeEngine
        Implements IDisposable
        Public Property LocalConnectionString As String
        Public Sub New(ByVal connStr As String)
            LocalConnectionString = connStr
        End Sub
        Public Sub CreateDatabase()
            Throw New NotImplementedException()
        End Sub
        Public Sub Compact(ByVal connStr As String)
            Throw New NotImplementedException()
        End Sub
        Public Sub Repair(ByVal connStr As String, ByVal opt As RepairOption)
            Throw New NotImplementedException()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
