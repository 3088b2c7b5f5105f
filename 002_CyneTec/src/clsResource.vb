' Answers product authorization questions by looking up the embedded resource set
' CyneTec.resUrunYetkilendirme, keyed by the integer values of the enum arguments joined with
' dots; a new ResourceManager is built on every call.
Imports System.Resources
Imports System.Reflection


Public Class clsResource

    ''' <summary>
    ''' For enum values 2, 3 and 5 the key is "2.3.5". The result is True only when that resource
    ''' exists, is numeric and equals 1, so a missing key gives False.
    ''' </summary>
    Public Shared Function YetkiEvrakVarMi(ByVal Urun As typUrun, _
                                           ByVal AnaEvrakTuru As typAnaEvrakTuru, _
                                           ByVal EvrakTuru As typEvrakTuru) As Boolean
        Dim rm As ResourceManager = New ResourceManager("CyneTec.resUrunYetkilendirme", _
                                             Assembly.GetExecutingAssembly())


        Dim sYetki As String

        sYetki = CInt(Urun) & "." & CInt(AnaEvrakTuru) & "." & CInt(EvrakTuru)

        If IsNumeric(rm.GetString(sYetki)) Then
            If CInt(rm.GetString(sYetki)) = 1 Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same rule with a two-part key built from the product and main document type, such as "2.3".
    ''' </summary>
    Public Shared Function YetkiAnaEvrakVarMi(ByVal Urun As typUrun, _
                                             ByVal AnaEvrakTuru As typAnaEvrakTuru) As Boolean
        Dim rm As ResourceManager = New ResourceManager("CyneTec.resUrunYetkilendirme", _
                                             Assembly.GetExecutingAssembly())

        YetkiAnaEvrakVarMi = False

        Dim sYetki As String

        sYetki = CInt(Urun) & "." & CInt(AnaEvrakTuru)

        If IsNumeric(rm.GetString(sYetki)) Then
            If CInt(rm.GetString(sYetki)) = 1 Then
                YetkiAnaEvrakVarMi = True
            End If
        End If

    End Function

End Class
