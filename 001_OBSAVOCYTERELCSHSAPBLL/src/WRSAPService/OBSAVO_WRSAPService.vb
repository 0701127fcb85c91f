' Defines the XML-serializable data types and asynchronous completion arguments used to exchange
' stock queries and goods-movement postings with a web service. RequestStockEntity and
' RequestGoodsMovementEntity each carry a shared RecordHeaderEntity plus an array of item
' entities, and RecordHeaderEntity in turn holds a RecordHeaderResult with parallel message
' arrays. ResponseStockEntity and ResponseGoodsMovementEntity carry a Boolean outcome and a
' message, and the stock response adds an array of ResponseStockItemEntity rows. The two
' completed-event argument classes wrap the raw result array of an asynchronous call and hand back
' the matching response type only after checking for errors or cancellation. Every property is a
' plain pass-through to a private field with no validation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WRSAPService
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class RequestStockEntity
        
        ''' <summary>
        ''' The header is held by reference and may stay Nothing; XmlSerializer omits a null
        ''' reference member from the output, so a request sent without a header carries no header
        ''' element at all.
        ''' </summary>
        Private recHeaderField As RecordHeaderEntity
        
        ''' <summary>
        ''' Item rows are held as a plain array; Nothing and a zero-length array are distinct
        ''' states, and only the zero-length array is written to XML (with no items inside it),
        ''' while Nothing is omitted.
        ''' </summary>
        Private requestStockItemField() As RequestStockItemEntity
        
        '''<remarks/>
        Public Property RecHeader() As RecordHeaderEntity
            Get
                Return Me.recHeaderField
            End Get
            Set
                Me.recHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestStockItem() As RequestStockItemEntity()
            Get
                ' The getter hands out the stored array itself, so a caller that changes an
                ' element or a slot in the returned array changes this entity as well.
                Return Me.requestStockItemField
            End Get
            Set
                ' The setter stores the caller's array reference unchecked and uncopied; edits the
                ' caller later makes to that array are visible through this entity.
                Me.requestStockItemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RecordHeaderEntity
        
        ''' <summary>
        ''' The nested result object starts as Nothing and is only present once something assigns
        ''' it, so readers must test for Nothing before reading its members.
        ''' </summary>
        Private headerResultField As RecordHeaderResult
        
        ''' <summary>
        ''' The document number is kept as text rather than a number, so any leading zeros or
        ''' non-digit characters in it survive a round trip unchanged.
        ''' </summary>
        Private materialDocNoField As String
        
        ''' <summary>
        ''' The year is a string like the document number, so no range is enforced here; any text,
        ''' including an empty string, is accepted and serialized as given.
        ''' </summary>
        Private docYearField As String
        
        Private updateByField As String
        
        Private sAPNameField As String
        
        Private interfaceNameField As String
        
        ''' <summary>
        ''' As an Integer this value can never be Nothing and has no companion Specified member, so
        ''' it is always written to XML, with 0 when never assigned.
        ''' </summary>
        Private preProcessIDField As Integer
        
        ''' <summary>
        ''' An unassigned Date holds Date.MinValue (midnight, 1 January of year 1) and is still
        ''' serialized as that value, so a missing timestamp is not distinguishable from that date
        ''' by the reader.
        ''' </summary>
        Private requestDatetimeField As Date
        
        Private requestStatusField As String
        
        Private requestByField As String
        
        ''' <summary>
        ''' The flag is free text; nothing in this class restricts it to a fixed set of values.
        ''' </summary>
        Private repeatFlagField As String
        
        ''' <summary>
        ''' OldProcessID is a String while ProcessID below is an Integer; under Option Strict Off an
        ''' assignment between them converts implicitly, which throws InvalidCastException at run
        ''' time if the text is not numeric.
        ''' </summary>
        Private oldProcessIDField As String
        
        ''' <summary>
        ''' Like PreProcessID this defaults to 0 and is always present in the serialized header.
        ''' </summary>
        Private processIDField As Integer
        
        '''<remarks/>
        Public Property HeaderResult() As RecordHeaderResult
            Get
                ' Returns the stored object reference, so changes made through the returned
                ' RecordHeaderResult alter this header's result too.
                Return Me.headerResultField
            End Get
            Set
                Me.headerResultField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaterialDocNo() As String
            Get
                Return Me.materialDocNoField
            End Get
            Set
                Me.materialDocNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DocYear() As String
            Get
                Return Me.docYearField
            End Get
            Set
                Me.docYearField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UpdateBy() As String
            Get
                Return Me.updateByField
            End Get
            Set
                Me.updateByField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SAPName() As String
            Get
                Return Me.sAPNameField
            End Get
            Set
                Me.sAPNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property InterfaceName() As String
            Get
                Return Me.interfaceNameField
            End Get
            Set
                Me.interfaceNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PreProcessID() As Integer
            Get
                Return Me.preProcessIDField
            End Get
            Set
                Me.preProcessIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestDatetime() As Date
            Get
                Return Me.requestDatetimeField
            End Get
            Set
                Me.requestDatetimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestStatus() As String
            Get
                Return Me.requestStatusField
            End Get
            Set
                Me.requestStatusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RequestBy() As String
            Get
                Return Me.requestByField
            End Get
            Set
                Me.requestByField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RepeatFlag() As String
            Get
                Return Me.repeatFlagField
            End Get
            Set
                Me.repeatFlagField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OldProcessID() As String
            Get
                Return Me.oldProcessIDField
            End Get
            Set
                Me.oldProcessIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ProcessID() As Integer
            Get
                Return Me.processIDField
            End Get
            Set
                Me.processIDField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440")>  _
    Public Class RecordHeaderResult
        
        ''' <summary>
        ''' The single summary message sits beside the per-message arrays below; nothing here keeps
        ''' it consistent with them.
        ''' </summary>
        Private resultMessageField As String
        
        ''' <summary>
        ''' A Boolean defaults to False, so a result that was never filled in, or that was read from
        ''' XML lacking this element, looks the same as an explicit failure.
        ''' </summary>
        Private resultField As Boolean
        
        ''' <summary>
        ''' ResultStatus, MessageDesc, MessageCode and MessageType are four separate arrays; no code
        ''' here ties their lengths together, so anyone pairing them by index must check each length
        ''' first, and any of them may be Nothing.
        ''' </summary>
        Private resultStatusField() As String
        
        Private messageDescField() As String
        
        Private messageCodeField() As String
        
        Private messageTypeField() As String
        
        '''<remarks/>
        Public Property ResultMessage() As String
            Get
                Return Me.resultMessageField
            End Get
            Set
                Me.resultMessageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Result() As Boolean
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ResultStatus() As String()
            Get
                Return Me.resultStatusField
            End Get
            Set
                Me.resultStatusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageDesc() As String()
            Get
                Return Me.messageDescField
            End Get
            Set
                Me.messageDescField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageCode() As String()
            Get
                Return Me.messageCodeField
            End Get
            Set
                Me.messageCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageType() As String()
            Get
                Return Me.messageTypeField
            End Get
            Set
                Me.messageTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class RequestGoodsMovementItemEntity
        
        Private costCenterField As String
        
        ''' <summary>
        ''' Decimal keeps decimal fractions exactly; an unassigned quantity is 0 and is still
        ''' serialized because a value type cannot be omitted.
        ''' </summary>
        Private entryQtyField As Decimal
        
        ''' <summary>
        ''' The unit of measure is kept as free text and is not checked against the quantity.
        ''' </summary>
        Private entryUOMField As String
        
        Private gLAccountField As String
        
        Private gRShipToField As String
        
        ''' <summary>
        ''' GRShipToX is stored and serialized independently of GRShipTo; no code here links the two
        ''' values.
        ''' </summary>
        Private gRShipToXField As String
        
        Private itemTextField As String
        
        Private materialNoField As String
        
        Private orderNoField As String
        
        ''' <summary>
        ''' Plant and PlantDest are independent strings; nothing here requires them to differ or to
        ''' be filled together, and the same holds for StorageLocation and StorageLocationDest.
        ''' </summary>
        Private plantField As String
        
        Private plantDestField As String
        
        Private storageLocationField As String
        
        Private storageLocationDestField As String
        
        Private unloadPointField As String
        
        ''' <summary>
        ''' UnloadPointX, like GRShipToX, has no code here linking it to its unsuffixed counterpart.
        ''' </summary>
        Private unloadPointXField As String
        
        '''<remarks/>
        Public Property CostCenter() As String
            Get
                Return Me.costCenterField
            End Get
            Set
                Me.costCenterField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EntryQty() As Decimal
            Get
                ' Returns the Decimal by value, so callers cannot change the stored quantity
                ' through the returned value.
                Return Me.entryQtyField
            End Get
            Set
                Me.entryQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EntryUOM() As String
            Get
                Return Me.entryUOMField
            End Get
            Set
                Me.entryUOMField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GLAccount() As String
            Get
                Return Me.gLAccountField
            End Get
            Set
                Me.gLAccountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GRShipTo() As String
            Get
                Return Me.gRShipToField
            End Get
            Set
                Me.gRShipToField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GRShipToX() As String
            Get
                Return Me.gRShipToXField
            End Get
            Set
                Me.gRShipToXField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ItemText() As String
            Get
                Return Me.itemTextField
            End Get
            Set
                Me.itemTextField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaterialNo() As String
            Get
                Return Me.materialNoField
            End Get
            Set
                Me.materialNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OrderNo() As String
            Get
                Return Me.orderNoField
            End Get
            Set
                Me.orderNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Plant() As String
            Get
                Return Me.plantField
            End Get
            Set
                Me.plantField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PlantDest() As String
            Get
                Return Me.plantDestField
            End Get
            Set
                Me.plantDestField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StorageLocation() As String
            Get
                Return Me.storageLocationField
            End Get
            Set
                Me.storageLocationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StorageLocationDest() As String
            Get
                Return Me.storageLocationDestField
            End Get
            Set
                Me.storageLocationDestField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UnloadPoint() As String
            Get
                Return Me.unloadPointField
            End Get
            Set
                Me.unloadPointField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UnloadPointX() As String
            Get
                Return Me.unloadPointXField
            End Get
            Set
                Me.unloadPointXField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class RequestGoodsMovementEntity
        
        ''' <summary>
        ''' The movement lines are an array that may be Nothing; the same reference rules as
        ''' RequestStockEntity.RequestStockItem apply, since the getter and setter neither copy nor
        ''' validate.
        ''' </summary>
        Private requestGoodsMovementItemField() As RequestGoodsMovementItemEntity
        
        ''' <summary>
        ''' The header is the same RecordHeaderEntity type used by RequestStockEntity, so
        ''' header-building code can serve both request kinds.
        ''' </summary>
        Private recHeaderField As RecordHeaderEntity
        
        ''' <summary>
        ''' DocDate and PostingDate are strings, not Date values, so no date format is enforced
        ''' here, unlike RequestDatetime on the header, which is a typed Date.
        ''' </summary>
        Private docDateField As String
        
        Private gMCodeField As String
        
        ''' <summary>
        ''' GRGISlip, VersionGRGISlip and VersionGRGISlipX are three independent strings; nothing
        ''' here relates them.
        ''' </summary>
        Private gRGISlipField As String
        
        Private headerTextField As String
        
        Private materialSlipField As String
        
        Private postingDateField As String
        
        ''' <summary>
        ''' The movement type is free text with no validation in this class.
        ''' </summary>
        Private movementTypeField As String
        
        Private versionGRGISlipField As String
        
        Private versionGRGISlipXField As String
        
        '''<remarks/>
        Public Property RequestGoodsMovementItem() As RequestGoodsMovementItemEntity()
            Get
                ' Returns the live array, so adding or replacing rows must go through the setter
                ' with a new array, because arrays cannot grow in place.
                Return Me.requestGoodsMovementItemField
            End Get
            Set
                Me.requestGoodsMovementItemField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RecHeader() As RecordHeaderEntity
            Get
                Return Me.recHeaderField
            End Get
            Set
                Me.recHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DocDate() As String
            Get
                Return Me.docDateField
            End Get
            Set
                Me.docDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GMCode() As String
            Get
                Return Me.gMCodeField
            End Get
            Set
                Me.gMCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GRGISlip() As String
            Get
                Return Me.gRGISlipField
            End Get
            Set
                Me.gRGISlipField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HeaderText() As String
            Get
                Return Me.headerTextField
            End Get
            Set
                Me.headerTextField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaterialSlip() As String
            Get
                Return Me.materialSlipField
            End Get
            Set
                Me.materialSlipField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PostingDate() As String
            Get
                Return Me.postingDateField
            End Get
            Set
                Me.postingDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MovementType() As String
            Get
                Return Me.movementTypeField
            End Get
            Set
                Me.movementTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VersionGRGISlip() As String
            Get
                Return Me.versionGRGISlipField
            End Get
            Set
                Me.versionGRGISlipField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VersionGRGISlipX() As String
            Get
                Return Me.versionGRGISlipXField
            End Get
            Set
                Me.versionGRGISlipXField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ResponseStockItemEntity
        
        ''' <summary>
        ''' Every quantity here is a Decimal that defaults to 0; when a response element is missing,
        ''' deserialization leaves the field at 0, so an absent quantity reads the same as a real
        ''' zero.
        ''' </summary>
        Private aTPQtyField As Decimal
        
        Private blockedQtyField As Decimal
        
        ''' <summary>
        ''' ItemID is an Integer, so it also reads as 0 when the response omits it.
        ''' </summary>
        Private itemIDField As Integer
        
        Private materialNoField As String
        
        Private plantField As String
        
        Private qIQtyField As Decimal
        
        Private uRQtyField As Decimal
        
        ''' <summary>
        ''' StockType, StorageLocation and Unit mirror same-named string members of
        ''' RequestStockItemEntity, so request and response rows can be compared field by field
        ''' without conversion.
        ''' </summary>
        Private stockTypeField As String
        
        Private storageLocationField As String
        
        Private unitField As String
        
        '''<remarks/>
        Public Property ATPQty() As Decimal
            Get
                Return Me.aTPQtyField
            End Get
            Set
                Me.aTPQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BlockedQty() As Decimal
            Get
                Return Me.blockedQtyField
            End Get
            Set
                Me.blockedQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ItemID() As Integer
            Get
                Return Me.itemIDField
            End Get
            Set
                Me.itemIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaterialNo() As String
            Get
                Return Me.materialNoField
            End Get
            Set
                Me.materialNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Plant() As String
            Get
                Return Me.plantField
            End Get
            Set
                Me.plantField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property QIQty() As Decimal
            Get
                Return Me.qIQtyField
            End Get
            Set
                Me.qIQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property URQty() As Decimal
            Get
                Return Me.uRQtyField
            End Get
            Set
                Me.uRQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StockType() As String
            Get
                Return Me.stockTypeField
            End Get
            Set
                Me.stockTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StorageLocation() As String
            Get
                Return Me.storageLocationField
            End Get
            Set
                Me.storageLocationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Unit() As String
            Get
                Return Me.unitField
            End Get
            Set
                Me.unitField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ResponseStockEntity
        
        ''' <summary>
        ''' Defaults to False, so a response whose XML lacks this element is read as unsuccessful.
        ''' </summary>
        Private resultField As Boolean
        
        ''' <summary>
        ''' The description is a single string and may be Nothing when the response carries none.
        ''' </summary>
        Private messageDescriptionField As String
        
        ''' <summary>
        ''' The item array stays Nothing when the response holds no item element, so callers must
        ''' test for Nothing before looping over it.
        ''' </summary>
        Private responseStockItemField() As ResponseStockItemEntity
        
        '''<remarks/>
        Public Property Result() As Boolean
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageDescription() As String
            Get
                Return Me.messageDescriptionField
            End Get
            Set
                Me.messageDescriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ResponseStockItem() As ResponseStockItemEntity()
            Get
                ' The getter returns the same array instance on each call; sorting or editing it
                ' in place changes this response object.
                Return Me.responseStockItemField
            End Get
            Set
                Me.responseStockItemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ResponseGoodsMovementEntity
        
        ''' <summary>
        ''' Same default as in ResponseStockEntity: an absent result element reads as False.
        ''' </summary>
        Private resultField As Boolean
        
        Private messageDescriptionField As String
        
        ''' <summary>
        ''' MaterialDocumentNo and DocumentYear are strings, matching MaterialDocNo and DocYear on
        ''' RecordHeaderEntity, so values can be copied between them without any conversion.
        ''' </summary>
        Private materialDocumentNoField As String
        
        Private documentYearField As String
        
        '''<remarks/>
        Public Property Result() As Boolean
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MessageDescription() As String
            Get
                Return Me.messageDescriptionField
            End Get
            Set
                Me.messageDescriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaterialDocumentNo() As String
            Get
                Return Me.materialDocumentNoField
            End Get
            Set
                Me.materialDocumentNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DocumentYear() As String
            Get
                Return Me.documentYearField
            End Get
            Set
                Me.documentYearField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440")>  _
    Public Class RequestStockItemEntity
        
        ''' <summary>
        ''' CheckRule is free text; nothing in this class limits its values.
        ''' </summary>
        Private checkRuleField As String
        
        Private materialNoField As String
        
        Private plantField As String
        
        Private stockTypeField As String
        
        Private storageLocationField As String
        
        ''' <summary>
        ''' The unit is carried as text alongside the material and plant, with no check that it fits
        ''' either.
        ''' </summary>
        Private unitField As String
        
        '''<remarks/>
        Public Property CheckRule() As String
            Get
                Return Me.checkRuleField
            End Get
            Set
                Me.checkRuleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaterialNo() As String
            Get
                Return Me.materialNoField
            End Get
            Set
                Me.materialNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Plant() As String
            Get
                Return Me.plantField
            End Get
            Set
                Me.plantField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StockType() As String
            Get
                Return Me.stockTypeField
            End Get
            Set
                Me.stockTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StorageLocation() As String
            Get
                Return Me.storageLocationField
            End Get
            Set
                Me.storageLocationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Unit() As String
            Get
                Return Me.unitField
            End Get
            Set
                Me.unitField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetStockCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw return values of the asynchronous call; element 0 is expected to be the
        ''' response object that Result casts.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in the same assembly can create these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the exception, cancellation flag and user state;
            ' RaiseExceptionIfNecessary later reads the first two.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the caller's array reference without copying it.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResponseStockEntity
            Get
                ' Throws before any cast when the call failed or was cancelled: a set Error
                ' surfaces as TargetInvocationException wrapping it, and cancellation as
                ' InvalidOperationException, so handlers should test e.Error and e.Cancelled
                ' before reading Result.
                Me.RaiseExceptionIfNecessary
                ' CType from Object passes Nothing through as Nothing and throws
                ' InvalidCastException for any other type; results must hold at least one element,
                ' or indexing element 0 throws.
                Return CType(Me.results(0),ResponseStockEntity)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PostGoodsMovementCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw return values of the posting call; element 0 is expected to be a
        ''' ResponseGoodsMovementEntity.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend scope limits construction to code in the same assembly, as with
        ''' GetStockCompletedEventArgs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Hands the error, cancellation flag and user state to AsyncCompletedEventArgs, which
            ' later decides whether Result may be read.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the given array reference; the cast to the response type happens only when
            ' Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ResponseGoodsMovementEntity
            Get
                ' Reading Result on a failed or cancelled posting throws here rather than
                ' returning a partial response, so success must be confirmed first.
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 0 comes back as Nothing rather than throwing, while an object
                ' of another type throws InvalidCastException.
                Return CType(Me.results(0),ResponseGoodsMovementEntity)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub GetStockCompletedEventHandler(ByVal sender As Object, ByVal e As GetStockCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub PostGoodsMovementCompletedEventHandler(ByVal sender As Object, ByVal e As PostGoodsMovementCompletedEventArgs)
    
End Namespace
