#Region "   Imports    "
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing
Imports solviza
Imports System.Net.Dns
Imports Microsoft.WindowsCE.Forms
#End Region

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form
#Region "   Windows Form Designer generated code    "

#End Region

End Class
