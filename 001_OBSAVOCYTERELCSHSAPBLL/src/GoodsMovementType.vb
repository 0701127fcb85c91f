''' <summary>
''' Holds the string keys that name each kind of goods movement; GTBLL passes the transfer keys to
''' GetProcessIDGoodMovement and ValidateRequestGoodsMovement. Each value is the exact text of its
''' constant's name, and changing a value changes the key those calls receive.
''' </summary>
Public Class GoodsMovementType

    Public Const GoodsIssueInternalUseByIO As String = "GoodsIssueInternalUseByIO"
    Public Const GoodsIssueInternalUseByCostCenter As String = "GoodsIssueInternalUseByCostCenter"
    Public Const GoodsReceiveFromProduction As String = "GoodsReceiveFromProduction"
    Public Const GoodsReverseFromProduction As String = "GoodsReverseFromProduction"
    Public Const GoodsTransferStockURToQI As String = "GoodsTransferStockURToQI"
    Public Const GoodsTransferStockQIToUR As String = "GoodsTransferStockQIToUR"
    Public Const GoodsTransferStockURToBlock As String = "GoodsTransferStockURToBlock"
    Public Const GoodsTransferStockBlockToUR As String = "GoodsTransferStockBlockToUR"
    Public Const GoodsTransferBetweenSite As String = "GoodsTransferBetweenSite"

End Class
