Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

End Class
