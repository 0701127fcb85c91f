' A SOAP client proxy for a web service with two operations, GetStock and PostGoodsMovement. Each
' can be called synchronously, or asynchronously with a completion event. The constructor starts
' from the IGIService setting URL and decides whether to send the running user's default
' credentials. The shadowed Url and UseDefaultCredentials properties keep that decision in step
' when callers change the address or set credentials themselves.
' useDefaultCredentialsSetExplicitly is the state they share: once credentials are set explicitly,
' later URL changes no longer touch them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WRSAPService

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SAPServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class SAPService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each completion callback is created on the first async call and reused for later calls
        ''' on the same proxy.
        ''' </summary>
        Private GetStockOperationCompleted As System.Threading.SendOrPostCallback

        Private PostGoodsMovementOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' This flag is False only while default credentials were turned on automatically for a
        ''' local URL. Any assignment through the shadowed UseDefaultCredentials property makes it
        ''' True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment runs through the shadowed Url setter while the base URL is not yet a
            ' local address, so the credential test there fails and the value is simply stored.
            Me.Url = Global.OBSAVO.CYTEREL.CSH.SAPBLL.My.MySettings.Default.OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_IGIService
            ' For example, host localhost on port 8080 counts as local and gets default
            ' credentials. Port 80, or any other host, does not, and the flag is then marked
            ' explicit so later URL changes leave credentials alone.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are switched off only when they were turned on automatically
                ' and the address moves from a local service to a non-local one. For example,
                ' GTBLL replacing a localhost:8080 URL with a remote host clears them, while a
                ' remote-to-remote change does nothing.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly, so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        '''<remarks/>
        Public Event GetStockCompleted As GetStockCompletedEventHandler

        '''<remarks/>
        Public Event PostGoodsMovementCompleted As PostGoodsMovementCompletedEventHandler

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetStock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStock(ByVal reqStockEnt As RequestStockEntity) As ResponseStockEntity
            ' Invoke sends the request and blocks until the reply arrives; results(0) holds the
            ' deserialized return value, and SOAP faults surface as exceptions thrown from Invoke.
            Dim results() As Object = Me.Invoke("GetStock", New Object() {reqStockEnt})
            Return CType(results(0),ResponseStockEntity)
        End Function

        '''<remarks/>
        Public Overloads Sub GetStockAsync(ByVal reqStockEnt As RequestStockEntity)
            Me.GetStockAsync(reqStockEnt, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub GetStockAsync(ByVal reqStockEnt As RequestStockEntity, ByVal userState As Object)
            If (Me.GetStockOperationCompleted Is Nothing) Then
                Me.GetStockOperationCompleted = AddressOf Me.OnGetStockOperationCompleted
            End If
            ' Returns at once; the outcome arrives through OnGetStockOperationCompleted, with
            ' userState handed back unchanged in the event args.
            Me.InvokeAsync("GetStock", New Object() {reqStockEnt}, Me.GetStockOperationCompleted, userState)
        End Sub

        Private Sub OnGetStockOperationCompleted(ByVal arg As Object)
            ' GetStockCompletedEvent is the backing field Visual Basic creates for the event, so
            ' this check skips building event args when no handler is attached.
            If (Not (Me.GetStockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetStockCompleted(Me, New GetStockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostGoodsMovement", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostGoodsMovement(ByVal reqPostEnt As RequestGoodsMovementEntity) As ResponseGoodsMovementEntity
            ' Follows the same blocking pattern as GetStock for the PostGoodsMovement operation.
            Dim results() As Object = Me.Invoke("PostGoodsMovement", New Object() {reqPostEnt})
            Return CType(results(0),ResponseGoodsMovementEntity)
        End Function

        '''<remarks/>
        Public Overloads Sub PostGoodsMovementAsync(ByVal reqPostEnt As RequestGoodsMovementEntity)
            Me.PostGoodsMovementAsync(reqPostEnt, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub PostGoodsMovementAsync(ByVal reqPostEnt As RequestGoodsMovementEntity, ByVal userState As Object)
            If (Me.PostGoodsMovementOperationCompleted Is Nothing) Then
                Me.PostGoodsMovementOperationCompleted = AddressOf Me.OnPostGoodsMovementOperationCompleted
            End If
            Me.InvokeAsync("PostGoodsMovement", New Object() {reqPostEnt}, Me.PostGoodsMovementOperationCompleted, userState)
        End Sub

        Private Sub OnPostGoodsMovementOperationCompleted(ByVal arg As Object)
            ' As with GetStock, nothing is raised unless a handler is attached.
            If (Not (Me.PostGoodsMovementCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PostGoodsMovementCompleted(Me, New PostGoodsMovementCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels pending asynchronous calls that were started with the same userState object.
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or String.Empty returns False before any parsing is attempted.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string, and that
            ' exception leaves the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Local means host localhost in any letter case together with a port of 1024 or above;
            ' port 1023 or lower, or any other host name, is not local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

End Namespace
