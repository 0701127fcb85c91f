Imports OBSAVO.CYTEREL.CSH.SAPBLL.BLL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.DAL
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities

Public Class DALTests

    ''' <summary>
    ''' Tests that don't check the kind of process use this goods-receive-from-production header;
    ''' their rows are then found by its ProcessID alone.
    ''' </summary>
    Private Shared Function NewProcess() As RecordHeaderEntity
        Return New GRBLL().GetProcessIDForGoodsReceiveFromProduction("dal.tester")
    End Function

    <Fact>
    Public Sub GetProcessIDWritesANewInterfaceLogRow()
        Dim first As RecordHeaderEntity = New GIBLL().GetProcessIDForGIssueInternalUseByIO("gi.user")
        ' Two calls with the same user must give different IDs, so each call adds an InterfaceLog
        ' row rather than reusing one.
        Dim second As RecordHeaderEntity = New GIBLL().GetProcessIDForGIssueInternalUseByIO("gi.user")

        Assert.True(first.ProcessID > 0)
        Assert.NotEqual(first.ProcessID, second.ProcessID)
        ' Rows(0) throws if no InterfaceLog row was written, so this lookup is also an existence
        ' check.
        Dim row As DataRow = Query("SELECT * FROM InterfaceLog WHERE ProcessID = @p0", first.ProcessID).Rows(0)
        ' A new row starts in status R, with the caller as RequestBy and the process named by both
        ' InterfaceWork and SAPWork.
        Assert.Equal("R", row("RequestStatus"))
        Assert.Equal("gi.user", row("RequestBy"))
        Assert.Equal("GoodsIssueInternalUseByIO", row("InterfaceWork"))
        Assert.Equal("GoodsMovement", row("SAPWork"))
    End Sub

    <Fact>
    Public Sub InsertGoodsMovementLogWritesHeaderAndNumberedItems()
        ' PostingDate is a yyyyMMdd string that is stored unchanged; one request writes a single
        ' header, which the query expects as HeaderID 1.
        Dim request As New RequestGoodsMovementEntity With {.RecHeader = NewProcess(), .MovementType = "521", .PostingDate = "20261215"}
        ' Only this item sets UnloadPoint, which must land in the UnloadingPoint column.
        request.RequestGoodsMovementItem.Add(New RequestGoodsMovementItemEntity With {.MaterialNo = "MAT-A", .EntryQty = 2.5D, .UnloadPoint = "DOCK 1"})
        request.RequestGoodsMovementItem.Add(New RequestGoodsMovementItemEntity With {.MaterialNo = "MAT-B", .EntryQty = 4D})

        Assert.True(New GoodsMovement().InsertGoodsMovementLog(request))

        Dim header As DataTable = Query("SELECT MovementType, PostingDate, GMCode FROM InterfaceRepReqHeader WHERE ProcessID = @p0 AND HeaderID = 1", request.RecHeader.ProcessID)
        Assert.Equal("521", header.Rows(0)("MovementType"))
        Assert.Equal("20261215", header.Rows(0)("PostingDate"))
        ' GMCode is never set on the request, yet the header must hold an empty string rather than
        ' NULL.
        Assert.Equal("", header.Rows(0)("GMCode"))
        Dim items As DataTable = Query("SELECT ItemID, MaterialNo, EntryQty, UnloadingPoint FROM InterfaceRepReqItem WHERE ProcessID = @p0 ORDER BY ItemID", request.RecHeader.ProcessID)
        Assert.Equal(2, items.Rows.Count)
        ' ItemID follows the order of the item list from 1, so MAT-A gets 1 and MAT-B gets 2.
        Assert.Equal(1, CInt(items.Rows(0)("ItemID")))
        Assert.Equal(2.5D, CDec(items.Rows(0)("EntryQty")))
        Assert.Equal("DOCK 1", items.Rows(0)("UnloadingPoint"))
        Assert.Equal(2, CInt(items.Rows(1)("ItemID")))
        Assert.Equal("MAT-B", items.Rows(1)("MaterialNo"))
    End Sub

    <Fact>
    Public Sub InsertGoodsMovementLogThatFailsRollsTheHeaderBack()
        ' With no item list the insert can't finish: the method must return False rather than
        ' throw, and no header row may remain for this ProcessID, so header and items are written
        ' as one unit.
        Dim request As New RequestGoodsMovementEntity With {.RecHeader = NewProcess(), .RequestGoodsMovementItem = Nothing}

        Assert.False(New GoodsMovement().InsertGoodsMovementLog(request))

        Assert.Equal(0, Query("SELECT * FROM InterfaceRepReqHeader WHERE ProcessID = @p0", request.RecHeader.ProcessID).Rows.Count)
    End Sub

    <Fact>
    Public Sub InsertGetStockLogWritesHeaderAndItems()
        ' A stock request writes into the same header and item tables as a goods movement.
        Dim request As New RequestStockEntity With {.RecHeader = NewProcess()}
        request.RequestStockItem.Add(New RequestStockItemEntity With {.MaterialNo = "MAT-S", .Plant = "P100", .StorageLocation = "S01", .Unit = "EA", .StockType = "UR", .CheckRule = "A"})

        Assert.True(New GetStockDAL().InsertGetStockLog(request))

        Dim header As DataTable = Query("SELECT MovementType FROM InterfaceRepReqHeader WHERE ProcessID = @p0", request.RecHeader.ProcessID)
        ' The stock header has no movement type, so that column stays NULL.
        Assert.Equal(DBNull.Value, header.Rows(0)("MovementType"))
        Dim item As DataRow = Query("SELECT * FROM InterfaceRepReqItem WHERE ProcessID = @p0", request.RecHeader.ProcessID).Rows(0)
        Assert.Equal(1, CInt(item("ItemID")))
        Assert.Equal("MAT-S", item("MaterialNo"))
        ' The item's Unit is stored in the EntryUOM column.
        Assert.Equal("EA", item("EntryUOM"))
        Assert.Equal("UR", item("StockType"))
        ' A stock item carries no quantity, so EntryQty stays NULL rather than zero.
        Assert.Equal(DBNull.Value, item("EntryQty"))
    End Sub

    <Fact>
    Public Sub UpdateInterfaceHeaderRecordsResultAndMessagesOnce()
        Dim header As RecordHeaderEntity = NewProcess()
        header.RequestStatus = "S"
        header.RequestBy = "updater"
        header.MaterialDocNo = "4900000001"
        header.DocYear = "2026"
        header.OldProcessID = "77"
        ' The three message arrays are read in parallel: index i of MessageCode, MessageDesc and
        ' MessageType forms one tbi_MessageLog row, and RecordNo numbers these rows from 1.
        header.HeaderResult.MessageCode = {"M1", "M2"}
        header.HeaderResult.MessageDesc = {"first", "second"}
        header.HeaderResult.MessageType = {"S", "W"}

        ' The update changes the existing InterfaceLog row, and the header's RequestBy is written
        ' to the UpdateBy column.
        Assert.True(New GoodsMovement().updateInterfaceHeader(header))

        Dim row As DataRow = Query("SELECT * FROM InterfaceLog WHERE ProcessID = @p0", header.ProcessID).Rows(0)
        Assert.Equal("S", row("RequestStatus"))
        Assert.Equal("updater", row("UpdateBy"))
        Assert.Equal("4900000001", row("MaterialDocumentNo"))
        Assert.Equal("2026", row("DocumentYear"))
        Assert.Equal("77", row("OldProcessID"))
        Dim messages As DataTable = Query("SELECT RecordNo, MessageCode, MessageDesc FROM tbi_MessageLog WHERE ProcessID = @p0 ORDER BY RecordNo", header.ProcessID)
        Assert.Equal(2, messages.Rows.Count)
        Assert.Equal(1, CInt(messages.Rows(0)("RecordNo")))
        Assert.Equal("second", messages.Rows(1)("MessageDesc"))

        ' Updating the same header a second time must fail with InterfaceException code
        ' CYTEREL.SQL.01 rather than record the messages twice.
        Dim ex As InterfaceException = Assert.Throws(Of InterfaceException)(Function() New GoodsMovement().updateInterfaceHeader(header))
        Assert.Equal("CYTEREL.SQL.01", ex.MessageCode)
        ' The failed call's transaction does not hold the database for the next caller.
        Assert.True(NewProcess().ProcessID > header.ProcessID)
    End Sub

    <Fact>
    Public Sub SelectMessageGivesTheStoredTextElseTheEnglishOne()
        ' Deleting before inserting lets the test rerun against the same database without meeting
        ' an existing STOCK.01 row.
        Query("DELETE FROM tbm_MessageInterface WHERE MessageCode = @p0; INSERT INTO tbm_MessageInterface (MessageCode, MessageDesc) VALUES (@p0, @p1)", "STOCK.01", "stored text")

        ' SelectMessage returns the stored MessageDesc for a known code and falls back to its
        ' second argument for an unknown one.
        Assert.Equal("stored text", New GoodsMovement().SelectMessage("STOCK.01", "english text"))
        Assert.Equal("english text", New GoodsMovement().SelectMessage("NO.SUCH.CODE", "english text"))
    End Sub

End Class
