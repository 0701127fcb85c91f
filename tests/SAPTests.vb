Imports System.Net
Imports OBSAVO.CYTEREL.CSH.SAPBLL
Imports OBSAVO.CYTEREL.CSH.SAPBLL.BLL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities

' The service addresses are shared settings, which the tests change.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each BLL posting against the SAP service at StandIn and checks its effect with stock reads
''' from that same service.
''' </summary>
Public Class SAPTests

    ''' <summary>
    ''' All four process addresses point here, so a posting through one BLL and a stock read through
    ''' another act on the same stock.
    ''' </summary>
    Private Const StandIn As String = "http://localhost:6642/SAPService.asmx"
    ''' <summary>
    ''' Taken once per test instance; postings that the BLL re-dates must end up with this yyyyMMdd
    ''' value.
    ''' </summary>
    Private ReadOnly Today As String = DateTime.Now.ToString("yyyyMMdd")
    ' Each test moves its own material, so the stand-in's stock starts at nothing.
    Private ReadOnly Material As String = "M" & Guid.NewGuid().ToString("N").Substring(0, 12)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with all four addresses
    ''' reset to StandIn, whatever an earlier test set.
    ''' </summary>
    Public Sub New()
        Setting.WSSetting.SetWSGRProcess(StandIn)
        Setting.WSSetting.SetWSGIProcess(StandIn)
        Setting.WSSetting.SetWSGTProcess(StandIn)
        Setting.WSSetting.SetWSOTProcess(StandIn)
    End Sub

    ''' <summary>
    ''' One item of the test's material at P100/S01, with P200/S02 as the destination, posted
    ''' on 1 January 2020 with slip version 1.
    ''' </summary>
    Private Function Movement(ByVal header As RecordHeaderEntity, ByVal quantity As Decimal) As RequestGoodsMovementEntity
        ' The fixed 2020 posting date and slip version 1 show whether a BLL keeps, overwrites or
        ' re-dates these values.
        Dim request As New RequestGoodsMovementEntity With {.RecHeader = header, .PostingDate = "20200101", .VersionGRGISlip = "1"}
        request.RequestGoodsMovementItem.Add(New RequestGoodsMovementItemEntity With {.MaterialNo = Material, .Plant = "P100", .StorageLocation = "S01",
                                             .PlantDest = "P200", .StorageLocationDest = "S02", .EntryQty = quantity, .EntryUOM = "EA"})
        Return request
    End Function

    Private Function Receive(ByVal quantity As Decimal) As ResponseGoodsMovementEntity
        Dim gr As New GRBLL()
        ' Each receipt gets its own goods-receive ProcessID and adds the quantity as unrestricted
        ' stock at P100/S01.
        Return gr.GoodsReceiveFromProduction(Movement(gr.GetProcessIDForGoodsReceiveFromProduction("tester"), quantity))
    End Function

    ''' <summary>
    ''' Each place is written Plant/StorageLocation. For example, P200/S02 gives Plant P200 and
    ''' StorageLocation S02. A place without a slash makes Split(...)(1) throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Function StockRequest(ByVal ParamArray places() As String) As RequestStockEntity
        Dim request As New RequestStockEntity
        For Each place As String In places
            request.RequestStockItem.Add(New RequestStockItemEntity With {.MaterialNo = Material, .Plant = place.Split("/"c)(0), .StorageLocation = place.Split("/"c)(1), .Unit = "EA"})
        Next
        Return request
    End Function

    Private Function StockAt(ByVal place As String) As ResponseStockItemEntity
        ' Reads through GTBLL, so it depends on the GT address, and returns only the first item's
        ' answer.
        Return New GTBLL().GetStockFromSAP(StockRequest(place)).ResponseStockItem(0)
    End Function

    <Fact>
    Public Sub GoodsIssueToAnInternalOrderTakesUnrestrictedStock()
        Receive(10D)
        ' The constructor's two values must replace VersionGRGISlip and VersionGRGISlipX on the
        ' request, while the posting date is kept.
        Dim gi As New GIBLL("2", "X")
        Dim request As RequestGoodsMovementEntity = Movement(gi.GetProcessIDForGIssueInternalUseByIO("tester"), 4D)

        Assert.True(gi.GoodsIssueInternalUseByIO(request).Result)

        ' 10 received minus 4 issued leaves 6 unrestricted.
        Assert.Equal(6D, StockAt("P100/S01").URQty)
        Assert.Equal("2", request.VersionGRGISlip)
        Assert.Equal("X", request.VersionGRGISlipX)
        Assert.Equal("20200101", request.PostingDate)
    End Sub

    <Fact>
    Public Sub GoodsIssueToACostCenterTakesUnrestrictedStock()
        Receive(10D)
        ' Without constructor values, the slip version 1 set by Movement is left as it is.
        Dim gi As New GIBLL()
        Dim request As RequestGoodsMovementEntity = Movement(gi.GetProcessIDForGIssueInternalUseByCenter("tester"), 3D)

        Assert.True(gi.GoodsIssueInternalUseByCostCenter(request).Result)

        ' 10 received minus 3 issued leaves 7.
        Assert.Equal(7D, StockAt("P100/S01").URQty)
        Assert.Equal("1", request.VersionGRGISlip)
    End Sub

    <Fact>
    Public Sub GoodsReceiveFromProductionAddsUnrestrictedStock()
        Dim response As ResponseGoodsMovementEntity = Receive(10D)

        Assert.True(response.Result)
        Assert.False(String.IsNullOrEmpty(response.MaterialDocumentNo))
        ' DocumentYear follows the current year, not the 2020 posting date.
        Assert.Equal(CStr(DateTime.Now.Year), response.DocumentYear)
        Assert.Equal(10D, StockAt("P100/S01").URQty)
    End Sub

    <Fact>
    Public Sub GoodsReverseFromProductionTakesTheReceiptBack()
        Receive(10D)
        Dim gr As New GRBLL("3", "Y")
        Dim request As RequestGoodsMovementEntity = Movement(gr.GetProcessIDForGoodsReverseFromProduction("tester"), 3D)

        Assert.True(gr.GoodsReverseFromProduction(request).Result)

        ' Reversing 3 of the 10 received leaves 7.
        Assert.Equal(7D, StockAt("P100/S01").URQty)
        Assert.Equal("3", request.VersionGRGISlip)
    End Sub

    <Fact>
    Public Sub GoodsTransferBetweenSiteMovesStockToTheDestination()
        Receive(10D)
        Dim gt As New GTBLL("4", "Z")
        Dim request As RequestGoodsMovementEntity = Movement(gt.GetProcessIDForGoodsTransferBetweenSite("tester"), 4D)

        Assert.True(gt.GoodsTransferBetweenSite(request).Result)

        ' 4 of the 10 leave P100/S01 and arrive as unrestricted stock at P200/S02.
        Assert.Equal(6D, StockAt("P100/S01").URQty)
        Assert.Equal(4D, StockAt("P200/S02").URQty)
        ' The transfer between sites keeps the 2020 date and takes slip version 4 from the
        ' constructor.
        Assert.Equal("20200101", request.PostingDate)
        Assert.Equal("4", request.VersionGRGISlip)
    End Sub

    <Fact>
    Public Sub GoodsTransferStockURToQIMovesStockToInspection()
        Receive(10D)
        Dim gt As New GTBLL()
        Dim request As RequestGoodsMovementEntity = Movement(gt.GetProcessIDForGoodsTransferStockURToQI("tester"), 4D)

        Assert.True(gt.GoodsTransferStockURToQI(request).Result)

        Assert.Equal(6D, StockAt("P100/S01").URQty)
        Assert.Equal(4D, StockAt("P100/S01").QIQty)
        ' Unlike the posting between sites, this transfer replaces the 2020 posting date with
        ' today's.
        Assert.Equal(Today, request.PostingDate)
        Assert.Equal("1", request.VersionGRGISlip)
    End Sub

    <Fact>
    Public Sub GoodsTransferStockQIToURReleasesInspectionStock()
        Receive(10D)
        Dim gt As New GTBLL()
        ' Puts 5 into inspection and leaves 5 unrestricted; releasing 2 then gives 7 unrestricted
        ' and 3 in inspection.
        gt.GoodsTransferStockURToQI(Movement(gt.GetProcessIDForGoodsTransferStockURToQI("tester"), 5D))
        Dim request As RequestGoodsMovementEntity = Movement(gt.GetProcessIDForGoodsTransferStockQIToUR("tester"), 2D)

        Assert.True(gt.GoodsTransferStockQIToUR(request).Result)

        Assert.Equal(7D, StockAt("P100/S01").URQty)
        Assert.Equal(3D, StockAt("P100/S01").QIQty)
        Assert.Equal(Today, request.PostingDate)
    End Sub

    <Fact>
    Public Sub GoodsTransferStockURToBlockBlocksStock()
        Receive(10D)
        Dim gt As New GTBLL()
        Dim request As RequestGoodsMovementEntity = Movement(gt.GetProcessIDForGoodsTransferStockURToBlock("tester"), 4D)

        Assert.True(gt.GoodsTransferStockURToBlock(request).Result)

        Assert.Equal(6D, StockAt("P100/S01").URQty)
        Assert.Equal(4D, StockAt("P100/S01").BlockedQty)
        Assert.Equal(Today, request.PostingDate)
    End Sub

    <Fact>
    Public Sub GoodsTransferStockBlockToURReleasesBlockedStock()
        Receive(10D)
        Dim gt As New GTBLL()
        ' Blocks 5 and leaves 5 unrestricted; releasing 2 then gives 7 unrestricted and 3 blocked.
        gt.GoodsTransferStockURToBlock(Movement(gt.GetProcessIDForGoodsTransferStockURToBlock("tester"), 5D))
        Dim request As RequestGoodsMovementEntity = Movement(gt.GetProcessIDForGoodsTransferStockBlockToUR("tester"), 2D)

        Assert.True(gt.GoodsTransferStockBlockToUR(request).Result)

        Assert.Equal(7D, StockAt("P100/S01").URQty)
        Assert.Equal(3D, StockAt("P100/S01").BlockedQty)
        Assert.Equal(Today, request.PostingDate)
    End Sub

    <Fact>
    Public Sub EachStockReadGoesThroughItsOwnAddress()
        Receive(5D)
        ' Pairs each address setter with the stock read that should use it; the GR address has no
        ' stock read in this map.
        Dim readers As New Dictionary(Of Action(Of String), Func(Of RequestStockEntity, ResponseStockEntity)) From {
            {AddressOf Setting.WSSetting.SetWSGIProcess, Function(request) New GIBLL().GetStockFromSAP(request)},
            {AddressOf Setting.WSSetting.SetWSGTProcess, Function(request) New GTBLL().GetStockFromSAP(request)},
            {AddressOf Setting.WSSetting.SetWSOTProcess, Function(request) New OTBLL().GetStockFromSAP(request)}}

        ' For each reader, all three addresses first point at port 1 and then only that reader's
        ' own address is restored. Its read must see the 5 received, and every other read must
        ' fail with a WebException, so no reader uses another's address.
        For Each reader In readers
            For Each setAddress As Action(Of String) In readers.Keys
                setAddress("http://localhost:1/SAPService.asmx")
            Next
            reader.Key.Invoke(StandIn)
            For Each other In readers
                If other.Key Is reader.Key Then
                    Assert.Equal(5D, other.Value.Invoke(StockRequest("P100/S01")).ResponseStockItem(0).URQty)
                Else
                    Assert.ThrowsAny(Of WebException)(Function() other.Value.Invoke(StockRequest("P100/S01")))
                End If
            Next
        Next
    End Sub

    <Fact>
    Public Sub AStockAnswerGivesOneRowPerItemAsTableAndDataSet()
        Receive(5D)
        ' Two places give two items; P200/S02 never received stock, so its row must show 0.
        Dim answer As ResponseStockEntity = New OTBLL().GetStockFromSAP(StockRequest("P100/S01", "P200/S02"))

        Dim table As DataTable = answer.GetDataTable()
        Assert.Equal(2, table.Rows.Count)
        Assert.Equal(5D, table.Rows(0)("URQty"))
        ' For this fresh material, ATPQty must equal the 5 unrestricted.
        Assert.Equal(5D, table.Rows(0)("ATPQty"))
        Assert.Equal(2, table.Rows(1)("ItemID"))
        Assert.Equal("P200", table.Rows(1)("Plant"))
        Assert.Equal(0D, table.Rows(1)("URQty"))
        ' GetDataSet must expose the same rows in a table named Table.
        Dim rows As DataRowCollection = answer.GetDataSet().Tables("Table").Rows
        Assert.Equal(2, rows.Count)
        Assert.Equal(Material, rows(0)("MaterialNo"))
        Assert.Equal(5D, rows(0)("URQty"))
    End Sub

    <Fact>
    Public Sub PostingsWithoutTheirOwnProcessIDAreRefused()
        Dim gt As New GTBLL()

        ' A Nothing header gives HEADERERROR01, a header not issued by a GetProcessID call gives
        ' HEADERERROR02, and a ProcessID issued for another movement gives HEADERERROR03, each as
        ' an InterfaceSAPException.
        Assert.Equal("HEADERERROR01", Assert.Throws(Of InterfaceSAPException)(Function() gt.GoodsTransferStockURToQI(Movement(Nothing, 1D))).MessageCode)
        Assert.Equal("HEADERERROR02", Assert.Throws(Of InterfaceSAPException)(Function() gt.GoodsTransferStockURToQI(Movement(New RecordHeaderEntity, 1D))).MessageCode)
        Dim otherMovement As RecordHeaderEntity = gt.GetProcessIDForGoodsTransferBetweenSite("tester")
        Assert.Equal("HEADERERROR03", Assert.Throws(Of InterfaceSAPException)(Function() gt.GoodsTransferStockURToQI(Movement(otherMovement, 1D))).MessageCode)
    End Sub

    <Fact>
    Public Sub PostingMoreThanTheStockIsRefusedAndChangesNothing()
        Receive(2D)
        Dim gi As New GIBLL()

        ' Issuing 5 against 2 must return a failed response that mentions Deficit rather than
        ' throw, and the 2 in stock must stay.
        Dim response As ResponseGoodsMovementEntity = gi.GoodsIssueInternalUseByCostCenter(Movement(gi.GetProcessIDForGIssueInternalUseByCenter("tester"), 5D))

        Assert.False(response.Result)
        Assert.Contains("Deficit", response.MessageDescription)
        Assert.Equal(2D, StockAt("P100/S01").URQty)
    End Sub

End Class
