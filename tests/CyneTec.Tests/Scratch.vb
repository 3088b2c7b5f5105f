Public Class ScratchTests
    <Fact>
    Public Sub ExecWorks()
        Using s As New SqlStandIn()
            Dim t = s.Query("SELECT name FROM sysobjects WHERE xtype = @p0", "U")
            Assert.True(t.Rows.Count > 5, "tables " & t.Rows.Count)
            Dim t2 = s.Query("SELECT TOP 1 * FROM CARI_HESAPLAR")
            Assert.Equal(0, t2.Rows.Count)
        End Using
    End Sub
End Class
