' Posts stock transfers to an SAP web service and reads stock from it. Each transfer kind has a
' pair of methods. A GetProcessIDFor method returns a record header from GetProcessIDGoodMovement
' for its GoodsMovementType key. The matching transfer method stamps a fixed movement type and
' GMCode "04" onto the request, fills defaults, validates it against the same key, points a new
' SAPService proxy at the GT process URL and passes both to BaseGoodsMovement. Every public method
' builds and disposes its own proxy, so no proxy state carries over between calls; the
' constructors only set the inherited slip version fields.
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.DAL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities

Namespace BLL
''' <summary>
''' All transfer methods share GMCode "04" and the GT process URL. They differ only in the movement
''' type written, the GoodsMovementType key passed, and which defaulting call runs.
''' </summary>
Public Class GTBLL
    Inherits BLLBase

#Region "Properties"

    ''' <summary>
    ''' Every transfer method copies this value onto the request before defaulting and validation.
    ''' </summary>
    Public Overrides ReadOnly Property GMCode As String
        Get
            Return "04"
        End Get
    End Property

#End Region


#Region "Constructor"

    Public Sub New()
        MyBase.New()

        ' Only the flag is set here; the inherited version fields keep whatever value they already
        ' have.
        Me._IsSetVersionGRGISlip = False

    End Sub

    Public Sub New(ByVal versionGRGISlip As String, ByVal versionGRGISlipX As String)
        MyBase.New()

        Me._VersionGRGISlip = versionGRGISlip
        Me._VersionGRGISlipX = versionGRGISlipX
        ' The flag records that both version strings came from the caller of this constructor.
        Me._IsSetVersionGRGISlip = True
    End Sub

#End Region


#Region "Method"


    ''' <summary>
    ''' The other GetProcessIDFor methods follow the same pattern and differ only in the
    ''' GoodsMovementType key passed. The GoodsMovement object created above is not passed anywhere.
    ''' </summary>
    Public Function GetProcessIDForGoodsTransferBetweenSite(ByVal userName As String) As RecordHeaderEntity
        'Gen SAP Identity
        Dim gmDAL As New GoodsMovement

        Dim recordHeaderEnt As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsTransferBetweenSite)

        Return recordHeaderEnt
    End Function

    Public Function GoodsTransferBetweenSite(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
        Dim objSAPService As New WRSAPService.SAPService

        Try
            'Validate Request
            reqMovementEnt.MovementType = "301"
            ' MovementType "301" and GMCode are written onto the caller's own entity, so the
            ' caller sees them afterward. They are set before defaulting and validation, so both
            ' calls receive the entity with these values.
            reqMovementEnt.GMCode = Me.GMCode

            ' Only this transfer uses SetDefaultValueGT; the four stock-status transfers call
            ' SetDefaultValue instead.
            Me.SetDefaultValueGT(reqMovementEnt)
            ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsTransferBetweenSite)


            ' The new proxy starts at the IGIService default. Assigning the GT URL here goes
            ' through the proxy's Url setter, which can turn default credentials off when moving
            ' from a local address to a non-local one. Timeout is left at the proxy's own value
            ' here, while GetStockFromSAP sets it from WSTimeOut.
            objSAPService.Url = Setting.WSSetting.GetWSGTProcess()


            'Execute goods movement
            Dim response As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, objSAPService)

            Return response

        Catch ex As Exception
            ' Rethrows the same exception with its stack intact, so callers see the original error
            ' from validation or the service call.
            Throw
        Finally
            ' Runs on both the normal return and the exception path, after the response has
            ' already been obtained.
            objSAPService.Dispose()
        End Try

    End Function


    Public Function GetProcessIDForGoodsTransferStockURToQI(ByVal userName As String) As RecordHeaderEntity
        'Gen SAP Identity
        Dim gmDAL As New GoodsMovement

        Dim recordHeaderEnt As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsTransferStockURToQI)

        Return recordHeaderEnt
    End Function

    Public Function GoodsTransferStockURToQI(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
        Dim objSAPService As New WRSAPService.SAPService

        Try
            'Validate Request
            reqMovementEnt.MovementType = "322"
            ' This direction writes "322"; QIToUR writes "321", URToBlock "344" and BlockToUR
            ' "343", each with the same GMCode.
            reqMovementEnt.GMCode = Me.GMCode

            ' Validation receives the GoodsTransferStockURToQI key, the same key its
            ' GetProcessIDFor method passes.
            SetDefaultValue(reqMovementEnt)
            ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsTransferStockURToQI)


            objSAPService.Url = Setting.WSSetting.GetWSGTProcess()


            'Execute goods movement
            Dim response As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, objSAPService)

            Return response

        Catch ex As Exception
            Throw
        Finally
            objSAPService.Dispose()
        End Try

    End Function


    Public Function GetProcessIDForGoodsTransferStockQIToUR(ByVal userName As String) As RecordHeaderEntity
        'Gen SAP Identity
        Dim gmDAL As New GoodsMovement

        Dim recordHeaderEnt As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsTransferStockQIToUR)

        Return recordHeaderEnt
    End Function

    Public Function GoodsTransferStockQIToUR(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
        Dim objSAPService As New WRSAPService.SAPService

        Try
            'Validate Request
            reqMovementEnt.MovementType = "321"
            reqMovementEnt.GMCode = Me.GMCode

            SetDefaultValue(reqMovementEnt)
            ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsTransferStockQIToUR)


            objSAPService.Url = Setting.WSSetting.GetWSGTProcess()


            'Execute goods movement
            Dim response As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, objSAPService)

            Return response

        Catch ex As Exception
            Throw
        Finally
            objSAPService.Dispose()
        End Try

    End Function

    Public Function GetProcessIDForGoodsTransferStockURToBlock(ByVal userName As String) As RecordHeaderEntity
        'Gen SAP Identity
        Dim gmDAL As New GoodsMovement

        Dim recordHeaderEnt As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsTransferStockURToBlock)

        Return recordHeaderEnt
    End Function

    Public Function GoodsTransferStockURToBlock(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
        Dim objSAPService As New WRSAPService.SAPService

        Try
            'Validate Request
            reqMovementEnt.MovementType = "344"
            reqMovementEnt.GMCode = Me.GMCode

            SetDefaultValue(reqMovementEnt)
            ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsTransferStockURToBlock)


            objSAPService.Url = Setting.WSSetting.GetWSGTProcess()


            'Execute goods movement
            Dim response As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, objSAPService)

            Return response

        Catch ex As Exception
            Throw
        Finally
            objSAPService.Dispose()
        End Try

    End Function

    Public Function GetProcessIDForGoodsTransferStockBlockToUR(ByVal userName As String) As RecordHeaderEntity
        'Gen SAP Identity
        Dim gmDAL As New GoodsMovement

        Dim recordHeaderEnt As RecordHeaderEntity = GetProcessIDGoodMovement(userName, GoodsMovementType.GoodsTransferStockBlockToUR)

        Return recordHeaderEnt
    End Function

    Public Function GoodsTransferStockBlockToUR(ByVal reqMovementEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
        Dim objSAPService As New WRSAPService.SAPService

        Try
            'Validate Request
            reqMovementEnt.MovementType = "343"
            reqMovementEnt.GMCode = Me.GMCode

            SetDefaultValue(reqMovementEnt)
            ValidateRequestGoodsMovement(reqMovementEnt, GoodsMovementType.GoodsTransferStockBlockToUR)


            objSAPService.Url = Setting.WSSetting.GetWSGTProcess()


            'Execute goods movement
            Dim response As ResponseGoodsMovementEntity = Me.BaseGoodsMovement(reqMovementEnt, objSAPService)

            Return response

        Catch ex As Exception
            Throw
        Finally
            objSAPService.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Uses the same GT process URL as the transfers, but also sets Timeout from
    ''' WSSetting.WSTimeOut, which the getter never lets fall below 150000.
    ''' </summary>
    Public Function GetStockFromSAP(ByVal reqStockEnt As RequestStockEntity) As ResponseStockEntity

        Dim objSAPService As New WRSAPService.SAPService

        objSAPService.Url = Setting.WSSetting.GetWSGTProcess()
        objSAPService.Timeout = Setting.WSSetting.WSTimeOut

        Try
            'Execute GetStock SAP
            Dim Response As ResponseStockEntity = Me.BaseGetStock(reqStockEnt, objSAPService)

            Return Response
        Catch ex As Exception
            Throw
        Finally
            ' The proxy is disposed whether BaseGetStock returns or throws.
            objSAPService.Dispose()
        End Try
    End Function


#End Region

End Class
End Namespace
