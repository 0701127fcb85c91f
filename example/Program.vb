Imports OBSAVO.CYTEREL.CSH.SAPBLL
Imports OBSAVO.CYTEREL.CSH.SAPBLL.BLL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.DAL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities

''' <summary>
''' Posts goods movements through the SAP BLL, each with its own process ID, logs one through
''' ServiceBase's DAL and reads the stock, at the addresses that App.config gives.
''' </summary>
Module Program

    Private Const UserName As String = "example"

    Sub Main()
        Dim gr As New GRBLL()
        Dim gi As New GIBLL()
        Dim gt As New GTBLL()

        Dim receipt As ResponseGoodsMovementEntity = gr.GoodsReceiveFromProduction(Movement(gr.GetProcessIDForGoodsReceiveFromProduction(UserName), 100D))
        Console.WriteLine("521 receipt from production: {0} {1}/{2}", receipt.Result, receipt.MaterialDocumentNo, receipt.DocumentYear)

        Dim issue As RequestGoodsMovementEntity = Movement(gi.GetProcessIDForGIssueInternalUseByCenter(UserName), 30D)
        issue.RequestGoodsMovementItem(0).CostCenter = "CC100"
        Dim issued As ResponseGoodsMovementEntity = gi.GoodsIssueInternalUseByCostCenter(issue)
        Console.WriteLine("201 issue to cost centre CC100: {0} {1}/{2}", issued.Result, issued.MaterialDocumentNo, issued.DocumentYear)

        Dim toQI As RequestGoodsMovementEntity = Movement(gt.GetProcessIDForGoodsTransferStockURToQI(UserName), 20D)
        Dim moved As ResponseGoodsMovementEntity = gt.GoodsTransferStockURToQI(toQI)
        Console.WriteLine("322 to quality inspection: {0} {1}/{2}", moved.Result, moved.MaterialDocumentNo, moved.DocumentYear)

        ' The last request and its answer, in the interface log.
        Dim log As New GoodsMovement()
        log.InsertGoodsMovementLog(toQI)
        Dim header As RecordHeaderEntity = toQI.RecHeader
        header.RequestStatus = If(moved.Result, "S", "E")
        header.MaterialDocNo = moved.MaterialDocumentNo
        header.DocYear = moved.DocumentYear
        header.HeaderResult.MessageCode = {"SAP"}
        header.HeaderResult.MessageDesc = {If(moved.MessageDescription, "Posted")}
        header.HeaderResult.MessageType = {header.RequestStatus}
        log.updateInterfaceHeader(header)
        Console.WriteLine("logged process {0} with status {1}", header.ProcessID, header.RequestStatus)

        Dim stock As New RequestStockEntity
        stock.RequestStockItem.Add(New RequestStockItemEntity With {.MaterialNo = "MAT-EXAMPLE", .Plant = "P100", .StorageLocation = "S01", .Unit = "EA"})
        For Each row As DataRow In gt.GetStockFromSAP(stock).GetDataTable().Rows
            Console.WriteLine("stock of {0} at {1}/{2}: UR {3}, QI {4}, blocked {5} {6}", row("MaterialNo"), row("Plant"), row("StorageLocation"), row("URQty"), row("QIQty"), row("BlockedQty"), row("Unit"))
        Next

        Try
            gi.GoodsIssueInternalUseByCostCenter(Movement(New RecordHeaderEntity, 1D))
        Catch ex As InterfaceSAPException
            Console.WriteLine("without a process ID: {0} {1}", ex.MessageCode, ex.MessageDescription)
        End Try
    End Sub

    Private Function Movement(ByVal header As RecordHeaderEntity, ByVal quantity As Decimal) As RequestGoodsMovementEntity
        Dim request As New RequestGoodsMovementEntity With {.RecHeader = header, .PostingDate = DateTime.Now.ToString("yyyyMMdd")}
        request.RequestGoodsMovementItem.Add(New RequestGoodsMovementItemEntity With {.MaterialNo = "MAT-EXAMPLE", .Plant = "P100", .StorageLocation = "S01", .EntryQty = quantity, .EntryUOM = "EA"})
        Return request
    End Function

End Module
