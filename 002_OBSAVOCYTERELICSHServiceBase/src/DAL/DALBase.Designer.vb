Namespace DAL
Partial Class DALBase
    Inherits System.ComponentModel.Component

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
        Me.SqlConn.ConnectionString = Global.OBSAVO.CYTEREL.ICSH.ServiceBase.My.MySettings.Default.TierConnectionString
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        Me.SqlConn.ConnectionString = Global.OBSAVO.CYTEREL.ICSH.ServiceBase.My.MySettings.Default.TierConnectionString
    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DALBase))
        Me.sqlGetGeneratedID = New System.Data.SqlClient.SqlCommand()
        Me.SqlConn = New System.Data.SqlClient.SqlConnection()
        Me.sqInsertInterfaceLog = New System.Data.SqlClient.SqlCommand()
        Me.sqlUpdateInterfaceLog = New System.Data.SqlClient.SqlCommand()
        Me.sqlInsertMessageLog = New System.Data.SqlClient.SqlCommand()
        Me.sqlInsertSendToSAPItem = New System.Data.SqlClient.SqlCommand()
        Me.sqlInsertSendToSAPHeader = New System.Data.SqlClient.SqlCommand()
        Me.sqlMessageInterface = New System.Data.SqlClient.SqlCommand()
        '
        'sqlGetGeneratedID
        '
        Me.sqlGetGeneratedID.CommandText = "SELECT     @@IDENTITY AS Expr1"
        Me.sqlGetGeneratedID.Connection = Me.SqlConn
        '
        'SqlConn
        '
        Me.SqlConn.ConnectionString = Global.OBSAVO.CYTEREL.ICSH.ServiceBase.My.MySettings.Default.TierConnectionString
        Me.SqlConn.FireInfoMessageEventOnUserErrors = False
        '
        'sqInsertInterfaceLog
        '
        Me.sqInsertInterfaceLog.CommandText = resources.GetString("sqInsertInterfaceLog.CommandText")
        Me.sqInsertInterfaceLog.Connection = Me.SqlConn
        Me.sqInsertInterfaceLog.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@RequestBy", System.Data.SqlDbType.NVarChar, 50, "RequestBy"), New System.Data.SqlClient.SqlParameter("@RequestStatus", System.Data.SqlDbType.VarChar, 2, "RequestStatus"), New System.Data.SqlClient.SqlParameter("@InterfaceWork", System.Data.SqlDbType.VarChar, 100, "InterfaceWork"), New System.Data.SqlClient.SqlParameter("@RepeatFlag", System.Data.SqlDbType.VarChar, 1, "RepeatFlag"), New System.Data.SqlClient.SqlParameter("@OldProcessID", System.Data.SqlDbType.VarChar, 50, "OldProcessID"), New System.Data.SqlClient.SqlParameter("@SAPWork", System.Data.SqlDbType.VarChar, 100, "SAPWork")})
        '
        'sqlUpdateInterfaceLog
        '
        Me.sqlUpdateInterfaceLog.CommandText = resources.GetString("sqlUpdateInterfaceLog.CommandText")
        Me.sqlUpdateInterfaceLog.Connection = Me.SqlConn
        Me.sqlUpdateInterfaceLog.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@MaterialDocumentNo", System.Data.SqlDbType.VarChar, 255, "MaterialDocumentNo"), New System.Data.SqlClient.SqlParameter("@DocumentYear", System.Data.SqlDbType.VarChar, 5, "DocumentYear"), New System.Data.SqlClient.SqlParameter("@UpdateBy", System.Data.SqlDbType.NVarChar, 50, "UpdateBy"), New System.Data.SqlClient.SqlParameter("@RequestStatus", System.Data.SqlDbType.VarChar, 2, "RequestStatus"), New System.Data.SqlClient.SqlParameter("@OldProcessID", System.Data.SqlDbType.VarChar, 50, "OldProcessID"), New System.Data.SqlClient.SqlParameter("@ProcessID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProcessID", System.Data.DataRowVersion.Original, Nothing)})
        '
        'sqlInsertMessageLog
        '
        Me.sqlInsertMessageLog.CommandText = "INSERT INTO tbi_MessageLog" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                      (ProcessID, RecordNo, MessageCode, MessageDesc," & _
            " MessageType)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "VALUES     (@ProcessID,@RecordNo,@MessageCode,@MessageDesc,@MessageType" & _
            ")"
        Me.sqlInsertMessageLog.Connection = Me.SqlConn
        Me.sqlInsertMessageLog.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProcessID", System.Data.SqlDbType.Int, 4, "ProcessID"), New System.Data.SqlClient.SqlParameter("@RecordNo", System.Data.SqlDbType.Int, 4, "RecordNo"), New System.Data.SqlClient.SqlParameter("@MessageCode", System.Data.SqlDbType.NChar, 20, "MessageCode"), New System.Data.SqlClient.SqlParameter("@MessageDesc", System.Data.SqlDbType.NVarChar, 2147483647, "MessageDesc"), New System.Data.SqlClient.SqlParameter("@MessageType", System.Data.SqlDbType.NChar, 20, "MessageType")})
        '
        'sqlInsertSendToSAPItem
        '
        Me.sqlInsertSendToSAPItem.CommandText = resources.GetString("sqlInsertSendToSAPItem.CommandText")
        Me.sqlInsertSendToSAPItem.Connection = Me.SqlConn
        Me.sqlInsertSendToSAPItem.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProcessID", System.Data.SqlDbType.Int, 4, "ProcessID"), New System.Data.SqlClient.SqlParameter("@HeaderID", System.Data.SqlDbType.Int, 4, "HeaderID"), New System.Data.SqlClient.SqlParameter("@ItemID", System.Data.SqlDbType.Int, 4, "ItemID"), New System.Data.SqlClient.SqlParameter("@MaterialNo", System.Data.SqlDbType.VarChar, 18, "MaterialNo"), New System.Data.SqlClient.SqlParameter("@EntryQty", System.Data.SqlDbType.[Decimal], 9, System.Data.ParameterDirection.Input, False, CType(18, Byte), CType(3, Byte), "EntryQty", System.Data.DataRowVersion.Current, Nothing), New System.Data.SqlClient.SqlParameter("@EntryUOM", System.Data.SqlDbType.VarChar, 3, "EntryUOM"), New System.Data.SqlClient.SqlParameter("@GRShipTo", System.Data.SqlDbType.VarChar, 12, "GRShipTo"), New System.Data.SqlClient.SqlParameter("@Plant", System.Data.SqlDbType.VarChar, 4, "Plant"), New System.Data.SqlClient.SqlParameter("@StorageLocation", System.Data.SqlDbType.VarChar, 4, "StorageLocation"), New System.Data.SqlClient.SqlParameter("@PlantDest", System.Data.SqlDbType.VarChar, 4, "PlantDest"), New System.Data.SqlClient.SqlParameter("@StorageLocationDest", System.Data.SqlDbType.VarChar, 4, "StorageLocationDest"), New System.Data.SqlClient.SqlParameter("@CostCenter", System.Data.SqlDbType.VarChar, 50, "CostCenter"), New System.Data.SqlClient.SqlParameter("@GLAccount", System.Data.SqlDbType.VarChar, 10, "GLAccount"), New System.Data.SqlClient.SqlParameter("@OrderNo", System.Data.SqlDbType.VarChar, 12, "OrderNo"), New System.Data.SqlClient.SqlParameter("@ItemText", System.Data.SqlDbType.VarChar, 50, "ItemText"), New System.Data.SqlClient.SqlParameter("@UnloadingPoint", System.Data.SqlDbType.VarChar, 25, "UnloadingPoint"), New System.Data.SqlClient.SqlParameter("@UnloadingPointX", System.Data.SqlDbType.VarChar, 25, "UnloadingPointX"), New System.Data.SqlClient.SqlParameter("@CheckRule", System.Data.SqlDbType.VarChar, 12, "CheckRule"), New System.Data.SqlClient.SqlParameter("@StockType", System.Data.SqlDbType.VarChar, 12, "StockType"), New System.Data.SqlClient.SqlParameter("@GRShipToX", System.Data.SqlDbType.VarChar, 12, "GRShipToX")})
        '
        'sqlInsertSendToSAPHeader
        '
        Me.sqlInsertSendToSAPHeader.CommandText = resources.GetString("sqlInsertSendToSAPHeader.CommandText")
        Me.sqlInsertSendToSAPHeader.Connection = Me.SqlConn
        Me.sqlInsertSendToSAPHeader.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProcessID", System.Data.SqlDbType.Int, 4, "ProcessID"), New System.Data.SqlClient.SqlParameter("@HeaderID", System.Data.SqlDbType.Int, 4, "HeaderID"), New System.Data.SqlClient.SqlParameter("@MovementType", System.Data.SqlDbType.VarChar, 3, "MovementType"), New System.Data.SqlClient.SqlParameter("@DocumentDate", System.Data.SqlDbType.VarChar, 20, "DocumentDate"), New System.Data.SqlClient.SqlParameter("@PostingDate", System.Data.SqlDbType.VarChar, 20, "PostingDate"), New System.Data.SqlClient.SqlParameter("@HeaderText", System.Data.SqlDbType.VarChar, 25, "HeaderText"), New System.Data.SqlClient.SqlParameter("@GMCode", System.Data.SqlDbType.VarChar, 2, "GMCode"), New System.Data.SqlClient.SqlParameter("@MaterialSlip", System.Data.SqlDbType.VarChar, 16, "MaterialSlip"), New System.Data.SqlClient.SqlParameter("@GRGISlip", System.Data.SqlDbType.VarChar, 50, "GRGISlip"), New System.Data.SqlClient.SqlParameter("@VersionGRGISlip", System.Data.SqlDbType.VarChar, 1, "VersionGRGISlip"), New System.Data.SqlClient.SqlParameter("@VersionGRGISlipX", System.Data.SqlDbType.VarChar, 1, "VersionGRGISlipX")})
        '
        'sqlMessageInterface
        '
        Me.sqlMessageInterface.CommandText = "dbo.uspi_GetMessageInterface "
        Me.sqlMessageInterface.CommandType = System.Data.CommandType.StoredProcedure
        Me.sqlMessageInterface.Connection = Me.SqlConn
        Me.sqlMessageInterface.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@RETURN_VALUE", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.ReturnValue, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing), New System.Data.SqlClient.SqlParameter("@MessageCode", System.Data.SqlDbType.VarChar, 25), New System.Data.SqlClient.SqlParameter("@MessageEngDesc", System.Data.SqlDbType.NVarChar, 255), New System.Data.SqlClient.SqlParameter("@MessageOutput", System.Data.SqlDbType.NVarChar, 255, System.Data.ParameterDirection.Output, False, CType(0, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Current, Nothing)})

    End Sub
    Protected Friend WithEvents sqlGetGeneratedID As System.Data.SqlClient.SqlCommand
    Protected Friend WithEvents SqlConn As System.Data.SqlClient.SqlConnection
    Protected WithEvents sqInsertInterfaceLog As System.Data.SqlClient.SqlCommand
    Protected WithEvents sqlUpdateInterfaceLog As System.Data.SqlClient.SqlCommand
    Protected WithEvents sqlInsertMessageLog As System.Data.SqlClient.SqlCommand
    Protected WithEvents sqlInsertSendToSAPItem As System.Data.SqlClient.SqlCommand
    Protected WithEvents sqlInsertSendToSAPHeader As System.Data.SqlClient.SqlCommand
    Protected WithEvents sqlMessageInterface As System.Data.SqlClient.SqlCommand
End Class
End Namespace
