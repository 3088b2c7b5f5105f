' Stand-in for SQL Server Compact (System.Data.SqlServerCe) over SQLite (Mono.Data.Sqlite): the types and members
' the program calls. SQL text is translated by SqlDialect; result sets are read whole, so readers never block other commands.
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Enum RepairOption
        DeleteCorruptedRows = 0
        RecoverCorruptedRows = 1
    End Enum

    Friend Module CeFile
        ' "Data Source = 'C:\x\db.sdf';Password = ''; max database size = 512" -> the file path, "\" as "/"
        Function PathOf(ByVal connStr As String) As String
            For Each sPart In connStr.Split(";"c)
                Dim k = sPart.IndexOf("="c)
                If k > 0 AndAlso sPart.Substring(0, k).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return sPart.Substring(k + 1).Trim.Trim("'"c, """"c).Replace("\"c, "/"c)
                End If
            Next
            Throw New ArgumentException("Data Source yok: " & connStr)
        End Function

        Function OpenFile(ByVal sPath As String) As SqliteConnection
            If Not IO.File.Exists(sPath) Then Throw New IO.FileNotFoundException("The database file cannot be found. Check the path to the database. [ File name = " & sPath & " ]", sPath)
            SqlDialect.RegisterFunctions()
            ' Only the Data Source is taken from the connection string. A Password or max database
            ' size in it is ignored, whereas SQL Server Compact requires the password of an
            ' encrypted file and refuses to grow the file past the size limit.
            Dim b As New SqliteConnectionStringBuilder With {.DataSource = sPath, .FailIfMissing = True, .Pooling = False}
            Dim c As New SqliteConnection(b.ToString)
            Try
                c.Open()
                Exec(c, "PRAGMA synchronous = OFF; SELECT COUNT(*) FROM sqlite_master")   ' reading the schema fails now on a damaged file
            Catch
                c.Dispose() : Throw
            End Try
            Return c
        End Function

        Sub Exec(ByVal c As SqliteConnection, ByVal sql As String)
            Using k = c.CreateCommand
                k.CommandText = sql
                k.ExecuteNonQuery()
            End Using
        End Sub
    End Module

    Public Class SqlCeConnection
        Implements IDisposable
        Friend Db As SqliteConnection
        Public Property ConnectionString As String
        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Db Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property
        Public Sub New()
        End Sub
        Public Sub New(ByVal connStr As String)
            ConnectionString = connStr
        End Sub
        Public Sub Open()
            If Db IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Db = CeFile.OpenFile(CeFile.PathOf(ConnectionString))
        End Sub
        ' SQLite's transaction covers the whole connection, so commands without Transaction run inside it too.
        Public Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction With {.Tx = Db.BeginTransaction()}
        End Function
        Public Sub Close()
            If Db Is Nothing Then Return
            Db.Close() : Db.Dispose() : Db = Nothing
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class SqlCeTransaction
        Friend Tx As SqliteTransaction
        Public Sub Commit()
            Tx.Commit()
        End Sub
        Public Sub Rollback()
            Tx.Rollback()
        End Sub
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
                Dim s = name.TrimStart("@"c)
                Return Find(Function(p) String.Equals(p.ParameterName.TrimStart("@"c), s, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class SqlCeCommand
        Implements IDisposable
        Public Property Connection As SqlCeConnection
        Public Property CommandText As String
        Public Property Transaction As SqlCeTransaction
        Public ReadOnly Property Parameters As New SqlCeParameterCollection

        ' The translated statement with the parameters it names; parameters it does not use are left out.
        Private Function Prepare() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Db Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim k = Connection.Db.CreateCommand
            If Transaction IsNot Nothing Then k.Transaction = Transaction.Tx
            k.CommandText = SqlDialect.Translate(CommandText)
            For Each sName In SqlDialect.ParamNames(k.CommandText)
                Dim p = Parameters(sName)
                If p Is Nothing Then k.Dispose() : Throw New InvalidOperationException("The parameterized query expects a parameter value which was not supplied: " & sName)
                ' The parameter's SqlDbType is never passed on, so the value alone decides the
                ' SQLite type. SQL Server Compact instead converts the value to the declared type.
                k.Parameters.Add(New SqliteParameter(sName, SqlDialect.ToDbValue(p.Value)))
            Next
            Return k
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using k = Prepare()
                Return k.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Using k = Prepare(), r = k.ExecuteReader()
                Return New SqlCeDataReader(r)
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Dim r = ExecuteReader()
            Return If(r.Read() AndAlso r.FieldCount > 0, r.Item(0), Nothing)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataReader
        Implements IDisposable
        Private ReadOnly sNames As New List(Of String)
        Private ReadOnly lRows As New List(Of Object())
        Private nRow As Integer = -1, bClosed As Boolean

        Friend Sub New(ByVal r As SqliteDataReader)
            Dim sDecl(r.FieldCount - 1) As String
            For i = 0 To r.FieldCount - 1
                sNames.Add(r.GetName(i)) : sDecl(i) = r.GetDataTypeName(i)
            Next
            Do While r.Read()
                Dim v(r.FieldCount - 1) As Object
                For i = 0 To v.Length - 1
                    Try
                        v(i) = SqlDialect.FromDbValue(r.GetValue(i), sDecl(i))
                    Catch ex As FormatException   ' DATETIME column holding another date text, or a number (SQL CE: days after 1900-01-01)
                        Try
                            v(i) = SqlDialect.ParseDate(r.GetString(i))
                        Catch
                            v(i) = New Date(1900, 1, 1).AddDays(r.GetDouble(i))
                        End Try
                    End Try
                Next
                lRows.Add(v)
            Loop
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Dim i = sNames.FindIndex(Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException(name)
                Return Item(i)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                If bClosed OrElse nRow < 0 OrElse nRow >= lRows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
                Return lRows(nRow)(i)
            End Get
        End Property
        Public ReadOnly Property FieldCount As Integer
            Get
                Return sNames.Count
            End Get
        End Property
        Public ReadOnly Property IsClosed As Boolean
            Get
                Return bClosed
            End Get
        End Property
        Friend ReadOnly Property Rows As List(Of Object())
            Get
                Return lRows
            End Get
        End Property
        Public Function Read() As Boolean
            If bClosed Then Throw New InvalidOperationException("The reader is closed.")
            If nRow < lRows.Count Then nRow += 1
            Return nRow < lRows.Count
        End Function
        Public Function GetName(ByVal i As Integer) As String
            Return sNames(i)
        End Function
        Public Function GetString(ByVal i As Integer) As String
            Dim v = Item(i)
            If TypeOf v Is String Then Return CStr(v)
            Throw New InvalidCastException("GetString: " & sNames(i) & " metin değil")
        End Function
        Public Function GetInt32(ByVal i As Integer) As Integer
            ' Convert.ToInt32 accepts strings, decimals and doubles, rounding the doubles. SQL
            ' Server Compact's GetInt32 throws InvalidCastException for a column that is not an
            ' int.
            Return Convert.ToInt32(Item(i))
        End Function
        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return Item(i) Is DBNull.Value
        End Function
        Public Sub Close()
            bClosed = True
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            bClosed = True
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Implements IDisposable
        Public Property SelectCommand As SqlCeCommand
        Public Sub New(ByVal selectText As String, ByVal conn As SqlCeConnection)
            SelectCommand = New SqlCeCommand With {.CommandText = selectText, .Connection = conn}
        End Sub
        ' Columns are matched by name (added when missing, typed by their first non-NULL value), in SELECT order.
        Public Function Fill(ByVal dt As DataTable) As Integer
            Dim r = SelectCommand.ExecuteReader(), nCol(r.FieldCount - 1) As Integer
            For i = 0 To r.FieldCount - 1
                Dim sName = r.GetName(i), c = dt.Columns(sName)
                If c IsNot Nothing AndAlso Array.IndexOf(nCol, c.Ordinal, 0, i) >= 0 Then sName &= i : c = Nothing
                If c Is Nothing Then
                    Dim tp = GetType(String)
                    For Each x In r.Rows
                        If Not IsDBNull(x(i)) Then tp = x(i).GetType : Exit For
                    Next
                    c = dt.Columns.Add(sName, tp)
                End If
                nCol(i) = c.Ordinal
            Next
            dt.BeginLoadData()
            For Each v In r.Rows
                Dim row = dt.NewRow
                For i = 0 To v.Length - 1
                    row(nCol(i)) = v(i)
                Next
                dt.Rows.Add(row)
            Next
            dt.EndLoadData()
            Return r.Rows.Count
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
            Dim sPath = CeFile.PathOf(LocalConnectionString)
            If IO.File.Exists(sPath) Then Throw New IO.IOException("The database file already exists. [ File name = " & sPath & " ]")
            SqliteConnection.CreateFile(sPath)
        End Sub
        ' Writes a rebuilt copy to the destination (which must not exist), or rebuilds in place when none is given.
        Public Sub Compact(ByVal connStr As String)
            Dim sDest = If(String.IsNullOrEmpty(connStr), Nothing, CeFile.PathOf(connStr))
            If sDest IsNot Nothing AndAlso IO.File.Exists(sDest) Then Throw New IO.IOException("The database file already exists. [ File name = " & sDest & " ]")
            Using c = CeFile.OpenFile(CeFile.PathOf(LocalConnectionString))
                CeFile.Exec(c, If(sDest Is Nothing, "VACUUM", "VACUUM INTO '" & sDest.Replace("'", "''") & "'"))
                c.Close()
            End Using
        End Sub
        Public Sub Repair(ByVal connStr As String, ByVal opt As RepairOption)
            ' The RepairOption is ignored, and the file is only compacted. SQL Server Compact
            ' would delete or recover the damaged rows according to that option.
            Compact(connStr)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
