' Stand-in for the ERP's SQL Server: a TDS 7.4 server on 127.0.0.1 for Mono's System.Data.SqlClient.
' Each client gets its own thread and its own SQLite connection; SqlBatchRunner runs the T-SQL.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Accepts TDS connections on the loopback address and gives each client a TdsSession on its own
''' background thread. The session joins a request's packets and passes batches, sp_executesql calls
''' and transaction requests to its SqlBatchRunner. It then splits the TdsWriter's answer into
''' packets of the negotiated size.
''' </summary>
Module Program

    ' SqlServerStandIn.exe [port] [dbfile]
    Function Main(ByVal args As String()) As Integer
        Dim nPort As Integer = 1433
        Dim sDbFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "erp.db")
        If args.Length > 0 Then nPort = CInt(args(0))
        If args.Length > 1 Then sDbFile = Path.GetFullPath(args(1).Replace("\"c, "/"c))
        SqlBatchRunner.PrepareDatabase(sDbFile)
        Dim oListener As New TcpListener(IPAddress.Loopback, nPort)
        oListener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & nPort)
        Do
            Dim oSession As New TdsSession(oListener.AcceptTcpClient(), sDbFile)
            Dim oThread As New Thread(AddressOf oSession.Run)
            oThread.IsBackground = True
            oThread.Start()
        Loop
    End Function

End Module

' One client connection: reads TDS messages, answers each with one tabular-result message.
Public Class TdsSession

    Private ReadOnly oClient As TcpClient
    Private ReadOnly oStream As NetworkStream
    Private ReadOnly sDbFile As String
    Private nPacketSize As Integer = 4096
    Private oRunner As SqlBatchRunner

    Public Sub New(ByVal client As TcpClient, ByVal dbFile As String)
        oClient = client : oStream = client.GetStream() : sDbFile = dbFile
    End Sub

    Public Sub Run()
        Try
            Do
                Dim nType As Integer, nStatus As Integer
                Dim aData As Byte() = ReadMessage(nType, nStatus)
                If aData Is Nothing Then Exit Do
                Dim w As New TdsWriter
                If (nStatus And &H8) <> 0 AndAlso oRunner IsNot Nothing Then oRunner.Reset()
                Try
                    Select Case nType
                        Case &H12 ' PRELOGIN: VERSION, ENCRYPTION = not supported, INSTOPT, MARS
                            w.Bytes(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                                15, 0, 7, &HD0, 0, 0, 2, 0, 0})
                        Case &H10 : Login(aData, w)
                        Case &H1 ' SQL batch
                            Dim nPos As Integer = BitConverter.ToInt32(aData, 0)
                            oRunner.Run(Encoding.Unicode.GetString(aData, nPos, aData.Length - nPos), New Dictionary(Of String, Object), w, False)
                        Case &H3 : Rpc(aData, w)
                        Case &HE : oRunner.TransactionRequest(BitConverter.ToUInt16(aData, BitConverter.ToInt32(aData, 0)), w)
                        Case &H6 : w.Done(&HFD, &H20, 0, 0) ' attention: the request before it is already answered
                        Case Else : Throw New NotSupportedException("packet type " & nType)
                    End Select
                Catch ex As Exception When Not TypeOf ex Is IOException ' a message this stand-in cannot read
                    w = New TdsWriter
                    w.ErrorToken(4002, 16, "The incoming tabular data stream (TDS) protocol stream is incorrect: " & ex.Message)
                    w.Done(&HFD, 2, 0, 0)
                End Try
                Send(w.Buf.ToArray())
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Finally
            If oRunner IsNot Nothing Then oRunner.Close()
            oClient.Close()
        End Try
    End Sub

    ' Joins the packets of one message; Nothing when the client has gone.
    Private Function ReadMessage(ByRef nType As Integer, ByRef nStatus As Integer) As Byte()
        Dim oMsg As New MemoryStream
        Dim aHead(7) As Byte
        Dim nFirstStatus As Integer = -1
        Do
            If Not ReadExact(aHead, 8) Then Return Nothing
            nType = aHead(0) : nStatus = aHead(1)
            If nFirstStatus < 0 Then nFirstStatus = nStatus
            Dim aBody(aHead(2) * 256 + aHead(3) - 9) As Byte
            If Not ReadExact(aBody, aBody.Length) Then Return Nothing
            oMsg.Write(aBody, 0, aBody.Length)
        Loop Until (nStatus And 1) <> 0
        nStatus = nFirstStatus
        Return oMsg.ToArray()
    End Function

    Private Function ReadExact(ByVal aBuf As Byte(), ByVal nCount As Integer) As Boolean
        Dim nDone As Integer = 0
        While nDone < nCount
            Dim n As Integer = oStream.Read(aBuf, nDone, nCount - nDone)
            If n <= 0 Then Return False
            nDone += n
        End While
        Return True
    End Function

    Private Sub Send(ByVal aData As Byte())
        Dim nMax As Integer = nPacketSize - 8, nPos As Integer = 0, nId As Integer = 1
        Do
            Dim n As Integer = Math.Min(nMax, aData.Length - nPos)
            Dim bLast As Boolean = nPos + n >= aData.Length
            Dim aPkt(n + 7) As Byte
            ' Bytes 4 and 5 of the header stay zero, where SQL Server puts the session's SPID.
            aPkt(0) = 4 : aPkt(1) = CByte(If(bLast, 1, 0)) : aPkt(2) = CByte((n + 8) >> 8) : aPkt(3) = CByte((n + 8) And 255)
            aPkt(6) = CByte(nId And 255)
            Array.Copy(aData, nPos, aPkt, 8, n)
            oStream.Write(aPkt, 0, aPkt.Length)
            nPos += n : nId += 1
            If bLast Then Exit Do
        Loop
    End Sub

    ' LOGIN7: any user is let in; the database name is echoed (one SQLite file holds every database).
    Private Sub Login(ByVal d As Byte(), ByVal w As TdsWriter)
        Dim nAsked As Integer = BitConverter.ToInt32(d, 8)
        Dim sDb As String = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), 2 * BitConverter.ToUInt16(d, 70))
        If sDb = "" Then sDb = "master"
        oRunner = New SqlBatchRunner(sDbFile)
        w.EnvChange(1, TdsWriter.EnvString(sDb), TdsWriter.EnvString("master"))
        w.EnvChange(7, TdsWriter.EnvBinary(TdsWriter.Collation), New Byte() {0})
        If nAsked >= 512 AndAlso nAsked <= 32767 Then nPacketSize = nAsked
        w.EnvChange(4, TdsWriter.EnvString(CStr(nPacketSize)), TdsWriter.EnvString("4096"))
        Dim oAck As New TdsWriter
        oAck.B(1) : oAck.Bytes(New Byte() {&H74, 0, 0, 4}) : oAck.BVarChar("Microsoft SQL Server") : oAck.Bytes(New Byte() {15, 0, 7, &HD0})
        w.B(&HAD) : w.U16(CInt(oAck.Buf.Length)) : w.Bytes(oAck.Buf.ToArray())
        w.Done(&HFD, 0, 0, 0)
    End Sub

    ' RPC: only sp_executesql (ProcID 10), as SqlCommand sends it for a text command with parameters.
    Private Sub Rpc(ByVal d As Byte(), ByVal w As TdsWriter)
        Dim r As New TdsReader(d)
        r.Pos = BitConverter.ToInt32(d, 0)
        Dim nNameLen As Integer = r.U16()
        Dim sProc As String = If(nNameLen = &HFFFF, CStr(r.U16()), r.Chars(nNameLen))
        r.U16() ' option flags
        Dim sSql As String = Nothing
        Dim oParams As New Dictionary(Of String, Object)
        Dim nIndex As Integer = 0
        While r.Pos < d.Length
            Dim sName As String = r.Chars(r.B())
            r.B() ' status flags
            Dim v As Object = r.Value()
            ' The second parameter, sp_executesql's declaration list, is skipped, so each
            ' parameter's type comes only from its TDS value. SQL Server checks the values against
            ' those declarations.
            If nIndex = 0 Then
                sSql = CStr(v)
            ElseIf nIndex > 1 Then
                oParams(sName.ToLowerInvariant()) = v
            End If
            nIndex += 1
        End While
        If sProc <> "10" AndAlso String.Compare(sProc, "sp_executesql", True) <> 0 Then
            w.ErrorToken(2812, 16, "Could not find stored procedure '" & sProc & "'.")
            w.Done(&HFE, 2, 0, 0)
            Return
        End If
        ' No RETURNVALUE token is ever written, so OUTPUT parameters come back unchanged, while
        ' SQL Server returns their new values.
        oRunner.Run(sSql, oParams, w, True)
    End Sub

