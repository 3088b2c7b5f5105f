Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

End Class
