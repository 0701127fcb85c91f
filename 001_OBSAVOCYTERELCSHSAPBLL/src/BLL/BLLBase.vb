' Shared base for the goods-issue and goods-receipt business classes. It builds the interface-log
' header a caller needs before posting, validates that header on a request, stamps default
' slip-version values, and maps local request and response entities to and from the WRSAPService
' proxy types. A typical flow is GetProcessIDGoodMovement to obtain a header, then a subclass
' operation that sets movement fields, calls a SetDefaultValue variant and
' ValidateRequestGoodsMovement, and finally BaseGoodsMovement, which converts, calls
' PostGoodsMovement and converts back. BaseGetStock follows the same convert-call-convert shape
' for stock queries. The three protected version fields are set by subclass constructors and read
' by the SetDefaultValue methods.
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.DAL

Namespace BLL
    ''' <summary>
    ''' Cannot be instantiated directly. Subclasses supply GMCode and decide, through their
    ''' constructors, whether slip-version defaults are applied.
    ''' </summary>
    Public MustInherit Class BLLBase

        ''' <summary>
        ''' Values copied into VersionGRGISlip and VersionGRGISlipX on each request, but only while
        ''' _IsSetVersionGRGISlip is True; otherwise a request's own version values are left
        ''' untouched.
        ''' </summary>
        Protected _VersionGRGISlip As String
        Protected _VersionGRGISlipX As String
        Protected _IsSetVersionGRGISlip As Boolean

        ''' <summary>
        ''' Returns an empty string here; GIBLL and GRBLL override it with their own code, which
        ''' their operations write to the request's GMCode before posting.
        ''' </summary>
        Public Overridable ReadOnly Property GMCode() As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Stamps PostingDate with today's local date as eight digits, year then month then day,
        ''' replacing whatever the caller set. The slip-version fields are copied only when the
        ''' constructor supplied them, so an instance built without parameters leaves the caller's
        ''' version values in place.
        ''' </summary>
        Public Sub SetDefaultValue(ByVal reqMovementEnt As RequestGoodsMovementEntity)
            reqMovementEnt.PostingDate = DateTime.Now.ToString("yyyyMMdd")
            If _IsSetVersionGRGISlip Then
                reqMovementEnt.VersionGRGISlip = _VersionGRGISlip
                reqMovementEnt.VersionGRGISlipX = _VersionGRGISlipX
            End If
        End Sub

        ''' <summary>
        ''' Performs the same version copy as SetDefaultValue but leaves PostingDate as the caller
        ''' set it.
        ''' </summary>
        Public Sub SetDefaultValueGT(ByVal reqMovementEnt As RequestGoodsMovementEntity)
            If _IsSetVersionGRGISlip Then
                reqMovementEnt.VersionGRGISlip = _VersionGRGISlip
                reqMovementEnt.VersionGRGISlipX = _VersionGRGISlipX
            End If
        End Sub

        ''' <summary>
        ''' Identical to SetDefaultValueGT. The operations in GIBLL and GRBLL call this one, so they
        ''' do not fill PostingDate themselves.
        ''' </summary>
        Public Sub SetDefaultValueGI(ByVal reqMovementEnt As RequestGoodsMovementEntity)
            If _IsSetVersionGRGISlip Then
                reqMovementEnt.VersionGRGISlip = _VersionGRGISlip
                reqMovementEnt.VersionGRGISlipX = _VersionGRGISlipX
            End If
        End Sub

        ''' <summary>
        ''' Builds a fresh header with status "R", SAP name "GoodsMovement", an empty repeat flag
        ''' and the given user and interface name, logs it through the GoodsMovement data layer, and
        ''' returns that same object. The interfaceName chosen here must equal the one later passed
        ''' as mmType to ValidateRequestGoodsMovement, and that check also rejects a ProcessID of
        ''' zero.
        ''' </summary>
        Public Function GetProcessIDGoodMovement(ByVal userName As String, ByVal interfaceName As String) As RecordHeaderEntity
            Dim dal As New GoodsMovement()

            ' Call for generate new processID
            ' Keep ProcessID and UpdateDateTime to 
            Dim recHeader As New RecordHeaderEntity
            recHeader.InterfaceName = interfaceName
            recHeader.SAPName = "GoodsMovement"
            recHeader.RequestStatus = "R"
            recHeader.RequestBy = userName
            recHeader.RepeatFlag = String.Empty

            ' Insert data to Interface Log 
            dal.InsertInterfaceLog(recHeader)
            Return recHeader
        End Function

        ''' <summary>
        ''' Checks the header in a fixed order. A missing header throws HEADERERROR01, a ProcessID
        ''' of zero throws HEADERERROR02, and an InterfaceName different from mmType throws
        ''' HEADERERROR03. The request is modified in place when it passes.
        ''' </summary>
        Public Sub ValidateRequestGoodsMovement(ByVal reqMovementEnt As RequestGoodsMovementEntity, ByVal mmType As String)
            'Check RecHeader
            If Not reqMovementEnt.RecHeader Is Nothing Then

                'Check process id
                If reqMovementEnt.RecHeader.ProcessID = 0 Then
                    Throw New InterfaceSAPException("HEADERERROR02", "Not Define Process ID")
                End If

                'Check Interface name 
                If reqMovementEnt.RecHeader.InterfaceName <> mmType Then
                    Throw New InterfaceSAPException("HEADERERROR03", "Request Process ID not Correct")
                End If

                ' When the caller gave no OldProcessID, the current ProcessID is copied in as
                ' text, so ProcessID 1234 becomes OldProcessID "1234". An existing value is kept
                ' unchanged.
                If String.IsNullOrEmpty(reqMovementEnt.RecHeader.OldProcessID) Then
                    reqMovementEnt.RecHeader.OldProcessID = CStr(reqMovementEnt.RecHeader.ProcessID)
                End If

            Else
                Throw New InterfaceSAPException("HEADERERROR01", "Not Found Header in Request Entity")
            End If
        End Sub

        ''' <summary>
        ''' Copies the header field by field into the proxy type. The header must not be Nothing;
        ''' the goods-movement operations ensure this by validating before conversion.
        ''' </summary>
        Private Function ConvertRecordHeaderToWSRecordHeader(ByVal recHeader As RecordHeaderEntity) As WRSAPService.RecordHeaderEntity
            Dim wsRecHeader As New WRSAPService.RecordHeaderEntity
            wsRecHeader.DocYear = recHeader.DocYear
            wsRecHeader.InterfaceName = recHeader.InterfaceName
            wsRecHeader.MaterialDocNo = recHeader.MaterialDocNo
            wsRecHeader.OldProcessID = recHeader.OldProcessID
            wsRecHeader.ProcessID = recHeader.ProcessID
            wsRecHeader.RepeatFlag = recHeader.RepeatFlag
            wsRecHeader.RequestBy = recHeader.RequestBy
            wsRecHeader.RequestDatetime = recHeader.RequestDatetime
            wsRecHeader.RequestStatus = recHeader.RequestStatus
            wsRecHeader.SAPName = recHeader.SAPName
            wsRecHeader.UpdateBy = recHeader.UpdateBy

            Return wsRecHeader
        End Function

        ''' <summary>
        ''' Copies document year, document number, message and result from the proxy response into a
        ''' new local entity.
        ''' </summary>
        Public Function ConvertResWSGoodsMoveEntToResGoodsMoveEnt(ByVal wsResMovementEnt As WRSAPService.ResponseGoodsMovementEntity) As ResponseGoodsMovementEntity
            Dim resMovementEnt As New ResponseGoodsMovementEntity()

            resMovementEnt.DocumentYear = wsResMovementEnt.DocumentYear
            resMovementEnt.MaterialDocumentNo = wsResMovementEnt.MaterialDocumentNo
            resMovementEnt.MessageDescription = wsResMovementEnt.MessageDescription
            resMovementEnt.Result = wsResMovementEnt.Result

            Return resMovementEnt
        End Function

        ''' <summary>
        ''' Copies the request-level fields, converts RecHeader, then copies each line item into a
        ''' new proxy array in enumeration order.
        ''' </summary>
        Public Function ConvertReqGoodsMoveEntToWSReqGoodsMoveEnt(ByVal reqMovementEnt As RequestGoodsMovementEntity) As WRSAPService.RequestGoodsMovementEntity
            Dim wsReqMovementEnt As New WRSAPService.RequestGoodsMovementEntity()

            wsReqMovementEnt.DocDate = reqMovementEnt.DocDate
            wsReqMovementEnt.GMCode = reqMovementEnt.GMCode
            wsReqMovementEnt.GRGISlip = reqMovementEnt.GRGISlip
            wsReqMovementEnt.HeaderText = reqMovementEnt.HeaderText
            wsReqMovementEnt.MaterialSlip = reqMovementEnt.MaterialSlip
            wsReqMovementEnt.MovementType = reqMovementEnt.MovementType
            wsReqMovementEnt.PostingDate = reqMovementEnt.PostingDate
            wsReqMovementEnt.VersionGRGISlip = reqMovementEnt.VersionGRGISlip
            wsReqMovementEnt.VersionGRGISlipX = reqMovementEnt.VersionGRGISlipX

            Dim count As Integer

            Dim wsRecHeader As WRSAPService.RecordHeaderEntity = Me.ConvertRecordHeaderToWSRecordHeader(reqMovementEnt.RecHeader)

            ' The array's upper bound is Count - 1, so it holds exactly Count items: three items
            ' give indices 0 to 2, and zero items give an empty array. count is the next slot to
            ' fill and advances once per item.
            Dim arrRequestGoodsMovementItem(reqMovementEnt.RequestGoodsMovementItem.Count - 1) As WRSAPService.RequestGoodsMovementItemEntity
            count = 0
            For Each itmMovementItem As RequestGoodsMovementItemEntity In reqMovementEnt.RequestGoodsMovementItem
                arrRequestGoodsMovementItem(count) = New WRSAPService.RequestGoodsMovementItemEntity
                arrRequestGoodsMovementItem(count).CostCenter = itmMovementItem.CostCenter
                arrRequestGoodsMovementItem(count).EntryQty = itmMovementItem.EntryQty
                arrRequestGoodsMovementItem(count).EntryUOM = itmMovementItem.EntryUOM
                arrRequestGoodsMovementItem(count).GLAccount = itmMovementItem.GLAccount
                arrRequestGoodsMovementItem(count).GRShipTo = itmMovementItem.GRShipTo
                arrRequestGoodsMovementItem(count).GRShipToX = itmMovementItem.GRShipToX
                arrRequestGoodsMovementItem(count).ItemText = itmMovementItem.ItemText
                arrRequestGoodsMovementItem(count).MaterialNo = itmMovementItem.MaterialNo
                arrRequestGoodsMovementItem(count).OrderNo = itmMovementItem.OrderNo
                arrRequestGoodsMovementItem(count).Plant = itmMovementItem.Plant
                arrRequestGoodsMovementItem(count).PlantDest = itmMovementItem.PlantDest
                arrRequestGoodsMovementItem(count).StorageLocation = itmMovementItem.StorageLocation
                arrRequestGoodsMovementItem(count).StorageLocationDest = itmMovementItem.StorageLocationDest
                arrRequestGoodsMovementItem(count).UnloadPoint = itmMovementItem.UnloadPoint
                arrRequestGoodsMovementItem(count).UnloadPointX = itmMovementItem.UnloadPointX

                count += 1
            Next

            wsReqMovementEnt.RecHeader = wsRecHeader
            wsReqMovementEnt.RequestGoodsMovementItem = arrRequestGoodsMovementItem

            Return wsReqMovementEnt
        End Function

        ''' <summary>
        ''' Follows the same pattern for stock queries. The header is converted, which requires
        ''' RecHeader to be non-null, and each stock item is copied into a proxy array sized the
        ''' same way as in the goods-movement conversion.
        ''' </summary>
        Public Function ConvertReqStockEntToWSReqStockEnt(ByVal reqGetStockEnt As RequestStockEntity) As WRSAPService.RequestStockEntity
            Dim wsReqGetStockEnt As New WRSAPService.RequestStockEntity()
            Dim wsRecHeader As WRSAPService.RecordHeaderEntity = ConvertRecordHeaderToWSRecordHeader(reqGetStockEnt.RecHeader)
            Dim count As Integer

            Dim arrRequestStockItem(reqGetStockEnt.RequestStockItem.Count - 1) As WRSAPService.RequestStockItemEntity
            count = 0
            For Each itmReqGetStockItem As RequestStockItemEntity In reqGetStockEnt.RequestStockItem
                arrRequestStockItem(count) = New WRSAPService.RequestStockItemEntity
                arrRequestStockItem(count).CheckRule = itmReqGetStockItem.CheckRule
                arrRequestStockItem(count).MaterialNo = itmReqGetStockItem.MaterialNo
                arrRequestStockItem(count).Plant = itmReqGetStockItem.Plant
                arrRequestStockItem(count).StockType = itmReqGetStockItem.StockType
                arrRequestStockItem(count).StorageLocation = itmReqGetStockItem.StorageLocation
                arrRequestStockItem(count).Unit = itmReqGetStockItem.Unit
                count += 1
            Next

            wsReqGetStockEnt.RecHeader = wsRecHeader
            wsReqGetStockEnt.RequestStockItem = arrRequestStockItem

            Return wsReqGetStockEnt
        End Function

        ''' <summary>
        ''' Copies result and message, then builds one local item per proxy item and appends it to
        ''' the new entity's ResponseStockItem, keeping the service's order.
        ''' </summary>
        Public Function ConvertResWSStockEntToResStockEnt(ByVal wsResGetStockEnt As WRSAPService.ResponseStockEntity) As ResponseStockEntity
            Dim resGetStockEnt As New ResponseStockEntity()
            resGetStockEnt.Result = wsResGetStockEnt.Result
            resGetStockEnt.MessageDescription = wsResGetStockEnt.MessageDescription

            For Each wsResGetStockItem As WRSAPService.ResponseStockItemEntity In wsResGetStockEnt.ResponseStockItem
                Dim resGetStockItem As New ResponseStockItemEntity
                resGetStockItem.ATPQty = wsResGetStockItem.ATPQty
                resGetStockItem.BlockedQty = wsResGetStockItem.BlockedQty
                resGetStockItem.ItemID = wsResGetStockItem.ItemID
                resGetStockItem.MaterialNo = wsResGetStockItem.MaterialNo
                resGetStockItem.Plant = wsResGetStockItem.Plant
                resGetStockItem.QIQty = wsResGetStockItem.QIQty
                resGetStockItem.StockType = wsResGetStockItem.StockType
                resGetStockItem.StorageLocation = wsResGetStockItem.StorageLocation
                resGetStockItem.Unit = wsResGetStockItem.Unit
                resGetStockItem.URQty = wsResGetStockItem.URQty
                resGetStockEnt.ResponseStockItem.Add(resGetStockItem)
            Next


            Return resGetStockEnt
        End Function

        ''' <summary>
        ''' Applies the configured timeout to the supplied proxy, whose Url the caller must already
        ''' have set, then converts the request, calls GetStock and converts the reply. The proxy is
        ''' not disposed here; that stays with the caller.
        ''' </summary>
        Public Function BaseGetStock(ByVal reqStockEnt As RequestStockEntity, ByVal ws As WRSAPService.SAPService) As ResponseStockEntity
            ws.Timeout = Setting.WSSetting.WSTimeOut
            Dim wsReqGetStockEnt As WRSAPService.RequestStockEntity = ConvertReqStockEntToWSReqStockEnt(reqStockEnt)
            Dim wsResGetStockEnt As WRSAPService.ResponseStockEntity = ws.GetStock(wsReqGetStockEnt)
            Dim resGetStockEnt As ResponseStockEntity = ConvertResWSStockEntToResStockEnt(wsResGetStockEnt)

            Return resGetStockEnt
        End Function

        ''' <summary>
        ''' Same flow as BaseGetStock, but posts through PostGoodsMovement. The declared return type
        ''' is Object, but the value returned is the ResponseGoodsMovementEntity built by the
        ''' converter, which GIBLL and GRBLL assign straight into that type.
        ''' </summary>
        Public Function BaseGoodsMovement(ByVal reqMovementEnt As RequestGoodsMovementEntity, ByVal ws As WRSAPService.SAPService) As Object
            ws.Timeout = Setting.WSSetting.WSTimeOut
            Dim wsReqMovementEnt As WRSAPService.RequestGoodsMovementEntity = Me.ConvertReqGoodsMoveEntToWSReqGoodsMoveEnt(reqMovementEnt)
            Dim wsResMovementEnt As WRSAPService.ResponseGoodsMovementEntity = ws.PostGoodsMovement(wsReqMovementEnt)
            Dim resMovementEnt As ResponseGoodsMovementEntity = Me.ConvertResWSGoodsMoveEntToResGoodsMoveEnt(wsResMovementEnt)

            Return resMovementEnt
        End Function
    End Class
End Namespace
