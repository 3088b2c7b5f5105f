' Exposes a parameterless method that forwards pTABLENAME to DownloadSysObjs, adding no logic.
Imports CyneTec.modDatabase
Partial Public Class clsSTOKLAR : Implements IDisposable

#Region " Fields "
#End Region

#Region " Methods "
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub
#End Region

End Class
