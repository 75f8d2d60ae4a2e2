Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RegistrationWebService
    
    ''' <summary>
    ''' Client for the Service1Soap binding. The binding name and namespace here, and the action and
    ''' namespaces on each method, must match the service description. A mismatch shows up at call
    ''' time as a SOAP fault or a deserialisation error, not at build time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://licensing.example/Registration")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One completion callback per operation, each set on first use by the matching Async
        ''' method.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the delegate for OnisAuthenticatedOperationCompleted once isAuthenticatedAsync has
        ''' run. It stays Nothing for a client that only ever uses the synchronous isAuthenticated,
        ''' so no delegate is built for operations that are never called asynchronously.
        ''' </summary>
        Private isAuthenticatedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private isAuthenticated2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLicenseCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLicenseCount2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLicenseInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private addUserOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' addUser2Async stores its callback here. The matching handler raises addUser2Completed
        ''' with plain AsyncCompletedEventArgs, because the operation has no reply value to carry.
        ''' </summary>
        Private addUser2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private removeUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private removeUser2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getRegisteredUserCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getRegisteredUserCount2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getDemoVersionStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getDemoVersionStatus2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getExpiryDateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getExpiryDate2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMajorVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMajorVersion2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMinorVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Each of these twenty fields is paired by name with one Async method and one
        ''' On...OperationCompleted handler. Adding an operation in the same style means adding a
        ''' field, the two Async overloads, a handler and an event together.
        ''' </summary>
        Private getMinorVersion2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the credential setting is the one the constructor picked for a local
        ''' service. It becomes True once the constructor sees a non-local URL or a caller assigns
        ''' UseDefaultCredentials, and nothing sets it back to False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from application settings and goes through the shadowed Url property,
        ''' so the credential rule applies from the first assignment.
        ''' </summary>
        Public Sub New()
            ' A VB constructor must call MyBase.New first. It sets up the base protocol, so the
            ' Url and UseDefaultCredentials assignments below act on a ready object.
            MyBase.New
            ' The setting value is copied once into this instance. Changing the setting later does
            ' not move an existing client unless Url is assigned again. A malformed value makes
            ' the check on the next line throw UriFormatException, so construction fails instead
            ' of producing a client.
            Me.Url = Global.My.MySettings.Default.hit_Shared_TalsaToWebReference_Service1
            ' Worked case: a setting whose host is localhost with port 8080 takes this branch. The
            ' same host with no port is read as port 80 for http, fails the 1024 test and takes
            ' the Else branch, as does any other host name. An empty setting also goes to Else.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property also sets
                ' useDefaultCredentialsSetExplicitly to True. That is why the next step sets it
                ' back to False. If the two steps were swapped, the flag would stay True and the
                ' Url setter's rule would never act.
                Me.UseDefaultCredentials = true
                ' Left False so that pointing this instance at a non-local URL later turns default
                ' credentials off again, through the Url setter.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Marked explicit so the Url setter never changes the credential setting of a
                ' client that started on a non-local URL.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than Overrides, so the credential rule runs only when the client is used
        ''' through this type. Code holding it as SoapHttpClientProtocol sets the base Url directly
        ''' and skips the check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' The getter adds nothing, so reading Url through this type or through the base
                ' type gives the same string.
                Return MyBase.Url
            End Get
            Set
                ' The old URL is read from MyBase.Url before the assignment below, so the order
                ' matters: assigning first would make both checks test the new URL. Default
                ' credentials are turned off only when moving from a local service to a non-local
                ' one, and only while the setting is still the one the constructor chose. Any
                ' explicit UseDefaultCredentials assignment survives every later URL change.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Written to MyBase rather than Me.UseDefaultCredentials, because the shadowed
                    ' setter would mark the value as explicit and stop the rule. Worked case: a
                    ' client starts local on port 8080, so credentials are True and the flag is
                    ' False. Setting Url to a remote host turns credentials False. Setting it back
                    ' to the local URL leaves them False, because this setter only ever turns them
                    ' off.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check. Because AndAlso short-circuits,
                ' the new URL is parsed only when the old one was local and the flag is False. In
                ' any other state a malformed value is stored without this code raising an error.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed only to record that a caller chose the value; after that the Url setter leaves
        ''' it alone.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reading never touches useDefaultCredentialsSetExplicitly; only the setter marks
                ' the value as chosen.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written first and the flag after. Both happen on every
                ' assignment, including one that repeats the current value.
                MyBase.UseDefaultCredentials = value
                ' Because this flag is never cleared, one explicit assignment, even of False,
                ' fixes the setting for the life of the instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from OnHelloWorldOperationCompleted, so only calls started with
        ''' HelloWorldAsync reach it. The synchronous HelloWorld returns its value directly and
        ''' raises nothing.
        ''' </summary>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        ''' <summary>
        ''' Handlers receive isAuthenticatedCompletedEventArgs, whose Result is the Char array
        ''' reply. Each asynchronous operation has its own event, so a handler attached here never
        ''' sees isAuthenticated2 replies.
        ''' </summary>
        Public Event isAuthenticatedCompleted As isAuthenticatedCompletedEventHandler
        
        Public Event isAuthenticated2Completed As isAuthenticated2CompletedEventHandler
        
        Public Event getLicenseCountCompleted As getLicenseCountCompletedEventHandler
        
        Public Event getLicenseCount2Completed As getLicenseCount2CompletedEventHandler
        
        Public Event getLicenseInfoCompleted As getLicenseInfoCompletedEventHandler
        
        ''' <summary>
        ''' addUser has no reply value, so its handler type takes plain AsyncCompletedEventArgs and
        ''' offers no Result property.
        ''' </summary>
        Public Event addUserCompleted As addUserCompletedEventHandler
        
        Public Event addUser2Completed As addUser2CompletedEventHandler
        
        Public Event removeUserCompleted As removeUserCompletedEventHandler
        
        Public Event removeUser2Completed As removeUser2CompletedEventHandler
        
        Public Event getRegisteredUserCountCompleted As getRegisteredUserCountCompletedEventHandler
        
        Public Event getRegisteredUserCount2Completed As getRegisteredUserCount2CompletedEventHandler
        
        Public Event getDemoVersionStatusCompleted As getDemoVersionStatusCompletedEventHandler
        
        Public Event getDemoVersionStatus2Completed As getDemoVersionStatus2CompletedEventHandler
        
        Public Event getExpiryDateCompleted As getExpiryDateCompletedEventHandler
        
        Public Event getExpiryDate2Completed As getExpiryDate2CompletedEventHandler
        
        Public Event getMajorVersionCompleted As getMajorVersionCompletedEventHandler
        
        Public Event getMajorVersion2Completed As getMajorVersion2CompletedEventHandler
        
        Public Event getMinorVersionCompleted As getMinorVersionCompletedEventHandler
        
        ''' <summary>
        ''' Last of the twenty events, one per operation. A handler must be attached before the
        ''' completion runs, because each On...OperationCompleted method checks for subscribers only
        ''' at that moment; a handler added later misses that result.
        ''' </summary>
        Public Event getMinorVersion2Completed As getMinorVersion2CompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped: the request element is named after the operation and wraps the
        ''' arguments in order, and the reply wraps one return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/HelloWorld", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Invoke finds this method by the name given and reads its SOAP attribute for the
            ' action and namespaces, so the string must match the method's own name. New
            ' Object(-1) {} is a zero-length array because the operation takes no arguments.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            ' A wrapped reply yields a single value, so results(0) holds the return value. A reply
            ' of another type makes CType throw InvalidCastException.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Overload with no state object; the completed event then reports Nothing as UserState.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync()
            ' With Nothing as userState, two overlapping HelloWorld calls cannot be told apart in
            ' their completed events. Neither can be cancelled on its own through CancelAsync.
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back in the completed event's arguments and is the key CancelAsync uses
        ''' to find this call. Give each concurrent call its own object so the events and
        ''' cancellation can tell them apart.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            ' The callback is created on the first asynchronous call and reused for every later
            ' call to this operation, so repeated calls create no new delegates.
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                ' AddressOf binds the delegate to this instance. Completions therefore raise this
                ' client's events even when several clients exist in the same program.
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply, an error or a cancellation arrives, the
            ' base class posts the callback through the synchronization context captured when the
            ' call started. In a UI application that starts the call on the UI thread, the
            ' completed event therefore runs on that thread.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the request finishes, whether it succeeded, failed or was cancelled. With no
        ''' subscriber the result is dropped without notice, including any error.
        ''' </summary>
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' HelloWorldCompletedEvent is the hidden backing field VB creates for the
            ' HelloWorldCompleted event. It is Nothing while no handler is attached, which lets
            ' this method skip building event arguments that nobody would read.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                ' Error, Cancelled and UserState are passed through unchanged, so a handler must
                ' check Error and Cancelled before using the results.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' RaiseEvent passes this one arguments object to every attached handler. All
                ' handlers share the same Results array and UserState.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The first attribute argument is the SOAPAction header sent with the request, and the
        ''' namespaces select the XML elements. The method name must also equal the string passed to
        ''' Invoke below. Renaming one without the others breaks the call at run time.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/isAuthenticated", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isAuthenticated(ByVal sn As String, ByVal product As String) As Char()
            ' Values are matched to the declared parameters by position, so sn must stay first and
            ' product second, or each value is sent under the other's element.
            Dim results() As Object = Me.Invoke("isAuthenticated", New Object() {sn, product})
            ' CType to a Char array is a reference conversion. A Nothing reply stays Nothing, so a
            ' caller reading Length or indexing the result must check first.
            Return CType(results(0),Char())
        End Function
        
        ''' <summary>
        ''' Delegates to the overload below with userState Nothing.
        ''' </summary>
        Public Overloads Sub isAuthenticatedAsync(ByVal sn As String, ByVal product As String)
            Me.isAuthenticatedAsync(sn, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' Every Async method that takes arguments has this shape: create the callback once, then
        ''' pass InvokeAsync the same positional array the synchronous call uses.
        ''' </summary>
        Public Overloads Sub isAuthenticatedAsync(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.isAuthenticatedOperationCompleted Is Nothing) Then
                Me.isAuthenticatedOperationCompleted = AddressOf Me.OnisAuthenticatedOperationCompleted
            End If
            ' A fresh argument array is built for each call. Overlapping calls share only the
            ' cached callback and this client's Url and credential settings.
            Me.InvokeAsync("isAuthenticated", New Object() {sn, product}, Me.isAuthenticatedOperationCompleted, userState)
        End Sub
        
        Private Sub OnisAuthenticatedOperationCompleted(ByVal arg As Object)
            If (Not (Me.isAuthenticatedCompletedEvent) Is Nothing) Then
                ' The base class hands an InvokeCompletedEventArgs to every callback given to
                ' InvokeAsync, which is what makes this cast hold.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent isAuthenticatedCompleted(Me, New isAuthenticatedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request arguments as isAuthenticated, but the reply is a Boolean instead of a Char
        ''' array. Callers switching between the two must change how they read the result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/isAuthenticated2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isAuthenticated2(ByVal sn As String, ByVal product As String) As Boolean
            Dim results() As Object = Me.Invoke("isAuthenticated2", New Object() {sn, product})
            ' CType unboxes the single reply value into a Boolean.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub isAuthenticated2Async(ByVal sn As String, ByVal product As String)
            Me.isAuthenticated2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub isAuthenticated2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.isAuthenticated2OperationCompleted Is Nothing) Then
                Me.isAuthenticated2OperationCompleted = AddressOf Me.OnisAuthenticated2OperationCompleted
            End If
            Me.InvokeAsync("isAuthenticated2", New Object() {sn, product}, Me.isAuthenticated2OperationCompleted, userState)
        End Sub
        
        Private Sub OnisAuthenticated2OperationCompleted(ByVal arg As Object)
            If (Not (Me.isAuthenticated2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' isAuthenticated2CompletedEventArgs exposes Result As Boolean. Building the Char
                ' array type used by isAuthenticated here instead would make Result's CType fail
                ' at run time.
                RaiseEvent isAuthenticated2Completed(Me, New isAuthenticated2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Integer reply. The service's count comes back boxed in results(0) and is unboxed below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getLicenseCount", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenseCount(ByVal sn As String, ByVal product As String) As Integer
            Dim results() As Object = Me.Invoke("getLicenseCount", New Object() {sn, product})
            ' CType unboxes the single reply value into an Integer.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getLicenseCountAsync(ByVal sn As String, ByVal product As String)
            Me.getLicenseCountAsync(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getLicenseCountAsync(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getLicenseCountOperationCompleted Is Nothing) Then
                Me.getLicenseCountOperationCompleted = AddressOf Me.OngetLicenseCountOperationCompleted
            End If
            Me.InvokeAsync("getLicenseCount", New Object() {sn, product}, Me.getLicenseCountOperationCompleted, userState)
        End Sub
        
        Private Sub OngetLicenseCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenseCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the count from getLicenseCountCompletedEventArgs.Result. It throws
                ' when the call failed or was cancelled, so checking Error first avoids the
                ' exception.
                RaiseEvent getLicenseCountCompleted(Me, New getLicenseCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getLicenseCount2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenseCount2(ByVal sn As String, ByVal product As String) As Integer
            ' Same parameters and return type as getLicenseCount; only the operation name and SOAP
            ' action differ.
            Dim results() As Object = Me.Invoke("getLicenseCount2", New Object() {sn, product})
            ' CType from Object to Integer uses the VB runtime conversion. That conversion maps
            ' Nothing to 0 rather than throwing, so a zero here cannot be told apart from an
            ' absent value by this code alone.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getLicenseCount2Async(ByVal sn As String, ByVal product As String)
            Me.getLicenseCount2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getLicenseCount2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getLicenseCount2OperationCompleted Is Nothing) Then
                Me.getLicenseCount2OperationCompleted = AddressOf Me.OngetLicenseCount2OperationCompleted
            End If
            ' getLicenseCount2 has its own callback field and event. A getLicenseCount handler
            ' never receives this reply, even for the same sn and product.
            Me.InvokeAsync("getLicenseCount2", New Object() {sn, product}, Me.getLicenseCount2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetLicenseCount2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenseCount2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLicenseCount2Completed(Me, New getLicenseCount2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the only operation here that returns a DataSet. Each call deserialises a new
        ''' DataSet instance, and nothing sends it back, so changes a caller makes to it stay local.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getLicenseInfo", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenseInfo(ByVal sn As String) As System.Data.DataSet
            ' sn is the only argument. Unlike the other reads, no product is sent, so the request
            ' itself is not narrowed by product.
            Dim results() As Object = Me.Invoke("getLicenseInfo", New Object() {sn})
            ' A missing DataSet in the reply comes back as Nothing, so callers must check before
            ' reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub getLicenseInfoAsync(ByVal sn As String)
            Me.getLicenseInfoAsync(sn, Nothing)
        End Sub
        
        Public Overloads Sub getLicenseInfoAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getLicenseInfoOperationCompleted Is Nothing) Then
                Me.getLicenseInfoOperationCompleted = AddressOf Me.OngetLicenseInfoOperationCompleted
            End If
            ' A one-element array, matching the single sn parameter of getLicenseInfo.
            Me.InvokeAsync("getLicenseInfo", New Object() {sn}, Me.getLicenseInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OngetLicenseInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenseInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The DataSet reaches handlers through getLicenseInfoCompletedEventArgs.Result.
                ' Since every handler gets the same arguments object, they all share the same
                ' DataSet, and one handler's edits are visible to the next.
                RaiseEvent getLicenseInfoCompleted(Me, New getLicenseInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/addUser", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub addUser(ByVal sn As String, ByVal username As String, ByVal product As String)
            ' Here the order is sn, username, product, unlike the read calls, where product is
            ' second. No return value is read: success means only that no exception was thrown. A
            ' SOAP fault from the service surfaces as a SoapException.
            Me.Invoke("addUser", New Object() {sn, username, product})
        End Sub
        
        ''' <summary>
        ''' Both addUserAsync overloads keep the sn, username, product order of addUser. Swapping
        ''' username and product would send each under the other's element without any compile-time
        ''' error, since both are strings.
        ''' </summary>
        Public Overloads Sub addUserAsync(ByVal sn As String, ByVal username As String, ByVal product As String)
            Me.addUserAsync(sn, username, product, Nothing)
        End Sub
        
        Public Overloads Sub addUserAsync(ByVal sn As String, ByVal username As String, ByVal product As String, ByVal userState As Object)
            If (Me.addUserOperationCompleted Is Nothing) Then
                Me.addUserOperationCompleted = AddressOf Me.OnaddUserOperationCompleted
            End If
            Me.InvokeAsync("addUser", New Object() {sn, username, product}, Me.addUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnaddUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.addUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This operation has no reply value, so the event carries only Error, Cancelled
                ' and UserState, and a handler learns of a failure only through Error.
                RaiseEvent addUserCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/addUser2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub addUser2(ByVal sn As String, ByVal username As String, ByVal product As String)
            ' Same parameters and order as addUser; only the operation name and SOAP action
            ' differ.
            Me.Invoke("addUser2", New Object() {sn, username, product})
        End Sub
        
        Public Overloads Sub addUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String)
            Me.addUser2Async(sn, username, product, Nothing)
        End Sub
        
        Public Overloads Sub addUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String, ByVal userState As Object)
            If (Me.addUser2OperationCompleted Is Nothing) Then
                Me.addUser2OperationCompleted = AddressOf Me.OnaddUser2OperationCompleted
            End If
            ' Uses the same argument layout as addUser but its own callback field and event, so
            ' addUserCompleted handlers never see addUser2 results.
            Me.InvokeAsync("addUser2", New Object() {sn, username, product}, Me.addUser2OperationCompleted, userState)
        End Sub
        
        Private Sub OnaddUser2OperationCompleted(ByVal arg As Object)
            If (Not (Me.addUser2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent addUser2Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like addUser, this is a Sub whose only outcome is a normal return or an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/removeUser", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub removeUser(ByVal sn As String, ByVal username As String, ByVal product As String)
            ' Same parameter order as addUser: sn, username, product.
            Me.Invoke("removeUser", New Object() {sn, username, product})
        End Sub
        
        Public Overloads Sub removeUserAsync(ByVal sn As String, ByVal username As String, ByVal product As String)
            Me.removeUserAsync(sn, username, product, Nothing)
        End Sub
        
        Public Overloads Sub removeUserAsync(ByVal sn As String, ByVal username As String, ByVal product As String, ByVal userState As Object)
            If (Me.removeUserOperationCompleted Is Nothing) Then
                Me.removeUserOperationCompleted = AddressOf Me.OnremoveUserOperationCompleted
            End If
            ' If started through the shorter overload with userState Nothing, two pending
            ' removeUser calls look the same in their completed events.
            Me.InvokeAsync("removeUser", New Object() {sn, username, product}, Me.removeUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnremoveUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.removeUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent removeUserCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/removeUser2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub removeUser2(ByVal sn As String, ByVal username As String, ByVal product As String)
            ' Same parameters as removeUser; only the operation name and SOAP action differ.
            Me.Invoke("removeUser2", New Object() {sn, username, product})
        End Sub
        
        Public Overloads Sub removeUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String)
            Me.removeUser2Async(sn, username, product, Nothing)
        End Sub
        
        Public Overloads Sub removeUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String, ByVal userState As Object)
            If (Me.removeUser2OperationCompleted Is Nothing) Then
                Me.removeUser2OperationCompleted = AddressOf Me.OnremoveUser2OperationCompleted
            End If
            Me.InvokeAsync("removeUser2", New Object() {sn, username, product}, Me.removeUser2OperationCompleted, userState)
        End Sub
        
        Private Sub OnremoveUser2OperationCompleted(ByVal arg As Object)
            If (Not (Me.removeUser2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four user-change delegates all take (Object, AsyncCompletedEventArgs). One
                ' handler method can be attached to all four events, but it must tell them apart
                ' by something other than sender, which is this same client for each.
                RaiseEvent removeUser2Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Integer reply, read and converted the same way as the license counts.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getRegisteredUserCount", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRegisteredUserCount(ByVal sn As String, ByVal product As String) As Integer
            ' Arguments are sn then product, as in the other read calls.
            Dim results() As Object = Me.Invoke("getRegisteredUserCount", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getRegisteredUserCountAsync(ByVal sn As String, ByVal product As String)
            Me.getRegisteredUserCountAsync(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getRegisteredUserCountAsync(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getRegisteredUserCountOperationCompleted Is Nothing) Then
                Me.getRegisteredUserCountOperationCompleted = AddressOf Me.OngetRegisteredUserCountOperationCompleted
            End If
            Me.InvokeAsync("getRegisteredUserCount", New Object() {sn, product}, Me.getRegisteredUserCountOperationCompleted, userState)
        End Sub
        
        Private Sub OngetRegisteredUserCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.getRegisteredUserCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the count from getRegisteredUserCountCompletedEventArgs.Result,
                ' which throws on error or cancellation.
                RaiseEvent getRegisteredUserCountCompleted(Me, New getRegisteredUserCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getRegisteredUserCount2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRegisteredUserCount2(ByVal sn As String, ByVal product As String) As Integer
            ' Same parameters and return type as getRegisteredUserCount; only the operation name
            ' and SOAP action differ.
            Dim results() As Object = Me.Invoke("getRegisteredUserCount2", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getRegisteredUserCount2Async(ByVal sn As String, ByVal product As String)
            Me.getRegisteredUserCount2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getRegisteredUserCount2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getRegisteredUserCount2OperationCompleted Is Nothing) Then
                Me.getRegisteredUserCount2OperationCompleted = AddressOf Me.OngetRegisteredUserCount2OperationCompleted
            End If
            Me.InvokeAsync("getRegisteredUserCount2", New Object() {sn, product}, Me.getRegisteredUserCount2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetRegisteredUserCount2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getRegisteredUserCount2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Goes to getRegisteredUserCount2Completed, separate from the
                ' getRegisteredUserCount event.
                RaiseEvent getRegisteredUserCount2Completed(Me, New getRegisteredUserCount2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Char array reply, read the same way as isAuthenticated. Its Boolean-returning
        ''' counterpart is getDemoVersionStatus2.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getDemoVersionStatus", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getDemoVersionStatus(ByVal sn As String, ByVal product As String) As Char()
            Dim results() As Object = Me.Invoke("getDemoVersionStatus", New Object() {sn, product})
            ' A Nothing reply stays Nothing through this CType. A caller that reads Length or
            ' indexes the array must check for Nothing first.
            Return CType(results(0),Char())
        End Function
        
        Public Overloads Sub getDemoVersionStatusAsync(ByVal sn As String, ByVal product As String)
            Me.getDemoVersionStatusAsync(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getDemoVersionStatusAsync(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getDemoVersionStatusOperationCompleted Is Nothing) Then
                Me.getDemoVersionStatusOperationCompleted = AddressOf Me.OngetDemoVersionStatusOperationCompleted
            End If
            Me.InvokeAsync("getDemoVersionStatus", New Object() {sn, product}, Me.getDemoVersionStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OngetDemoVersionStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.getDemoVersionStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Char array reaches handlers through
                ' getDemoVersionStatusCompletedEventArgs.Result; the handler receives the same
                ' array reference that was deserialised.
                RaiseEvent getDemoVersionStatusCompleted(Me, New getDemoVersionStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Boolean reply for the same sn and product arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getDemoVersionStatus2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getDemoVersionStatus2(ByVal sn As String, ByVal product As String) As Boolean
            Dim results() As Object = Me.Invoke("getDemoVersionStatus2", New Object() {sn, product})
            ' CType to Boolean goes through the VB runtime conversion, which maps Nothing to
            ' False. A Nothing value would read the same as a false answer.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub getDemoVersionStatus2Async(ByVal sn As String, ByVal product As String)
            Me.getDemoVersionStatus2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getDemoVersionStatus2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getDemoVersionStatus2OperationCompleted Is Nothing) Then
                Me.getDemoVersionStatus2OperationCompleted = AddressOf Me.OngetDemoVersionStatus2OperationCompleted
            End If
            Me.InvokeAsync("getDemoVersionStatus2", New Object() {sn, product}, Me.getDemoVersionStatus2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetDemoVersionStatus2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getDemoVersionStatus2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getDemoVersionStatus2Completed(Me, New getDemoVersionStatus2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Date reply. This method returns the deserialised value unchanged, with no time-zone
        ''' adjustment or rounding applied.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getExpiryDate", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getExpiryDate(ByVal sn As String, ByVal product As String) As Date
            Dim results() As Object = Me.Invoke("getExpiryDate", New Object() {sn, product})
            ' CType to Date maps Nothing to the default Date value, Date.MinValue, rather than
            ' throwing.
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub getExpiryDateAsync(ByVal sn As String, ByVal product As String)
            Me.getExpiryDateAsync(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getExpiryDateAsync(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getExpiryDateOperationCompleted Is Nothing) Then
                Me.getExpiryDateOperationCompleted = AddressOf Me.OngetExpiryDateOperationCompleted
            End If
            Me.InvokeAsync("getExpiryDate", New Object() {sn, product}, Me.getExpiryDateOperationCompleted, userState)
        End Sub
        
        Private Sub OngetExpiryDateOperationCompleted(ByVal arg As Object)
            If (Not (Me.getExpiryDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the Date through getExpiryDateCompletedEventArgs.Result after the
                ' usual Error and Cancelled checks.
                RaiseEvent getExpiryDateCompleted(Me, New getExpiryDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getExpiryDate2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getExpiryDate2(ByVal sn As String, ByVal product As String) As Date
            Dim results() As Object = Me.Invoke("getExpiryDate2", New Object() {sn, product})
            ' Read through its own request, separate from getExpiryDate, even for the same sn and
            ' product.
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub getExpiryDate2Async(ByVal sn As String, ByVal product As String)
            Me.getExpiryDate2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getExpiryDate2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getExpiryDate2OperationCompleted Is Nothing) Then
                Me.getExpiryDate2OperationCompleted = AddressOf Me.OngetExpiryDate2OperationCompleted
            End If
            Me.InvokeAsync("getExpiryDate2", New Object() {sn, product}, Me.getExpiryDate2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetExpiryDate2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getExpiryDate2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getExpiryDate2Completed(Me, New getExpiryDate2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Major and minor version come from separate requests. A full version number costs two
        ''' round trips, and either can fail on its own.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMajorVersion", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMajorVersion(ByVal sn As String, ByVal product As String) As Integer
            Dim results() As Object = Me.Invoke("getMajorVersion", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMajorVersionAsync(ByVal sn As String, ByVal product As String)
            Me.getMajorVersionAsync(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getMajorVersionAsync(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getMajorVersionOperationCompleted Is Nothing) Then
                Me.getMajorVersionOperationCompleted = AddressOf Me.OngetMajorVersionOperationCompleted
            End If
            Me.InvokeAsync("getMajorVersion", New Object() {sn, product}, Me.getMajorVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetMajorVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMajorVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Routed to getMajorVersionCompleted only; the minor version arrives through a
                ' different event.
                RaiseEvent getMajorVersionCompleted(Me, New getMajorVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMajorVersion2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMajorVersion2(ByVal sn As String, ByVal product As String) As Integer
            Dim results() As Object = Me.Invoke("getMajorVersion2", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMajorVersion2Async(ByVal sn As String, ByVal product As String)
            Me.getMajorVersion2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getMajorVersion2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getMajorVersion2OperationCompleted Is Nothing) Then
                Me.getMajorVersion2OperationCompleted = AddressOf Me.OngetMajorVersion2OperationCompleted
            End If
            Me.InvokeAsync("getMajorVersion2", New Object() {sn, product}, Me.getMajorVersion2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetMajorVersion2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getMajorVersion2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getMajorVersion2Completed(Me, New getMajorVersion2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Paired with getMajorVersion and uses the same sn, product argument order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMinorVersion", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMinorVersion(ByVal sn As String, ByVal product As String) As Integer
            Dim results() As Object = Me.Invoke("getMinorVersion", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMinorVersionAsync(ByVal sn As String, ByVal product As String)
            Me.getMinorVersionAsync(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getMinorVersionAsync(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getMinorVersionOperationCompleted Is Nothing) Then
                Me.getMinorVersionOperationCompleted = AddressOf Me.OngetMinorVersionOperationCompleted
            End If
            Me.InvokeAsync("getMinorVersion", New Object() {sn, product}, Me.getMinorVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetMinorVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMinorVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A caller combining major and minor versions asynchronously must wait for both
                ' completed events. Their order of arrival is not fixed by this code.
                RaiseEvent getMinorVersionCompleted(Me, New getMinorVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMinorVersion2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMinorVersion2(ByVal sn As String, ByVal product As String) As Integer
            Dim results() As Object = Me.Invoke("getMinorVersion2", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMinorVersion2Async(ByVal sn As String, ByVal product As String)
            Me.getMinorVersion2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getMinorVersion2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getMinorVersion2OperationCompleted Is Nothing) Then
                Me.getMinorVersion2OperationCompleted = AddressOf Me.OngetMinorVersion2OperationCompleted
            End If
            ' Last of the Async methods. All twenty follow the same steps: create the callback
            ' once, then call InvokeAsync with the operation name and arguments.
            Me.InvokeAsync("getMinorVersion2", New Object() {sn, product}, Me.getMinorVersion2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetMinorVersion2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getMinorVersion2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Final completion handler. It has the same subscriber check and pass-through of
                ' Results, Error, Cancelled and UserState as the others.
                RaiseEvent getMinorVersion2Completed(Me, New getMinorVersion2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the outstanding asynchronous call that was started with this same userState
        ''' object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Only forwards to the base method. Code holding the client as the base type reaches
            ' the same base method directly, so the effect does not depend on which type the
            ' caller uses.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Checks only the host name and port of the URL. It is used by the constructor and the Url
        ''' setter to decide whether the default-credential setting may change.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string return False here, before the Uri constructor is
            ' reached, because New Uri throws for both.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Because an empty URL counts as non-local, the constructor treats an empty
                ' setting as remote and marks the credential setting as explicit.
                Return false
            End If
            ' A relative or malformed URL throws UriFormatException here. That exception leaves
            ' through whichever caller asked, the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Worked cases: host LOCALHOST on port 1024 matches, because the comparison ignores
            ' case. Port 1023 does not match. A URL with no port gets the scheme's default, 80 for
            ' http or 443 for https, and does not match. A numeric loopback address is not the
            ' text localhost, so it does not match either.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' True only for the localhost name with port 1024 or above; the scheme and path
                ' are not examined.
                Return true
            End If
            ' Every other parsed URL ends here, including remote hosts and localhost on ports
            ' below 1024.
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Handlers receive the Service1 instance as sender, since every RaiseEvent passes Me.
    ''' </summary>
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
    Partial Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array InvokeAsync produced, kept as received and read only by Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, here OnHelloWorldOperationCompleted, creates
        ''' these. The base constructor stores the exception, cancelled flag and userState that the
        ''' inherited properties return.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read-only, so handlers cannot replace the reply; the String itself is immutable.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws TargetInvocationException wrapping Error when
                ' Error is set, and InvalidOperationException when Cancelled is True. It runs
                ' before results is touched, so a failed call throws here instead of reading a
                ' results array that may not hold a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for isAuthenticatedCompleted, taking the typed arguments with a Char array
    ''' Result.
    ''' </summary>
    Public Delegate Sub isAuthenticatedCompletedEventHandler(ByVal sender As Object, ByVal e As isAuthenticatedCompletedEventArgs)
    
    Partial Public Class isAuthenticatedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array reference is kept, not copied, so it is the same array the base class
            ' built.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Char()
            Get
                Me.RaiseExceptionIfNecessary
                ' Each read returns the same Char array reference. A handler that changes its
                ' elements changes what later handlers read.
                Return CType(Me.results(0),Char())
            End Get
        End Property
    End Class
    
    Public Delegate Sub isAuthenticated2CompletedEventHandler(ByVal sender As Object, ByVal e As isAuthenticated2CompletedEventArgs)
    
    Partial Public Class isAuthenticated2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the reply array for the Boolean Result below.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Reading Result more than once repeats the check and the conversion each time;
                ' nothing is cached.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for getLicenseCountCompleted.
    ''' </summary>
    Public Delegate Sub getLicenseCountCompletedEventHandler(ByVal sender As Object, ByVal e As getLicenseCountCompletedEventArgs)
    
    Partial Public Class getLicenseCountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                ' The count is available only after this check passes; on error or cancellation it
                ' throws instead of returning 0.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getLicenseCount2CompletedEventHandler(ByVal sender As Object, ByVal e As getLicenseCount2CompletedEventArgs)
    
    Partial Public Class getLicenseCount2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Same conversion as getLicenseCountCompletedEventArgs; the two types differ only
                ' in which event carries them.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getLicenseInfoCompletedEventHandler(ByVal sender As Object, ByVal e As getLicenseInfoCompletedEventArgs)
    
    Partial Public Class getLicenseInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Only OngetLicenseInfoOperationCompleted creates this type.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the shared DataSet reference, not a copy. Handlers that change tables
                ' affect one another.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getRegisteredUserCountCompletedEventHandler(ByVal sender As Object, ByVal e As getRegisteredUserCountCompletedEventArgs)
    
    Partial Public Class getRegisteredUserCountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Integer registered-user count, read only after RaiseExceptionIfNecessary has
                ' passed.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getRegisteredUserCount2CompletedEventHandler(ByVal sender As Object, ByVal e As getRegisteredUserCount2CompletedEventArgs)
    
    Partial Public Class getRegisteredUserCount2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Same as getRegisteredUserCountCompletedEventArgs.Result, but built for the
                ' second operation's event.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getDemoVersionStatusCompletedEventHandler(ByVal sender As Object, ByVal e As getDemoVersionStatusCompletedEventArgs)
    
    Partial Public Class getDemoVersionStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Char()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the Char array reference as received; a Nothing reply passes through as
                ' Nothing.
                Return CType(Me.results(0),Char())
            End Get
        End Property
    End Class
    
    Public Delegate Sub getDemoVersionStatus2CompletedEventHandler(ByVal sender As Object, ByVal e As getDemoVersionStatus2CompletedEventArgs)
    
    Partial Public Class getDemoVersionStatus2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Boolean answer; it throws instead of returning False when the call failed or was
                ' cancelled.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getExpiryDateCompletedEventHandler(ByVal sender As Object, ByVal e As getExpiryDateCompletedEventArgs)
    
    Partial Public Class getExpiryDateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the Date exactly as deserialised, after the error and cancellation
                ' check.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getExpiryDate2CompletedEventHandler(ByVal sender As Object, ByVal e As getExpiryDate2CompletedEventArgs)
    
    Partial Public Class getExpiryDate2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' Same conversion as getExpiryDateCompletedEventArgs.Result, for the second expiry
                ' operation.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getMajorVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getMajorVersionCompletedEventArgs)
    
    Partial Public Class getMajorVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Major version number, available only after a successful, uncancelled call.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getMajorVersion2CompletedEventHandler(ByVal sender As Object, ByVal e As getMajorVersion2CompletedEventArgs)
    
    Partial Public Class getMajorVersion2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Reads the second major-version operation's reply the same way.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getMinorVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getMinorVersionCompletedEventArgs)
    
    Partial Public Class getMinorVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Minor version number, guarded like the other Integer results.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    Public Delegate Sub getMinorVersion2CompletedEventHandler(ByVal sender As Object, ByVal e As getMinorVersion2CompletedEventArgs)
    
    Partial Public Class getMinorVersion2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Last typed Result. Like every Result property here, it checks for errors and
                ' cancellation before reading results(0).
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The four user-change operations reuse AsyncCompletedEventArgs directly. Handlers learn the
    ''' outcome only from Error and Cancelled, and there is no Result to read.
    ''' </summary>
    Public Delegate Sub addUserCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Same signature as addUserCompletedEventHandler, for the addUser2 event.
    ''' </summary>
    Public Delegate Sub addUser2CompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Handler type for removeUserCompleted; it receives no reply value.
    ''' </summary>
    Public Delegate Sub removeUserCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Handler type for removeUser2Completed, with the same shape as the other three user-change
    ''' delegates.
    ''' </summary>
    Public Delegate Sub removeUser2CompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
