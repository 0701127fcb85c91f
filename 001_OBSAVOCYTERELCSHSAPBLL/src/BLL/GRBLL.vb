' Goods-receipt operations on BLLBase, organised as two header-and-post pairs for receiving from
' production and reversing to production, both posting to the goods-receipt service URL. Each
' posting method sets a fixed movement type, applies slip-version defaults through
' SetDefaultValueGI and validates the header against its own interface name. It then posts and
' disposes its proxy in Finally.
Imports OBSAVO.CYTEREL.CSH.SAPBLL.BLL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities
Imports OBSAVO.CYTEREL.ICSH.ServiceBase

Namespace BLL
    Public Class GRBLL
        Inherits BLLBase

        Public Sub New()
            MyBase.New()
            Me._IsSetVersionGRGISlip = False
        End Sub

        ''' <summary>
        ''' Fixes the two slip-version values for every request posted through this instance.
        ''' </summary>
        Public Sub New(ByVal versionGRGISlip As String, ByVal versionGRGISlipX As String)
            MyBase.New()
            Me._VersionGRGISlip = versionGRGISlip
            Me._VersionGRGISlipX = versionGRGISlipX
            Me._IsSetVersionGRGISlip = True
        End Sub

        ''' <summary>
        ''' GoodsReceiveFromProduction writes this "05" to the request's GMCode before posting.
        ''' </summary>
        Public Overrides ReadOnly Property GMCode() As String
            Get
                Return "05"
            End Get
        End Property

        ''' <summary>
        ''' The header is logged under the GoodsReceiveFromProduction interface name, the same name
        ''' GoodsReceiveFromProduction validates against.
        ''' </summary>
        Public Function GetProcessIDForGoodsReceiveFromProduction(ByVal userName As String) As RecordHeaderEntity
            Dim dal As New DAL.GoodsMovement()
            ' Call for generate new processID
            ' Keep ProcessID and UpdateDateTime to 
            Dim recHeader As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsReceiveFromProduction)
            Return recHeader
        End Function

        ''' <summary>
        ''' Movement type "521" and GMCode "05" replace the caller's values. The header must come
        ''' from GetProcessIDForGoodsReceiveFromProduction, or validation throws HEADERERROR03
        ''' before any service call.
        ''' </summary>
        Public Function GoodsReceiveFromProduction(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
            Dim ws As New WRSAPService.SAPService()
            Try
                reqMovementEnt.MovementType = "521"
                reqMovementEnt.GMCode = Me.GMCode
                Me.SetDefaultValueGI(reqMovementEnt)
                Me.ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsReceiveFromProduction)
                ws.Url = Setting.WSSetting.GetWSGRProcess()
                Dim resMovementEnt As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, ws)
                Return resMovementEnt
            Catch ex As Exception
                Throw
            Finally
                ws.Dispose()
            End Try
        End Function

        ' new function back flush
        Public Function GetProcessIDForGoodsReverseFromProduction(ByVal userName As String) As RecordHeaderEntity
            ' The header is logged under the GoodsReverseFromProduction interface name, which
            ' GoodsReverseFromProduction checks.
            Dim dal As New DAL.GoodsMovement()
            ' Call for generate new processID
            ' Keep ProcessID and UpdateDateTime to 
            Dim recHeader As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsReverseFromProduction)
            Return recHeader
        End Function

        ' new function back flush
        Public Function GoodsReverseFromProduction(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
            ' Sets movement type "522" but does not assign GMCode, so the request keeps whatever
            ' GMCode the caller gave. Validation runs before the goods-receipt URL is set, so a
            ' rejected request never reaches the service.
            Dim ws As New WRSAPService.SAPService()
            Try
                reqMovementEnt.MovementType = "522"
                Me.SetDefaultValueGI(reqMovementEnt)
                Me.ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsReverseFromProduction)
                ws.Url = Setting.WSSetting.GetWSGRProcess()
                Dim resMovementEnt As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, ws)
                Return resMovementEnt
            Catch ex As Exception
                Throw
            Finally
                ws.Dispose()
            End Try
        End Function
    End Class

End Namespace
