' TCP client for printers on the network (frmPrintPreview, PrnUse "IP").
Public Class ClientClass
    ''' <summary>
    ''' Connects to sHost:nPort, sends sMessage one byte per character (as the COM port path does)
    ''' and closes. A connection or send error reaches the caller.
    ''' </summary>
    Public Sub SendMessage(ByVal sHost As String, ByVal nPort As Integer, ByVal sMessage As String)
        Dim Bytes() As Byte = System.Text.Encoding.GetEncoding(28591).GetBytes(sMessage)
        Dim Client As New System.Net.Sockets.TcpClient(sHost, nPort)
        Try
            Client.GetStream.Write(Bytes, 0, Bytes.Length)
        Finally
            Client.Close()
        End Try
    End Sub
End Class
