' Plain data carriers for the stock and goods-movement interfaces. Callers fill the request
' objects and the logging classes read them, while the stock response turns its items into a
' DataTable or DataSet. Each request pairs a RecordHeaderEntity, whose ProcessID keys the logged
' rows, with a list of item objects. Constructors create these nested objects, so a fresh request
' has a header and an empty item list rather than Nothing. String properties start as Nothing and
' numeric ones as zero until a caller sets them.
Namespace Entities
''' <summary>
''' Common header for a request; ProcessID is the value the logging code writes to every header and
''' item row of that request.
''' </summary>
Public Class RecordHeaderEntity

    Private _ProcessID As Integer
    Public Property ProcessID() As Integer
        Get
            Return Me._ProcessID
        End Get
        Set(ByVal value As Integer)
            Me._ProcessID = value
        End Set
    End Property

    Private _RequestBy As String
    Public Property RequestBy() As String
        Get
            Return Me._RequestBy
        End Get
        Set(ByVal value As String)
            Me._RequestBy = value
        End Set
    End Property

    Private _DeviceID As Integer

    Private _RequestStatus As String
    Public Property RequestStatus() As String
        Get
            Return Me._RequestStatus
        End Get
        Set(ByVal value As String)
            Me._RequestStatus = value
        End Set
    End Property

    Private _RequestDatetime As DateTime
    Public Property RequestDatetime() As DateTime
        Get
            Return Me._RequestDatetime
        End Get
        Set(ByVal value As DateTime)
            Me._RequestDatetime = value
        End Set
    End Property

    Private _PreProcessID As Integer

    Private _InterfaceName As String
    Public Property InterfaceName() As String
        Get
            Return Me._InterfaceName
        End Get
        Set(ByVal value As String)
            Me._InterfaceName = value
        End Set
    End Property

    Private _SAPName As String
    Public Property SAPName() As String
        Get
            Return Me._SAPName
        End Get
        Set(ByVal value As String)
            Me._SAPName = value
        End Set
    End Property

    Private _UpdateBy As String
    Public Property UpdateBy() As String
        Get
            Return Me._UpdateBy
        End Get
        Set(ByVal value As String)
            Me._UpdateBy = value
        End Set
    End Property

    Private _HeaderResult As RecordHeaderResult
    Public Property HeaderResult() As RecordHeaderResult
        Get
            Return Me._HeaderResult
        End Get
        Set(ByVal value As RecordHeaderResult)
            Me._HeaderResult = value
        End Set
    End Property

    Private _MaterialDocNo As String
    Public Property MaterialDocNo() As String
        Get
            Return Me._MaterialDocNo
        End Get
        Set(ByVal value As String)
            Me._MaterialDocNo = value
        End Set
    End Property

    Private _DocYear As String
    Public Property DocYear() As String
        Get
            Return Me._DocYear
        End Get
        Set(ByVal value As String)
            Me._DocYear = value
        End Set
    End Property

    Private _RepeatFlag As String
    Public Property RepeatFlag() As String
        Get
            Return Me._RepeatFlag
        End Get
        Set(ByVal value As String)
            Me._RepeatFlag = value
        End Set
    End Property

    Private _OldProcessID As String
    Public Property OldProcessID() As String
        Get
            Return Me._OldProcessID
        End Get
        Set(ByVal value As String)
            Me._OldProcessID = value
        End Set
    End Property

    ''' <summary>
    ''' Creating HeaderResult up front lets callers set result fields without a null check, though
    ''' the property can still be replaced with Nothing later.
    ''' </summary>
    Public Sub New()

        Me.HeaderResult = New RecordHeaderResult

    End Sub

End Class

