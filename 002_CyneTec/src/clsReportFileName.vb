' Placeholder type: frmUretimFisleri declares a variable of it and never uses it.
Public Class clsReportFileName
End Class
