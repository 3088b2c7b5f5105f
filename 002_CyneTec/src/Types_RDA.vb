''' <summary>
''' Plain data holders with public fields: an item pairing a numeric ID with display text, data-grid
''' column settings, per-table deletion records, and a detail row with line number, date, amount and
''' text.
''' </summary>
Public Class clsCombo

    Public nID As Int64
    Public sAciklama As String
    Public sKod As String
    Public Sub New(ByVal nID_ As Int64, ByVal sAciklama_ As String)
        nID = nID_
        sAciklama = sAciklama_

    End Sub
    ''' <summary>
    ''' Returns only the description, so controls that display items through ToString show that
    ''' text; sKod is not set by the constructor and stays Nothing until assigned.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return sAciklama
    End Function

End Class
Public Class clsDataGridColumns

    Public MappingName As String
    Public HeaderText As String
    Public Width As Integer
    Public Type As eType

End Class
Public Class clsDeletedRecordsLocalTable
    Public TableName As String
    Public LastDeletedDate As Date
End Class
Public Class clsDeletedRecords
    Public TableName As String
    Public ItemRECno As Int64
    Public ColumnName As String
    Public DeletedDate As Date
End Class


Public Class clsCekSenetDetay
    Public sck_satirno As Int64
    Public sck_Vade_Tarihi As Date
    Public sck_Tutar As Double
    Public sck_aciklama As String
End Class