End Class

' Reads TYPE_INFO and values of RPC parameters.
Public Class TdsReader

    Private ReadOnly d As Byte()
    Public Pos As Integer

    Public Sub New(ByVal data As Byte())
        d = data
    End Sub

    Public Function B() As Integer
        Pos += 1 : Return d(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(d, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(d, Pos - 4)
    End Function
    Public Function Take(ByVal n As Integer) As Byte()
        Dim a(n - 1) As Byte
        Array.Copy(d, Pos, a, 0, n) : Pos += n
        Return a
    End Function
    Public Function Chars(ByVal n As Integer) As String
        Return Encoding.Unicode.GetString(Take(2 * n))
    End Function

    Private Function UIntOf(ByVal a As Byte()) As Long
        Dim n As Long = 0
        For i As Integer = a.Length - 1 To 0 Step -1
            n = n * 256 + a(i)
        Next
        Return n
    End Function

    ' TYPE_INFO then the value, as a .NET value (DBNull for NULL).
    Public Function Value() As Object
        Dim nType As Integer = B()
        Select Case nType
            Case &H30, &H34, &H38, &H7F, &H32, &H3E, &H3B, &H3D, &H3A, &H7A, &H3C ' fixed-length types
                Dim nLen As Integer = Select1(nType, &H30, 1, &H32, 1, &H34, 2, &H38, 4, &H3B, 4, &H3A, 4, &H7A, 4, 8)
                Return Fixed(nType, Take(nLen))
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24 ' INTN BITN FLTN DATETIMN MONEYN GUID
                B()
                Dim nLen As Integer = B()
                If nLen = 0 Then Return DBNull.Value
                Dim a As Byte() = Take(nLen)
                Select Case nType
                    Case &H26 : Return Fixed(Select1(nLen, 1, &H30, 2, &H34, 4, &H38, &H7F), a)
                    Case &H68 : Return a(0) <> 0
                    Case &H6D : Return Fixed(If(nLen = 4, &H3B, &H3E), a)
                    Case &H6F : Return Fixed(If(nLen = 4, &H3A, &H3D), a)
                    Case &H6E : Return Fixed(If(nLen = 4, &H7A, &H3C), a)
                    Case Else : Return New Guid(a)
                End Select
            Case &H6A, &H6C ' DECIMALN / NUMERICN
                B() : B()
                Dim nScale As Integer = B()
                Dim nLen As Integer = B()
                If nLen = 0 Then Return DBNull.Value
                Dim nSign As Integer = B()
                Dim a As Byte() = Take(nLen - 1)
                Dim dVal As Decimal = 0
                For i As Integer = a.Length - 1 To 0 Step -1
                    dVal = dVal * 256 + a(i)
                Next
                dVal = dVal / CDec(Math.Pow(10, nScale))
                Return If(nSign = 0, -dVal, dVal)
            Case &H28, &H29, &H2A, &H2B ' DATEN TIMEN DATETIME2N DATETIMEOFFSETN
                Dim nScale As Integer = If(nType = &H28, 0, B())
                Dim nLen As Integer = B()
                If nLen = 0 Then Return DBNull.Value
                Dim nTimeLen As Integer = If(nType = &H28, 0, If(nScale <= 2, 3, If(nScale <= 4, 4, 5)))
                Dim nTicks As Long = CLng(UIntOf(Take(nTimeLen)) * Math.Pow(10, 7 - nScale))
                If nType = &H29 Then Return New TimeSpan(nTicks)
                Dim dt As Date = New Date(1, 1, 1).AddDays(UIntOf(Take(3))).AddTicks(nTicks)
                If nType = &H2B Then dt = dt.AddMinutes(CShort(U16()))
                Return dt
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' (N)VARCHAR, (N)CHAR, VARBINARY, BINARY
                Dim nMax As Integer = U16()
                Dim bText As Boolean = nType <> &HA5 AndAlso nType <> &HAD
                If bText Then Take(5)
                Dim a As Byte()
                If nMax = &HFFFF Then
                    a = Plp()
                Else
                    Dim nLen As Integer = U16()
                    a = If(nLen = &HFFFF, Nothing, Take(nLen))
                End If
                If a Is Nothing Then Return DBNull.Value
                If Not bText Then Return a
                ' CHAR and VARCHAR bytes are decoded with the process's default encoding, and the
                ' five collation bytes skipped above are ignored; SQL Server uses the collation's
                ' code page.
                Return If(nType = &HE7 OrElse nType = &HEF, Encoding.Unicode.GetString(a), Encoding.Default.GetString(a))
            Case &H63, &H23, &H22 ' NTEXT TEXT IMAGE
                I32()
                If nType <> &H22 Then Take(5)
                Dim nLen As Integer = I32()
                If nLen = -1 Then Return DBNull.Value
                Dim a As Byte() = Take(nLen)
                Return If(nType = &H63, Encoding.Unicode.GetString(a), If(nType = &H23, CObj(Encoding.Default.GetString(a)), a))
            Case &H1F : Return DBNull.Value
        End Select
        Throw New NotSupportedException("TDS type 0x" & Hex(nType))
    End Function

    ' Select1(key, k1, v1, k2, v2, ..., default)
    Private Shared Function Select1(ByVal nKey As Integer, ByVal ParamArray a As Integer()) As Integer
        For i As Integer = 0 To a.Length - 2 Step 2
            If a(i) = nKey Then Return a(i + 1)
        Next
        Return a(a.Length - 1)
    End Function

    Private Shared Function Fixed(ByVal nType As Integer, ByVal a As Byte()) As Object
        Select Case nType
            Case &H30 : Return CInt(a(0))
            Case &H32 : Return a(0) <> 0
            Case &H34 : Return CInt(BitConverter.ToInt16(a, 0))
            Case &H38 : Return BitConverter.ToInt32(a, 0)
            Case &H7F : Return BitConverter.ToInt64(a, 0)
            Case &H3B : Return CDbl(BitConverter.ToSingle(a, 0))
            Case &H3E : Return BitConverter.ToDouble(a, 0)
            Case &H3A : Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(a, 0)).AddMinutes(BitConverter.ToUInt16(a, 2))
            Case &H3D : Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(a, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(a, 4) / 0.3))
            Case &H7A : Return BitConverter.ToInt32(a, 0) / 10000D
            Case Else : Return ((CLng(BitConverter.ToInt32(a, 0)) << 32) + BitConverter.ToUInt32(a, 4)) / 10000D
        End Select
    End Function

    Private Function Plp() As Byte()
        Dim nTotal As Long = BitConverter.ToInt64(d, Pos) : Pos += 8
        If nTotal = -1 Then Return Nothing
        Dim oBuf As New MemoryStream
        Do
            Dim nChunk As Integer = I32()
            If nChunk = 0 Then Exit Do
            oBuf.Write(d, Pos, nChunk) : Pos += nChunk
        Loop
        Return oBuf.ToArray()
    End Function

