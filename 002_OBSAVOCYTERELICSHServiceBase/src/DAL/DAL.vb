' Writes outbound request logs to the database, one transaction per call: GoodsMovement logs a
' goods-movement request and GetStockDAL logs a stock request. Each writes one header row followed
' by one row per item. Both classes work through a connection and two insert commands, one for the
' header and one for items, and each class points its connection at the TierConnectionString
' setting when constructed. A call opens the connection, begins the transaction and prepares both
' commands before any insert, and every path ends by closing the connection. Failures are caught
' and rolled back, and callers learn of them only through a False return.
Imports System.Data.SqlClient

Namespace DAL
Public Class GoodsMovement
    Inherits DALBase
    ''' <summary>
    ''' Chains to the parameterless constructor first, so InitializeComponent has already set the
    ''' connection string before the component is added to the container.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the components container is released here, and only on an explicit dispose; the
        ' base disposal runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer


    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'SqlConn
        '
        Me.SqlConn.ConnectionString = Global.OBSAVO.CYTEREL.ICSH.ServiceBase.My.MySettings.Default.TierConnectionString
    End Sub
#Region "Method"
    ''' <summary>
    ''' Insert log
    ''' </summary>
    ''' <param name="reqMovementEnt"></param>
    Public Function InsertGoodsMovementLog(ByVal reqMovementEnt As Entities.RequestGoodsMovementEntity) As Boolean
        Dim oResult As Boolean = True
        Try
            Call Me.OpenConnection()
            ' The transaction begins after the connection opens and before either command runs, so
            ' the header and all items commit or roll back together.
            Call Me.BeginTransaction()
            Call Me.InitialCommand(sqlInsertSendToSAPHeader)
            Call Me.InitialCommand(sqlInsertSendToSAPItem)

            'Insert header
            Call Me.SetParameterValue(sqlInsertSendToSAPHeader)
            sqlInsertSendToSAPHeader.Parameters("@ProcessID").Value = reqMovementEnt.RecHeader.ProcessID
            ' The header number is fixed at 1, so one call writes exactly one header per
            ' ProcessID, and every item row points back to it.
            sqlInsertSendToSAPHeader.Parameters("@HeaderID").Value = 1
            ' Concatenating with an empty string turns a Nothing property into "", so the
            ' parameter receives empty text rather than Nothing.
            sqlInsertSendToSAPHeader.Parameters("@DocumentDate").Value = reqMovementEnt.DocDate & ""
            sqlInsertSendToSAPHeader.Parameters("@GMCode").Value = reqMovementEnt.GMCode & ""
            sqlInsertSendToSAPHeader.Parameters("@GRGISlip").Value = reqMovementEnt.GRGISlip & ""
            sqlInsertSendToSAPHeader.Parameters("@HeaderText").Value = reqMovementEnt.HeaderText & ""
            sqlInsertSendToSAPHeader.Parameters("@MaterialSlip").Value = reqMovementEnt.MaterialSlip & ""
            sqlInsertSendToSAPHeader.Parameters("@MovementType").Value = reqMovementEnt.MovementType & ""
            sqlInsertSendToSAPHeader.Parameters("@PostingDate").Value = reqMovementEnt.PostingDate & ""
            sqlInsertSendToSAPHeader.Parameters("@VersionGRGISlip").Value = reqMovementEnt.VersionGRGISlip & ""
            sqlInsertSendToSAPHeader.Parameters("@VersionGRGISlipX").Value = reqMovementEnt.VersionGRGISlipX & ""
            sqlInsertSendToSAPHeader.ExecuteNonQuery()

            'Insert items
            Dim i As Integer = 1
            ' An empty item list is not an error: the header alone is written and committed.
            For Each info In reqMovementEnt.RequestGoodsMovementItem
                Call Me.SetParameterValue(sqlInsertSendToSAPItem)
                sqlInsertSendToSAPItem.Parameters("@ProcessID").Value = reqMovementEnt.RecHeader.ProcessID
                sqlInsertSendToSAPItem.Parameters("@HeaderID").Value = 1
                ' Item numbers follow list order starting at 1. For example, three items under
                ' ProcessID 42 become rows (42, 1, 1), (42, 1, 2) and (42, 1, 3).
                sqlInsertSendToSAPItem.Parameters("@ItemID").Value = i
                sqlInsertSendToSAPItem.Parameters("@CostCenter").Value = info.CostCenter & ""
                ' CStr formats the Decimal with the current culture, so 12.5 becomes "12.5" under
                ' a culture that uses a dot; CStr never yields Nothing here, so the concatenation
                ' changes nothing.
                sqlInsertSendToSAPItem.Parameters("@EntryQty").Value = CStr(info.EntryQty) & ""
                sqlInsertSendToSAPItem.Parameters("@EntryUOM").Value = info.EntryUOM & ""
                sqlInsertSendToSAPItem.Parameters("@GLAccount").Value = info.GLAccount & ""
                sqlInsertSendToSAPItem.Parameters("@GRShipTo").Value = info.GRShipTo & ""
                sqlInsertSendToSAPItem.Parameters("@GRShipToX").Value = info.GRShipToX & ""
                sqlInsertSendToSAPItem.Parameters("@ItemText").Value = info.ItemText & ""
                sqlInsertSendToSAPItem.Parameters("@MaterialNo").Value = info.MaterialNo & ""
                sqlInsertSendToSAPItem.Parameters("@OrderNo").Value = info.OrderNo & ""
                sqlInsertSendToSAPItem.Parameters("@Plant").Value = info.Plant & ""
                sqlInsertSendToSAPItem.Parameters("@PlantDest").Value = info.PlantDest & ""
                sqlInsertSendToSAPItem.Parameters("@StorageLocation").Value = info.StorageLocation & ""
                sqlInsertSendToSAPItem.Parameters("@StorageLocationDest").Value = info.StorageLocationDest & ""
                sqlInsertSendToSAPItem.Parameters("@UnloadingPoint").Value = info.UnloadPoint & ""
                sqlInsertSendToSAPItem.Parameters("@UnloadingPointX").Value = info.UnloadPointX & ""
                sqlInsertSendToSAPItem.ExecuteNonQuery()
                i += 1
            Next

            Call Me.CommitTransaction()

            oResult = True
        Catch ex As Exception
            ' Any exception from opening, preparing or executing lands here. The header and any
            ' items already written are undone and the exception itself is dropped, so callers see
            ' only False.
            Call Me.RollbackTransaction()
            oResult = False
        Finally
            ' Runs after both commit and rollback, so the connection is closed on every path.
            Call Me.CloseConnection()
        End Try

        Return oResult
    End Function
#End Region
End Class

Public Class GetStockDAL
    Inherits DALBase
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer


    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'SqlConn
        '
        Me.SqlConn.ConnectionString = Global.OBSAVO.CYTEREL.ICSH.ServiceBase.My.MySettings.Default.TierConnectionString
    End Sub

    ''' <summary>
    ''' Logs a stock request in the same order of steps as InsertGoodsMovementLog. Here the header
    ''' row carries only the process and header numbers, and each item row carries six stock lookup
    ''' fields. Returns True on commit and False after a rollback.
    ''' </summary>
    Public Function InsertGetStockLog(ByVal reqStockEnt As Entities.RequestStockEntity) As Boolean
        Dim oResult As Boolean = True
        Try
            Call Me.OpenConnection()
            Call Me.BeginTransaction()
            Call Me.InitialCommand(sqlInsertSendToSAPHeader)
            Call Me.InitialCommand(sqlInsertSendToSAPItem)

            'Insert to InterfaceRepReqHeader
            Call Me.SetParameterValue(sqlInsertSendToSAPHeader)
            sqlInsertSendToSAPHeader.Parameters("@ProcessID").Value = reqStockEnt.RecHeader.ProcessID
            sqlInsertSendToSAPHeader.Parameters("@HeaderID").Value = 1
            sqlInsertSendToSAPHeader.ExecuteNonQuery()

            'Insert to InterfaceRepReqItem
            Dim i As Integer = 1
            For Each info In reqStockEnt.RequestStockItem
                Call Me.SetParameterValue(sqlInsertSendToSAPItem)
                sqlInsertSendToSAPItem.Parameters("@ProcessID").Value = reqStockEnt.RecHeader.ProcessID
                sqlInsertSendToSAPItem.Parameters("@HeaderID").Value = 1
                ' ItemID runs 1, 2, 3 and so on in RequestStockItem order, all under header 1.
                sqlInsertSendToSAPItem.Parameters("@ItemID").Value = i
                sqlInsertSendToSAPItem.Parameters("@CheckRule").Value = info.CheckRule & ""
                sqlInsertSendToSAPItem.Parameters("@MaterialNo").Value = info.MaterialNo & ""
                sqlInsertSendToSAPItem.Parameters("@Plant").Value = info.Plant & ""
                sqlInsertSendToSAPItem.Parameters("@StockType").Value = info.StockType & ""
                sqlInsertSendToSAPItem.Parameters("@StorageLocation").Value = info.StorageLocation & ""
                ' The item's Unit property is written to the EntryUOM parameter.
                sqlInsertSendToSAPItem.Parameters("@EntryUOM").Value = info.Unit & ""
                sqlInsertSendToSAPItem.ExecuteNonQuery()
                i += 1
            Next

            Call Me.CommitTransaction()

            oResult = True
        Catch ex As Exception
            Call Me.RollbackTransaction()
            oResult = False
        Finally
            Call Me.CloseConnection()
        End Try

        Return oResult
    End Function
End Class
End Namespace
