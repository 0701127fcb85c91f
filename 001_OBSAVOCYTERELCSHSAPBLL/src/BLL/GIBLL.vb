' Goods-issue operations built on BLLBase. Each issue type pairs a header method, which logs a
' header under that type's interface name, with a posting method. The posting method fixes the
' movement type and GMCode "03", applies slip-version defaults, validates the header against the
' same interface name and posts to the goods-issue service URL. A stock lookup against that URL is
' also offered. Each call creates its own service proxy and disposes it in Finally, so calls share
' nothing but the version values fixed at construction.
Imports OBSAVO.CYTEREL.CSH.SAPBLL.BLL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities
Imports OBSAVO.CYTEREL.ICSH.ServiceBase

Namespace BLL
    Public Class GIBLL
        Inherits BLLBase

        ''' <summary>
        ''' Leaves the version fields unset, so requests keep whatever slip-version values the
        ''' caller supplied.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me._IsSetVersionGRGISlip = False
        End Sub

        ''' <summary>
        ''' Every later request through this instance gets these two version values, overriding the
        ''' caller's.
        ''' </summary>
        Public Sub New(ByVal versionGRGISlip As String, ByVal versionGRGISlipX As String)
            MyBase.New()
            Me._VersionGRGISlip = versionGRGISlip
            Me._VersionGRGISlipX = versionGRGISlipX
            Me._IsSetVersionGRGISlip = True
        End Sub

        Public Overrides ReadOnly Property GMCode() As String
            Get
                Return "03"
            End Get
        End Property

        ''' <summary>
        ''' The interface name here must match the one GoodsIssueInternalUseByIO validates against,
        ''' or the request fails with HEADERERROR03.
        ''' </summary>
        Public Function GetProcessIDForGIssueInternalUseByIO(ByVal userName As String) As RecordHeaderEntity
            Dim dal As New DAL.GoodsMovement()
            ' Call for generate new processID
            ' Keep ProcessID and UpdateDateTime to 
            Dim recHeader As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsIssueInternalUseByIO)
            Return recHeader
        End Function

        ''' <summary>
        ''' Forces movement type "261", replacing any caller-set value. The request must carry a
        ''' header from GetProcessIDForGIssueInternalUseByIO, with a nonzero ProcessID and a
        ''' matching interface name, or validation throws before any service call.
        ''' </summary>
        Public Function GoodsIssueInternalUseByIO(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
            Dim ws As New WRSAPService.SAPService()
            Try
                reqMovementEnt.MovementType = "261"
                reqMovementEnt.GMCode = Me.GMCode
                Me.SetDefaultValueGI(reqMovementEnt)
                Me.ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsIssueInternalUseByIO)
                ' Url is set only after validation succeeds, so a rejected request never reaches
                ' the service. Finally disposes the proxy whether posting succeeds or throws.
                ws.Url = Setting.WSSetting.GetWSGIProcess()
                Dim resMovementEnt As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, ws)
                Return resMovementEnt
            Catch ex As Exception
                Throw
            Finally
                ws.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Pairs with GoodsIssueInternalUseByCostCenter; both use the
        ''' GoodsIssueInternalUseByCostCenter interface name.
        ''' </summary>
        Public Function GetProcessIDForGIssueInternalUseByCenter(ByVal userName As String) As RecordHeaderEntity
            Dim dal As New DAL.GoodsMovement()
            ' Call for generate new processID
            ' Keep ProcessID and UpdateDateTime to 
            Dim recHeader As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsIssueInternalUseByCostCenter)
            Return recHeader
        End Function

        Public Function GoodsIssueInternalUseByCostCenter(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
            Dim ws As New WRSAPService.SAPService()
            Try
                ' Uses movement type "201"; otherwise this follows the same steps as the IO
                ' variant.
                reqMovementEnt.MovementType = "201"
                reqMovementEnt.GMCode = Me.GMCode
                Me.SetDefaultValueGI(reqMovementEnt)
                Me.ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsIssueInternalUseByCostCenter)
                ws.Url = Setting.WSSetting.GetWSGIProcess()
                Dim resMovementEnt As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, ws)
                Return resMovementEnt
            Catch ex As Exception
                Throw
            Finally
                ws.Dispose()
            End Try
        End Function
       
        ''' <summary>
        ''' Queries stock through the goods-issue service URL. No header validation is applied here,
        ''' so reqStockEnt.RecHeader must still be non-null for the conversion.
        ''' </summary>
        Public Function GetStockFromSAP(ByVal reqStockEnt As RequestStockEntity) As ResponseStockEntity
            Dim ws As New WRSAPService.SAPService()

            ws.Url = Setting.WSSetting.GetWSGIProcess()
            ws.Timeout = Setting.WSSetting.WSTimeOut
            Try
                Dim resStockEnt As ResponseStockEntity = Me.BaseGetStock(reqStockEnt, ws)
                Return resStockEnt
            Catch ex As Exception
                Throw
            Finally
                ws.Dispose()
            End Try
        End Function

    End Class
End Namespace
