Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region "Form Elemanları"
#End Region

End Class