End Class

' Builds the tokens of one answer: ENVCHANGE, LOGINACK, ERROR, COLMETADATA/ROW, DONE.
Public Class TdsWriter

    Public ReadOnly Buf As New MemoryStream
    Private ReadOnly W As New BinaryWriter(Buf)
    ' Turkish_CI_AS: LCID 0x041F, ignore case, kana and width
    Public Shared ReadOnly Collation As Byte() = {&H1F, &H4, &HD0, 0, 0}

    Public Sub B(ByVal v As Integer)
        W.Write(CByte(v And 255))
    End Sub
    Public Sub U16(ByVal v As Integer)
        W.Write(CUShort(v And &HFFFF))
    End Sub
    Public Sub I32(ByVal v As Integer)
        W.Write(v)
    End Sub
    Public Sub I64(ByVal v As Long)
        W.Write(v)
    End Sub
    Public Sub Bytes(ByVal a As Byte())
        W.Write(a)
    End Sub
    Public Sub BVarChar(ByVal s As String)
        B(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Shared Function EnvString(ByVal s As String) As Byte()
        Dim a As Byte() = Encoding.Unicode.GetBytes(s)
        Dim r(a.Length) As Byte
        r(0) = CByte(s.Length) : a.CopyTo(r, 1)
        Return r
    End Function
    Public Shared Function EnvBinary(ByVal a As Byte()) As Byte()
        Dim r(a.Length) As Byte
        r(0) = CByte(a.Length) : a.CopyTo(r, 1)
        Return r
    End Function

    Public Sub EnvChange(ByVal nType As Integer, ByVal aNew As Byte(), ByVal aOld As Byte())
        B(&HE3) : U16(1 + aNew.Length + aOld.Length) : B(nType) : Bytes(aNew) : Bytes(aOld)
    End Sub

    ' nToken: &HFD DONE, &HFE DONEPROC, &HFF DONEINPROC; status 1 more, 2 error, &H10 count, &H20 attention
    Public Sub Done(ByVal nToken As Integer, ByVal nStatus As Integer, ByVal nCmd As Integer, ByVal nCount As Long)
        B(nToken) : U16(nStatus) : U16(nCmd) : I64(nCount)
    End Sub

    Public Sub ErrorToken(ByVal nNumber As Integer, ByVal nClass As Integer, ByVal sMsg As String)
        Dim o As New TdsWriter
        o.I32(nNumber) : o.B(1) : o.B(nClass) : o.U16(sMsg.Length) : o.Bytes(Encoding.Unicode.GetBytes(sMsg))
        ' The server name is fixed and the state and line number are always 1. SQL Server reports
        ' its own name and the line of the batch that failed.
        o.BVarChar("SQLSTANDIN") : o.BVarChar("") : o.I32(1)
        B(&HAA) : U16(CInt(o.Buf.Length)) : Bytes(o.Buf.ToArray())
    End Sub

    ' Column kinds: bit, int (size 1/2/4/8), float, decimal, datetime, guid, binary, string, maxstring.
    Private Shared Function DeclKind(ByVal sDecl As String, ByRef nSize As Integer) As String
        sDecl = sDecl.ToLowerInvariant()
        nSize = If(sDecl.StartsWith("tinyint"), 1, If(sDecl.StartsWith("smallint"), 2, If(sDecl.StartsWith("bigint"), 8, 4)))
        If sDecl.Contains("int") Then Return "int"
        If sDecl.StartsWith("bit") OrElse sDecl.StartsWith("bool") Then Return "bit"
        If sDecl.Contains("float") OrElse sDecl.Contains("real") OrElse sDecl.Contains("double") Then Return "float"
        If sDecl.StartsWith("dec") OrElse sDecl.StartsWith("numeric") OrElse sDecl.Contains("money") Then Return "decimal"
        If sDecl.Contains("date") OrElse sDecl.Contains("time") Then Return "datetime"
        If sDecl.StartsWith("uniqueidentifier") Then Return "guid"
        If sDecl.Contains("image") OrElse sDecl.Contains("binary") OrElse sDecl.Contains("blob") Then Return "binary"
        Return "string"
    End Function

    Private Shared Function ValueKind(ByVal v As Object, ByVal bExpr As Boolean) As String
        If TypeOf v Is Boolean Then Return "bit"
        If TypeOf v Is Byte OrElse TypeOf v Is Short OrElse TypeOf v Is Integer OrElse TypeOf v Is Long Then Return "int"
        If TypeOf v Is Double OrElse TypeOf v Is Single Then Return "float"
        If TypeOf v Is Decimal Then Return "decimal"
        If TypeOf v Is Date Then Return "datetime"
        If TypeOf v Is Guid Then Return "guid"
        If TypeOf v Is Byte() Then Return "binary"
        ' an expression over a datetime column comes back as its text
        If bExpr AndAlso Text.RegularExpressions.Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$") Then Return "datetext"
        Return "string"
    End Function

    Private Shared Function Merge(ByVal a As String, ByVal b As String) As String
        If a Is Nothing OrElse a = b Then Return b
        If a = "datetext" AndAlso b = "datetime" OrElse a = "datetime" AndAlso b = "datetext" Then Return "datetime"
        Dim sNum As String = "bit int float decimal"
        If sNum.Contains(a) AndAlso sNum.Contains(b) Then Return If(sNum.IndexOf(a) > sNum.IndexOf(b), a, b)
        Return "string"
    End Function

    ' COLMETADATA and ROWs, types taken from the values and the columns' declared types.
    Public Sub Result(ByVal asNames As String(), ByVal asDecl As String(), ByVal oRows As List(Of Object()))
        Dim n As Integer = asNames.Length
        Dim asKind(n - 1) As String, anSize(n - 1) As Integer, anScale(n - 1) As Integer
        ' Column types come from the values in the rows, and from the declaration only when a
        ' column holds no non-null value. A varchar column therefore goes out as nvarchar, and an
        ' int column holding values beyond Int32 as an 8-byte int. SQL Server sends each column's
        ' declared type and size.
        For i As Integer = 0 To n - 1
            Dim bExpr As Boolean = asDecl(i) = ""
            Dim sKind As String = Nothing, bBig As Boolean = False, nMaxLen As Integer = 0
            For Each r As Object() In oRows
                If r(i) Is DBNull.Value OrElse r(i) Is Nothing Then Continue For
                sKind = Merge(sKind, ValueKind(r(i), bExpr))
                If TypeOf r(i) Is Long AndAlso (CLng(r(i)) > Integer.MaxValue OrElse CLng(r(i)) < Integer.MinValue) Then bBig = True
                If TypeOf r(i) Is String Then nMaxLen = Math.Max(nMaxLen, CStr(r(i)).Length)
            Next
            Dim sDeclKind As String = DeclKind(asDecl(i), anSize(i))
            If bExpr OrElse bBig Then anSize(i) = If(bBig, 8, 4)
            If sKind Is Nothing Then sKind = If(bExpr, "string", sDeclKind)
            If sKind = "datetext" Then sKind = If(bExpr, "datetime", "string")
            If sKind = "string" AndAlso nMaxLen > 4000 Then sKind = "maxstring"
            Dim m = Text.RegularExpressions.Regex.Match(asDecl(i), ",\s*(\d+)\s*\)")
            anScale(i) = If(m.Success, CInt(m.Groups(1).Value), If(asDecl(i).ToLowerInvariant().Contains("money") OrElse bExpr, 4, 0))
            asKind(i) = sKind
        Next
        B(&H81) : U16(n)
        For i As Integer = 0 To n - 1
            ' Every column is flagged nullable, whereas SQL Server clears that flag for NOT NULL
            ' columns.
            I32(0) : U16(1)
            Select Case asKind(i)
                Case "bit" : B(&H68) : B(1)
                Case "int" : B(&H26) : B(anSize(i))
                Case "float" : B(&H6D) : B(8)
                ' Every decimal is sent with precision 38 whatever its declaration says, unlike
                ' SQL Server, which sends the declared precision.
                Case "decimal" : B(&H6A) : B(17) : B(38) : B(anScale(i))
                Case "datetime" : B(&H6F) : B(8)
                Case "guid" : B(&H24) : B(16)
                Case "binary" : B(&HA5) : U16(&HFFFF)
                Case "maxstring" : B(&HE7) : U16(&HFFFF) : Bytes(Collation)
                Case Else : B(&HE7) : U16(8000) : Bytes(Collation)
            End Select
            BVarChar(If(asNames(i).Length > 128, asNames(i).Substring(0, 128), asNames(i)))
        Next
        For Each r As Object() In oRows
            B(&HD1)
            For i As Integer = 0 To n - 1
                WriteValue(asKind(i), anSize(i), anScale(i), r(i))
            Next
        Next
    End Sub

    Private Sub WriteValue(ByVal sKind As String, ByVal nSize As Integer, ByVal nScale As Integer, ByVal v As Object)
        Dim bNull As Boolean = v Is Nothing OrElse v Is DBNull.Value
        Select Case sKind
            Case "binary", "maxstring"
                If bNull Then I64(-1) : Return
                Dim a As Byte() = If(TypeOf v Is Byte(), CType(v, Byte()), Encoding.Unicode.GetBytes(TextOf(v)))
                I64(a.Length)
                If a.Length > 0 Then I32(a.Length) : Bytes(a)
                I32(0)
            Case "string"
                If bNull Then U16(&HFFFF) : Return
                Dim a As Byte() = Encoding.Unicode.GetBytes(TextOf(v))
                U16(a.Length) : Bytes(a)
            Case Else
                If bNull Then B(0) : Return
                Select Case sKind
                    Case "bit" : B(1) : B(If(CBool(v), 1, 0))
                    Case "int"
                        Dim nVal As Long = CLng(v)
                        B(nSize)
                        For k As Integer = 0 To nSize - 1
                            B(CInt((nVal >> (8 * k)) And 255))
                        Next
                    Case "float" : B(8) : W.Write(CDbl(v))
                    Case "decimal"
                        Dim dVal As Decimal = Math.Round(CDec(v), nScale)
                        Dim aBits As Integer() = Decimal.GetBits(Decimal.Truncate(Math.Abs(dVal) * CDec(Math.Pow(10, nScale))))
                        B(17) : B(If(dVal < 0, 0, 1)) : I32(aBits(0)) : I32(aBits(1)) : I32(aBits(2)) : I32(0)
                    Case "datetime"
                        Dim dt As Date = If(TypeOf v Is Date, CDate(v), Date.Parse(CStr(v), CultureInfo.InvariantCulture))
                        Dim nDays As Integer = Math.Max(-53690, CInt((dt.Date - New Date(1900, 1, 1)).TotalDays))
                        Dim nTicks As Long = CLng(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))
                        If nTicks >= 25920000 Then nDays += 1 : nTicks = 0
                        B(8) : I32(nDays) : I32(CInt(nTicks))
                    Case "guid" : B(16) : Bytes(CType(v, Guid).ToByteArray())
                End Select
        End Select
    End Sub

    Private Shared Function TextOf(ByVal v As Object) As String
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

End Class
