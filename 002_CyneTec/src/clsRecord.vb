''' <summary>
''' Holds one record as public fields, where strings start as an empty string and numbers as zero,
''' so the empty constructor yields no Nothing strings. The full constructor and clone each set all
''' twelve fields, so a new field has to be added to both.
''' </summary>
Public Class clsRecord
    Public nSiraNo As Long
    Public StokKod As String = ""
    Public StokIsmi As String = ""

    Public TedarikciKodu As String = ""
    Public TedarikciUnvan As String = ""

    Public mMiktar As Double = 0
    Public BedenNo As Long
    Public RenkPntr As Long = 0
    Public Renk As String = ""
    Public BedenPntr As Long = 0
    Public Beden As String = ""
    Public VergiPntr As Long = 0
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Parameters follow the field order except NewBedenNo, which comes before NewRenkPntr, so
    ''' positional callers must pass it seventh.
    ''' </summary>
    Public Sub New(ByVal NewnSiraNo As Long, ByVal NewStokKod As String, ByVal NewStokIsmi As String, ByVal NewTedarikciKodu As String, ByVal NewTedarikciUnvan As String, ByVal NewmMiktar As Double, ByVal NewBedenNo As Long, ByVal NewRenkPntr As Long, ByVal NewRenk As String, ByVal NewBedenPntr As Long, ByVal NewBeden As String, ByVal NewVergiPntr As Long)
        nSiraNo = NewnSiraNo
        StokKod = NewStokKod
        StokIsmi = NewStokIsmi
        TedarikciKodu = NewTedarikciKodu
        TedarikciUnvan = NewTedarikciUnvan
        mMiktar = NewmMiktar

        RenkPntr = NewRenkPntr
        Renk = NewRenk
        BedenPntr = NewBedenPntr
        Beden = NewBeden
        BedenNo = NewBedenNo
        VergiPntr = NewVergiPntr
    End Sub

    ''' <summary>
    ''' Each field is a value type or an immutable string, so the copy and this record can be
    ''' changed without either affecting the other.
    ''' </summary>
    Public Function clone() As clsRecord
        Dim result As New clsRecord
        With result

            .Beden = Me.Beden
            .BedenNo = Me.BedenNo
            .BedenPntr = Me.BedenPntr

            .mMiktar = Me.mMiktar

            .nSiraNo = Me.nSiraNo
            .Renk = Me.Renk
            .RenkPntr = Me.RenkPntr

            .StokIsmi = Me.StokIsmi
            .StokKod = Me.StokKod

            .TedarikciKodu = Me.TedarikciKodu
            .TedarikciUnvan = Me.TedarikciUnvan
            .VergiPntr = Me.VergiPntr

        End With
        Return result
    End Function
End Class