''' <summary>
''' Result holder whose four string arrays start as Nothing because no constructor assigns them.
''' Each getter returns the stored array itself, so changing an element through the property changes
''' the held array.
''' </summary>
Public Class RecordHeaderResult

    Private _MessageCode() As String
    Public Property MessageCode() As String()
        Get
            Return Me._MessageCode
        End Get
        Set(ByVal value As String())
            Me._MessageCode = value
        End Set
    End Property

    Private _MessageDesc() As String
    Public Property MessageDesc() As String()
        Get
            Return Me._MessageDesc
        End Get
        Set(ByVal value As String())
            Me._MessageDesc = value
        End Set
    End Property

    Private _MessageType() As String
    Public Property MessageType() As String()
        Get
            Return Me._MessageType
        End Get
        Set(ByVal value As String())
            Me._MessageType = value
        End Set
    End Property

    Private _ResultStatus() As String
    Public Property ResultStatus() As String()
        Get
            Return Me._ResultStatus
        End Get
        Set(ByVal value As String())
            Me._ResultStatus = value
        End Set
    End Property

    Private _Result As Boolean
    Public Property Result() As Boolean
        Get
            Return Me._Result
        End Get
        Set(ByVal value As Boolean)
            Me._Result = value
        End Set
    End Property

    Private _ResultMessage As String
    Public Property ResultMessage() As String
        Get
            Return Me._ResultMessage
        End Get
        Set(ByVal value As String)
            Me._ResultMessage = value
        End Set
    End Property

End Class

''' <summary>
''' Stock request: the logging code writes RecHeader.ProcessID and one item row per RequestStockItem
''' entry, numbered from 1 in list order.
''' </summary>
Public Class RequestStockEntity

    Public Property RecHeader As RecordHeaderEntity
    Public Property RequestStockItem As List(Of RequestStockItemEntity)

    ''' <summary>
    ''' Both members are created here, so a new request can be logged with zero items and a default
    ''' ProcessID of 0 without a null reference.
    ''' </summary>
    Public Sub New()
        Me.RecHeader = New RecordHeaderEntity
        Me.RequestStockItem = New List(Of RequestStockItemEntity)
    End Sub

End Class

''' <summary>
''' Every field is text. Unit is stored under the EntryUOM name when logged, and a field left as
''' Nothing is written as an empty string.
''' </summary>
Public Class RequestStockItemEntity

    Public Property CheckRule As String
    Public Property MaterialNo As String
    Public Property Plant As String
    Public Property StockType As String
    Public Property StorageLocation As String
    Public Property Unit As String

End Class

''' <summary>
''' Stock response: Result and MessageDescription carry the outcome, while ResponseStockItem holds
''' per-item quantities that GetDataTable and GetDataSet flatten into rows.
''' </summary>
Public Class ResponseStockEntity

    Public Property Result As Boolean
    Public Property MessageDescription As String
    Public Property ResponseStockItem As List(Of ResponseStockItemEntity)

    Public Sub New()
        Me.ResponseStockItem = New List(Of ResponseStockItemEntity)
    End Sub

    ''' <summary>
    ''' Builds a ten-column table and adds one row per response item in list order; an empty item
    ''' list yields the columns with no rows. Column names and types must stay in step with
    ''' GetDataSet, which builds the same schema separately.
    ''' </summary>
    Public Function GetDataTable() As DataTable
        Dim oResult As New DataTable()

        ' The four quantity columns are Decimal to match the entity's Decimal properties, and
        ' ItemID is Integer, so values copy across without conversion.
        oResult.Columns.Add("ATPQty", GetType(Decimal))
        oResult.Columns.Add("BlockedQty", GetType(Decimal))
        oResult.Columns.Add("ItemID", GetType(Integer))
        oResult.Columns.Add("MaterialNo", GetType(String))
        oResult.Columns.Add("Plant", GetType(String))
        oResult.Columns.Add("QIQty", GetType(Decimal))
        oResult.Columns.Add("StockType", GetType(String))
        oResult.Columns.Add("StorageLocation", GetType(String))
        oResult.Columns.Add("Unit", GetType(String))
        oResult.Columns.Add("URQty", GetType(Decimal))

        For Each info In Me.ResponseStockItem
            Dim row As System.Data.DataRow = oResult.NewRow()
            row("ATPQty") = info.ATPQty
            row("BlockedQty") = info.BlockedQty
            row("ItemID") = info.ItemID
            row("MaterialNo") = info.MaterialNo
            row("Plant") = info.Plant
            row("QIQty") = info.QIQty
            row("StockType") = info.StockType
            row("StorageLocation") = info.StorageLocation
            row("Unit") = info.Unit
            row("URQty") = info.URQty
            oResult.Rows.Add(row)

        Next

        Return oResult
    End Function

    ''' <summary>
    ''' Returns a new DataSet holding a copy of a table built exactly like the one from
    ''' GetDataTable, so consumers can reach it as Tables("Table") or Tables(0).
    ''' </summary>
    Public Function GetDataSet() As DataSet
        Dim oResult As DataSet
        Dim dtResult As New DataTable
        ' The table is named before columns are added, and the copy placed in the DataSet keeps
        ' this name.
        dtResult.TableName = "Table"

        dtResult.Columns.Add("ATPQty", GetType(Decimal))
        dtResult.Columns.Add("BlockedQty", GetType(Decimal))
        dtResult.Columns.Add("ItemID", GetType(Integer))
        dtResult.Columns.Add("MaterialNo", GetType(String))
        dtResult.Columns.Add("Plant", GetType(String))
        dtResult.Columns.Add("QIQty", GetType(Decimal))
        dtResult.Columns.Add("StockType", GetType(String))
        dtResult.Columns.Add("StorageLocation", GetType(String))
        dtResult.Columns.Add("Unit", GetType(String))
        dtResult.Columns.Add("URQty", GetType(Decimal))

        For Each info In Me.ResponseStockItem
            Dim row As System.Data.DataRow = dtResult.NewRow()
            row("ATPQty") = info.ATPQty
            row("BlockedQty") = info.BlockedQty
            row("ItemID") = info.ItemID
            row("MaterialNo") = info.MaterialNo
            row("Plant") = info.Plant
            row("QIQty") = info.QIQty
            row("StockType") = info.StockType
            row("StorageLocation") = info.StorageLocation
            row("Unit") = info.Unit
            row("URQty") = info.URQty
            dtResult.Rows.Add(row)

        Next

        oResult = New DataSet
        ' Copy duplicates both the schema and the rows, so the DataSet holds its own table rather
        ' than dtResult.
        oResult.Tables().Add(dtResult.Copy())

        Return oResult
    End Function

