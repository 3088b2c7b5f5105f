Imports PROBARMOBILCLASSLIB30
Imports PelleTorMobil.classes
Imports PelleTorMobil
Imports System.Data.SqlServerCe
Imports CommDev
Imports Microsoft.WindowsCE.Forms
Imports CyneTec.ArrayListe

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

End Class
