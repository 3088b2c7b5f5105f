' Holds one detail row as plain public fields: number, code, amount and description.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Public Class clsKasaMasrafDetay


    Public sck_satirno As Long
    Public sck_Masraf_Kodu As String
    Public sck_Tutar As Double
    Public sck_aciklama As String


End Class
