' Deletes this object's row from the local PERSONELLER table, matching per_RECno through a
' parameterized SQL Server Compact command.
Imports CyneTec.clsCONVERT
Imports System.Data.SqlServerCe


Partial Public Class clsPERSONELLER

#Region " Update Methods "

    Public Sub Delete_Local()

        Dim cmd1 As New SqlCeCommand

        With cmd1

            .Connection = dbConnCE

            .CommandText = "DELETE FROM PERSONELLER WHERE per_RECno = @per_RECno"
            .Parameters.AddWithValue("@per_RECno", per_RECno)

            ' dbConnCE must already be open, because the command never opens it.
            .ExecuteNonQuery()

            .Dispose()

        End With

    End Sub

#End Region

End Class
