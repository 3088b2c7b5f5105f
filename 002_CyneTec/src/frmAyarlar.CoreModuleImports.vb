Option Explicit On 

Imports PelleTorCore
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports PelleTorCore.CoreModule

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region " Windows Form Tasarımcısı tarafından oluşturulan kod "

#End Region

End Class
