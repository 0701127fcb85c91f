-- The interface-log database of DALBase, GoodsMovement and GetStockDAL (SQL Server).

CREATE TABLE InterfaceLog (
    ProcessID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RequestBy nvarchar(50) NULL,
    RequestStatus varchar(2) NULL,
    InterfaceWork varchar(100) NULL,
    SAPWork varchar(100) NULL,
    RepeatFlag varchar(1) NULL,
    OldProcessID varchar(50) NULL,
    RequestDatetime datetime NOT NULL DEFAULT (GETDATE()),
    UpdateBy nvarchar(50) NULL,
    MaterialDocumentNo varchar(255) NULL,
    DocumentYear varchar(5) NULL
)
GO

CREATE TABLE InterfaceRepReqHeader (
    ProcessID int NOT NULL,
    HeaderID int NOT NULL,
    MovementType varchar(3) NULL,
    DocumentDate varchar(20) NULL,
    PostingDate varchar(20) NULL,
    HeaderText varchar(25) NULL,
    GMCode varchar(2) NULL,
    MaterialSlip varchar(16) NULL,
    GRGISlip varchar(50) NULL,
    VersionGRGISlip varchar(1) NULL,
    VersionGRGISlipX varchar(1) NULL,
    PRIMARY KEY (ProcessID, HeaderID)
)
GO

CREATE TABLE InterfaceRepReqItem (
    ProcessID int NOT NULL,
    HeaderID int NOT NULL,
    ItemID int NOT NULL,
    MaterialNo varchar(18) NULL,
    EntryQty decimal(18,3) NULL,
    EntryUOM varchar(3) NULL,
    GRShipTo varchar(12) NULL,
    GRShipToX varchar(12) NULL,
    Plant varchar(4) NULL,
    StorageLocation varchar(4) NULL,
    PlantDest varchar(4) NULL,
    StorageLocationDest varchar(4) NULL,
    CostCenter varchar(50) NULL,
    GLAccount varchar(10) NULL,
    OrderNo varchar(12) NULL,
    ItemText varchar(50) NULL,
    UnloadingPoint varchar(25) NULL,
    UnloadingPointX varchar(25) NULL,
    CheckRule varchar(12) NULL,
    StockType varchar(12) NULL,
    PRIMARY KEY (ProcessID, HeaderID, ItemID)
)
GO

CREATE TABLE tbi_MessageLog (
    ProcessID int NOT NULL,
    RecordNo int NOT NULL,
    MessageCode nchar(20) NULL,
    MessageDesc nvarchar(max) NULL,
    MessageType nchar(20) NULL,
    PRIMARY KEY (ProcessID, RecordNo)
)
GO

CREATE TABLE tbm_MessageInterface (
    MessageCode varchar(25) NOT NULL PRIMARY KEY,
    MessageDesc nvarchar(255) NULL
)
GO

-- The message stored for @MessageCode, else the English text the caller gave.
CREATE PROCEDURE dbo.uspi_GetMessageInterface
    @MessageCode varchar(25),
    @MessageEngDesc nvarchar(255),
    @MessageOutput nvarchar(255) OUTPUT
AS
    SELECT @MessageOutput = COALESCE((SELECT MessageDesc FROM tbm_MessageInterface WHERE MessageCode = @MessageCode), @MessageEngDesc)
GO
