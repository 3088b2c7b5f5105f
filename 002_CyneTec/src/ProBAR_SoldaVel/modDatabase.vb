' Reads every Variant/Value row from tbVariants over the already open dbConnCE connection and
' passes each pair to SetProperty, then sets OndalikAyrac; any error goes to a handler that closes
' the reader and reports it.
Imports CyneTec
Imports System.Data.SqlServerCe


Imports System.Security.Cryptography
Imports System.Text
Imports System.Data.SqlClient
Imports System.Xml.XPath

Namespace Global.ProBAR_SoldaVel
Module modDatabase
#Region "Settings..."
    Public Function LoadSettings() As Boolean
        On Error GoTo hata
        Dim cmd As New SqlCeCommand
        LoadSettings = False
        ' Returns False without querying when the connection is not open; this function never
        ' opens it.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        cmd.Connection = dbConnCE
        Dim strSQL As String = "SELECT Variant,Value FROM tbVariants "
        cmd.CommandText = strSQL
        Dim tbSets As SqlCeDataReader = Nothing
        tbSets = cmd.ExecuteReader
        While tbSets.Read
            Dim isim As String
            Dim deger As String

            ' NULL columns become empty strings, and values are trimmed before SetProperty
            ' receives them.
            isim = If(tbSets.IsDBNull(0), "", Trim(tbSets.GetString(0)))
            deger = If(tbSets.IsDBNull(1), "", Trim(tbSets.GetString(1)))
            SetProperty(isim, deger)
        End While
        tbSets.Close()
        OndalikAyrac = WhatToUseDecimalPointer()
        Return True
' Reached only through On Error, because the Return True above stops normal flow from falling into
' it.
hata:
        If tbSets IsNot Nothing AndAlso Not tbSets.IsClosed Then tbSets.Close()
        LoadSettings = False
        MsgBox("LoadSettings!Hata oluştu!" & vbCrLf & Err.Number & ":" _
        & Err.Description)
    End Function

#End Region

End Module
End Namespace
