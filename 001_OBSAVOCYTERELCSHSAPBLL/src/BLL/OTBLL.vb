' Reads stock from SAP through BaseGetStock, using its own SAPService proxy pointed at the OT
' process URL with the WSTimeOut value.
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.DAL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities

Namespace BLL
Public Class OTBLL
    Inherits BLLBase

    Public Function GetStockFromSAP(ByVal reqStockEnt As RequestStockEntity) As ResponseStockEntity

        Dim objSAPService As New WRSAPService.SAPService

        ' This is the only difference from GTBLL.GetStockFromSAP: the address comes from the
        ' OTProcess setting instead of GTProcess.
        objSAPService.Url = Setting.WSSetting.GetWSOTProcess()
        objSAPService.Timeout = Setting.WSSetting.WSTimeOut

        Try
            'Execute GetStock SAP
            Dim Response As ResponseStockEntity = Me.BaseGetStock(reqStockEnt, objSAPService)

            Return Response
        Catch ex As Exception
            Throw
        Finally
            objSAPService.Dispose()
        End Try
    End Function

End Class
End Namespace