End Class

''' <summary>
''' One item's stock figures; each property maps one to one onto a column of the same name in the
''' response table.
''' </summary>
Public Class ResponseStockItemEntity

    Public Property ATPQty As Decimal
    Public Property BlockedQty As Decimal
    Public Property ItemID As Integer
    Public Property MaterialNo As String
    Public Property Plant As String
    Public Property QIQty As Decimal
    Public Property URQty As Decimal
    Public Property StockType As String
    Public Property StorageLocation As String
    Public Property Unit As String

End Class

''' <summary>
''' Goods-movement request: the header-level text properties, including DocDate and PostingDate, are
''' written to the log as given, with no parsing or date conversion.
''' </summary>
Public Class RequestGoodsMovementEntity

    Public Property RequestGoodsMovementItem As List(Of RequestGoodsMovementItemEntity)
    Public Property RecHeader As RecordHeaderEntity
    Public Property DocDate As String
    Public Property GMCode As String
    Public Property GRGISlip As String
    Public Property HeaderText As String
    Public Property MaterialSlip As String
    Public Property PostingDate As String
    Public Property MovementType As String
    Public Property VersionGRGISlip As String
    Public Property VersionGRGISlipX As String

    ''' <summary>
    ''' Creating the header and item list here means InsertGoodsMovementLog can read
    ''' RecHeader.ProcessID and loop over the items without a null check.
    ''' </summary>
    Public Sub New()
        Me.RecHeader = New RecordHeaderEntity
        Me.RequestGoodsMovementItem = New List(Of RequestGoodsMovementItemEntity)
    End Sub

End Class

Public Class RequestGoodsMovementItemEntity

    Public Property CostCenter As String
    ''' <summary>
    ''' EntryQty is the only non-text field; the logging code turns it into text with CStr before
    ''' writing it.
    ''' </summary>
    Public Property EntryQty As Decimal
    Public Property EntryUOM As String
    Public Property GLAccount As String
    Public Property GRShipTo As String
    Public Property GRShipToX As String
    Public Property ItemText As String
    Public Property MaterialNo As String
    Public Property OrderNo As String
    Public Property Plant As String
    Public Property PlantDest As String

    Public Property StorageLocation As String
    Public Property StorageLocationDest As String
    ''' <summary>
    ''' UnloadPoint and UnloadPointX are logged under the UnloadingPoint and UnloadingPointX
    ''' parameter names.
    ''' </summary>
    Public Property UnloadPoint As String
    Public Property UnloadPointX As String

End Class

''' <summary>
''' Goods-movement response: a Boolean outcome with a message, plus the material document number and
''' year as text. It has no constructor, so every string starts as Nothing.
''' </summary>
Public Class ResponseGoodsMovementEntity

    Public Property Result As Boolean
    Public Property MessageDescription As String
    Public Property MaterialDocumentNo As String
    Public Property DocumentYear As String

End Class
End Namespace
