' Stand-in for CFPrinting2.CommDevice, the handheld's serial printer port.
' There is no serial printer here: every byte sent is appended to a file named after the port
' (e.g. "COM1:" -> COM1.prn in the current folder), so a print can be read back.
Namespace CFPrinting2

    Public Class CommDevice
        Implements IDisposable

        Private nBaud As UInt32
        Private oFile As IO.FileStream

        Public Property Port As String = "COM1:"

        Public Sub New(ByVal baud As UInt32)
            nBaud = baud
        End Sub

        Public ReadOnly Property FileName() As String
            Get
                Return Port.Replace(":", "").Replace("\", "").Replace("/", "") & ".prn"
            End Get
        End Property

        Public Sub Init()
            If oFile Is Nothing Then oFile = New IO.FileStream(FileName, IO.FileMode.Append, IO.FileAccess.Write)
        End Sub

        Public Sub Send(ByVal b As Byte)
            SendByteArray(New Byte() {b})
        End Sub

        Public Sub SendByteArray(ByVal data As Byte())
            Init()
            oFile.Write(data, 0, data.Length)
            oFile.Flush()
        End Sub

        Public Sub ClosePort()
            If oFile IsNot Nothing Then oFile.Dispose()
            oFile = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ClosePort()
        End Sub

    End Class

End Namespace
