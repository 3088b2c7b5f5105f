Imports CyneTec.CLS
Imports CyneTec.CLS.DateTimeFunctions


Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Designer Korumaya Alinanlar "

#End Region


End Class
