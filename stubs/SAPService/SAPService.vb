' Stand-in for the SAP web service that the SAP BLL posts goods movements to and reads stock from.
' It is not SAP: it keeps stock in memory by material, plant and storage location, as unrestricted
' (UR), quality-inspection (QI) and blocked quantities, and applies each posting by its movement
' type. It answers the two SOAP 1.1 operations (document/literal, http://tempuri.org/) at
' http://localhost:6642/, any path; ServiceBase's entities are the message types.
'
' Start: dotnet run --project stubs/SAPService
Imports System.Net
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports OBSAVO.CYTEREL.ICSH.ServiceBase.Entities

Module SAPService

    Private ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const Tempuri As String = "http://tempuri.org/"

    Private Const UR As Integer = 0, QI As Integer = 1, Blocked As Integer = 2, None As Integer = -1
    Private ReadOnly StockTypeNames As String() = {"unrestricted", "quality-inspection", "blocked"}

    ''' <summary>
    ''' Each movement type: the stock it takes from and the stock it adds to. 301 adds at the
    ''' item's PlantDest and StorageLocationDest.
    ''' </summary>
    Private ReadOnly Moves As New Dictionary(Of String, Integer()) From {
        {"521", {None, UR}}, {"522", {UR, None}}, {"261", {UR, None}}, {"201", {UR, None}},
        {"301", {UR, UR}}, {"322", {UR, QI}}, {"321", {QI, UR}}, {"344", {UR, Blocked}}, {"343", {Blocked, UR}}}

    ''' <summary>
    ''' UR, QI and blocked quantities by material, plant and storage location.
    ''' </summary>
    Private ReadOnly Stock As New Dictionary(Of String, Decimal())
    Private LastDocumentNo As Long = 4900000000

    ''' <summary>
    ''' Answers one request at a time: the operation named in the SOAP body, with its one parameter.
    ''' </summary>
    Sub Main()
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://localhost:6642/")
        listener.Prefixes.Add("http://127.0.0.1:6642/")
        listener.Start()
        Console.WriteLine("SAP web-service stand-in listening on http://localhost:6642/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim answer As XElement
            Try
                Dim operation As XElement = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements().First()
                Dim parameter As XElement = operation.Elements().First()
                Dim result As Object
                Select Case operation.Name.LocalName
                    Case "PostGoodsMovement" : result = PostGoodsMovement(Read(Of RequestGoodsMovementEntity)(parameter))
                    Case "GetStock" : result = GetStock(Read(Of RequestStockEntity)(parameter))
                    Case Else : Throw New NotSupportedException("No operation " & operation.Name.LocalName)
                End Select
                Dim written As New XDocument
                Using writer = written.CreateWriter()
                    Dim serializer As New XmlSerializer(result.GetType(), New XmlRootAttribute(operation.Name.LocalName & "Result") With {.Namespace = Tempuri})
                    serializer.Serialize(writer, result)
                End Using
                answer = New XElement(XName.Get(operation.Name.LocalName & "Response", Tempuri), written.Root)
            Catch ex As Exception
                context.Response.StatusCode = 500
                answer = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message))
            End Try
            context.Response.ContentType = "text/xml; charset=utf-8"
            Using output = context.Response.OutputStream
                Dim envelope As New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName), New XElement(Soap + "Body", answer))
                envelope.Save(output)
            End Using
        Loop
    End Sub

    Private Function Read(Of T)(ByVal parameter As XElement) As T
        Dim serializer As New XmlSerializer(GetType(T), New XmlRootAttribute(parameter.Name.LocalName) With {.Namespace = Tempuri})
        Return CType(serializer.Deserialize(parameter.CreateReader()), T)
    End Function

    ''' <summary>
    ''' Applies every item's EntryQty, or nothing when an item would take more than is there.
    ''' </summary>
    Public Function PostGoodsMovement(ByVal reqPostEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
        Dim response As New ResponseGoodsMovementEntity
        Dim move As Integer() = Moves(reqPostEnt.MovementType)

        ' The posting works on copies, kept only when every item has gone through.
        Dim changed As New Dictionary(Of String, Decimal())
        For Each item As RequestGoodsMovementItemEntity In reqPostEnt.RequestGoodsMovementItem
            Dim source As String = StockKey(item.MaterialNo, item.Plant, item.StorageLocation)
            Dim target As String = If(reqPostEnt.MovementType = "301", StockKey(item.MaterialNo, item.PlantDest, item.StorageLocationDest), source)
            If move(0) <> None Then
                Dim quantities As Decimal() = Copy(changed, source)
                quantities(move(0)) -= item.EntryQty
                If quantities(move(0)) < 0 Then
                    response.MessageDescription = "Deficit of " & StockTypeNames(move(0)) & " stock " & (-quantities(move(0))) & " " & item.EntryUOM & " : " & source
                    Return response
                End If
            End If
            If move(1) <> None Then Copy(changed, target)(move(1)) += item.EntryQty
        Next
        For Each entry As KeyValuePair(Of String, Decimal()) In changed
            Stock(entry.Key) = entry.Value
        Next
        LastDocumentNo += 1
        response.MaterialDocumentNo = CStr(LastDocumentNo)
        response.DocumentYear = CStr(DateTime.Now.Year)
        response.Result = True
        Return response
    End Function

    ''' <summary>
    ''' One answer item for each requested item, with the quantities held; ATPQty is the
    ''' unrestricted quantity.
    ''' </summary>
    Public Function GetStock(ByVal reqStockEnt As RequestStockEntity) As ResponseStockEntity
        Dim response As New ResponseStockEntity With {.Result = True}
        For Each item As RequestStockItemEntity In reqStockEnt.RequestStockItem
            Dim quantities As Decimal() = Nothing
            If Not Stock.TryGetValue(StockKey(item.MaterialNo, item.Plant, item.StorageLocation), quantities) Then quantities = {0D, 0D, 0D}
            response.ResponseStockItem.Add(New ResponseStockItemEntity With {
                .ItemID = response.ResponseStockItem.Count + 1, .MaterialNo = item.MaterialNo, .Plant = item.Plant,
                .StorageLocation = item.StorageLocation, .StockType = item.StockType, .Unit = item.Unit,
                .URQty = quantities(UR), .ATPQty = quantities(UR), .QIQty = quantities(QI), .BlockedQty = quantities(Blocked)})
        Next
        Return response
    End Function

    Private Function StockKey(ByVal materialNo As String, ByVal plant As String, ByVal storageLocation As String) As String
        Return materialNo & "/" & plant & "/" & storageLocation
    End Function

    ''' <summary>
    ''' The posting's own copy of the quantities at key, made on first use.
    ''' </summary>
    Private Function Copy(ByVal changed As Dictionary(Of String, Decimal()), ByVal key As String) As Decimal()
        If Not changed.ContainsKey(key) Then
            Dim held As Decimal() = Nothing
            changed(key) = If(Stock.TryGetValue(key, held), CType(held.Clone(), Decimal()), New Decimal() {0D, 0D, 0D})
        End If
        Return changed(key)
    End Function

End Module
