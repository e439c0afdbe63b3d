' Turns calls to a remote SOAP service into ordinary .NET calls. The service covers serial-number
' registration, activation and deactivation, file upload and download, and error reporting. Each
' remote operation has three parts: a blocking function that calls Invoke and casts the first
' result, two Async overloads that start InvokeAsync, and a private callback that turns the
' completion into a public Completed event. The endpoint address is read from application settings
' when the object is built. The Url and UseDefaultCredentials properties share one private flag,
' so default credentials are turned on for a localhost endpoint on a high port and turned off when
' the address moves elsewhere, unless the caller set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.calvelio.savethecatactivation
    
    ''' <summary>
    ''' The binding attribute sets the XML namespace used for the request and response elements of
    ''' every operation below, and it must match what the service expects. DebuggerStepThrough makes
    ''' the debugger step over these members. DesignerCategory("code") makes the class open in the
    ''' code view rather than a designer surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SaveTheCatActivationSoap", [Namespace]:="http://calvelio.com/SaveTheCatActivation/")>  _
    Public Class SaveTheCatActivation
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion callback for Activate, and each field below does the same for its
        ''' own operation. Each is created on the first Async call and reused after that. The base
        ''' class calls it once the call finishes, passing an InvokeCompletedEventArgs, and posts it
        ''' through the synchronization context that was current when the call started.
        ''' </summary>
        Private ActivateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerifyTestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerifyRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpgradeToV2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestV2SerialNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActivateV2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeactivateV2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestActivationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestActivationV3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadFromWindowsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadForIPhoneOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadForDesktopOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DownloadToDesktopOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClearDeskTopFilesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerifyRegistrationVersion2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendErrorInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True means the caller, or the constructor for a non-local endpoint, owns the
        ''' UseDefaultCredentials setting, so the Url setter must not change it. False only after
        ''' the constructor picked default credentials for a local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' After this runs, Url holds the configured endpoint and the credential flag matches how
        ''' that endpoint was classified.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assigns through the shadowing Url property, so its setter runs. MyBase.Url is
            ' not yet a local endpoint at this point, so the setter only stores the value. If the
            ' setting is not an absolute URI, the Uri constructor in IsLocalFileSystemWebService
            ' throws and construction fails.
            Me.Url = My.MySettings.Default.SaveTheCat_com_calvelio_savethecatactivation_SaveTheCatActivation
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above, because the shadowed UseDefaultCredentials
                ' setter has just set the flag to true. Resetting it marks the choice as the
                ' constructor's own, so a later move to a remote Url can undo it.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint counts as explicitly configured, so the Url setter never
                ' changes its credential setting. Default credentials keep the base class default.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This shadows the base Url so every change of address goes through the credential check
        ''' below. Code that holds the object typed as the base class calls the base property and
        ''' skips that check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The test reads MyBase.Url before it is overwritten, so it compares the old
                ' address with the new value. Default credentials are dropped only when the old
                ' address was local, the constructor chose the credentials itself, and the new
                ' address is not local. Example: built with localhost:8080, then set to a remote
                ' host, so all three tests pass and credentials go off.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This assigns the base property directly so the flag stays false. If the
                    ' address later returns to localhost, credentials are not turned back on,
                    ' because only the constructor ever sets them.
                    MyBase.UseDefaultCredentials = false
                End If
                ' A null value skips the local check, because IsLocalFileSystemWebService returns
                ' false for it. A non-absolute string makes the Uri constructor throw before this
                ' assignment, so the old address stays in place.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' This shadows the base property so that any outside assignment, even of the current
        ''' value, marks the credential choice as explicit and protects it from the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Setting the flag here is why the constructor has to reset it right after its own
                ' assignment.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' One public event for each remote operation. It is raised only for calls started through
        ''' that operation's Async overloads, and never for the blocking functions. VB stores each
        ''' subscriber list in a hidden field named after the event with the suffix Event, which the
        ''' completion callbacks test.
        ''' </summary>
        Public Event ActivateCompleted As ActivateCompletedEventHandler
        
        Public Event VerifyTestCompleted As VerifyTestCompletedEventHandler
        
        Public Event VerifyRegistrationCompleted As VerifyRegistrationCompletedEventHandler
        
        Public Event UpgradeToV2Completed As UpgradeToV2CompletedEventHandler
        
        Public Event RequestV2SerialNumberCompleted As RequestV2SerialNumberCompletedEventHandler
        
        Public Event ActivateV2Completed As ActivateV2CompletedEventHandler
        
        Public Event DeactivateV2Completed As DeactivateV2CompletedEventHandler
        
        Public Event RequestActivationCompleted As RequestActivationCompletedEventHandler
        
        Public Event RequestActivationV3Completed As RequestActivationV3CompletedEventHandler
        
        Public Event UploadFromWindowsCompleted As UploadFromWindowsCompletedEventHandler
        
        Public Event UploadForIPhoneCompleted As UploadForIPhoneCompletedEventHandler
        
        Public Event UploadForDesktopCompleted As UploadForDesktopCompletedEventHandler
        
        Public Event DownloadToDesktopCompleted As DownloadToDesktopCompletedEventHandler
        
        Public Event ClearDeskTopFilesCompleted As ClearDeskTopFilesCompletedEventHandler
        
        Public Event VerifyRegistrationVersion2Completed As VerifyRegistrationVersion2CompletedEventHandler
        
        Public Event SendErrorInformationCompleted As SendErrorInformationCompletedEventHandler
        
        ''' <summary>
        ''' The SOAPAction URI in this attribute is sent as the request header. Wrapped literal
        ''' style puts the arguments inside an element named after the operation, in the service
        ''' namespace. Each operation below carries the same kind of attribute with its own action
        ''' URI.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/Activate", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Activate(ByVal sInfo() As String) As String
            ' Invoke finds this method by the name in the string, reads its SOAP attributes,
            ' serializes the array in parameter order and blocks until the response arrives. So
            ' the string must equal the method name, and the array must follow the signature. A
            ' SOAP fault or network failure is thrown here as an exception.
            Dim results() As Object = Me.Invoke("Activate", New Object() {sInfo})
            ' Element 0 is the deserialized return value. Any output parameters would follow it,
            ' and this operation has none.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the call with no user state. The matching event still fires, with UserState set
        ''' to Nothing.
        ''' </summary>
        Public Overloads Sub ActivateAsync(ByVal sInfo() As String)
            Me.ActivateAsync(sInfo, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns as soon as the request is queued. The result arrives later through
        ''' ActivateCompleted, and userState is handed back unchanged in the event arguments.
        ''' </summary>
        Public Overloads Sub ActivateAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.ActivateOperationCompleted Is Nothing) Then
                Me.ActivateOperationCompleted = AddressOf Me.OnActivateOperationCompleted
            End If
            ' Uses the same operation name and argument order as the blocking Activate. The cached
            ' callback is what connects the finished call to OnActivateOperationCompleted.
            Me.InvokeAsync("Activate", New Object() {sInfo}, Me.ActivateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous Activate call finishes, whether it succeeded, failed or was
        ''' cancelled. Failures are not thrown here: they travel in the Error property of the event
        ''' arguments.
        ''' </summary>
        Private Sub OnActivateOperationCompleted(ByVal arg As Object)
            ' With no subscribers the finished result is dropped without any work. Each completion
            ' callback below follows this same pattern.
            If (Not (Me.ActivateCompletedEvent) Is Nothing) Then
                ' The base class always passes an InvokeCompletedEventArgs here. Its Results
                ' array, Error, Cancelled flag and UserState are copied into the
                ' operation-specific event arguments.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActivateCompleted(Me, New ActivateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The argument and the return value are both the VariantType enumeration, so they travel
        ''' as XML enumeration text rather than as a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/VerifyTest", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyTest(ByVal sSerialNumber As VariantType) As VariantType
            ' The value is sent as the single wrapped parameter. The cast below works only if the
            ' response deserializes to a VariantType.
            Dim results() As Object = Me.Invoke("VerifyTest", New Object() {sSerialNumber})
            Return CType(results(0),VariantType)
        End Function
        
        Public Overloads Sub VerifyTestAsync(ByVal sSerialNumber As VariantType)
            Me.VerifyTestAsync(sSerialNumber, Nothing)
        End Sub
        
        Public Overloads Sub VerifyTestAsync(ByVal sSerialNumber As VariantType, ByVal userState As Object)
            If (Me.VerifyTestOperationCompleted Is Nothing) Then
                Me.VerifyTestOperationCompleted = AddressOf Me.OnVerifyTestOperationCompleted
            End If
            Me.InvokeAsync("VerifyTest", New Object() {sSerialNumber}, Me.VerifyTestOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyTestOperationCompleted(ByVal arg As Object)
            If (Not (Me.VerifyTestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VerifyTestCompleted(Me, New VerifyTestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the service's yes-or-no answer for one serial number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/VerifyRegistration", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyRegistration(ByVal sSerialNumber As String) As Boolean
            ' The serial number is sent as the only element in the request wrapper.
            Dim results() As Object = Me.Invoke("VerifyRegistration", New Object() {sSerialNumber})
            ' A boolean element in the response comes back boxed, and this cast unboxes it. A
            ' missing result would leave element 0 as Nothing, which CType turns into False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub VerifyRegistrationAsync(ByVal sSerialNumber As String)
            Me.VerifyRegistrationAsync(sSerialNumber, Nothing)
        End Sub
        
        Public Overloads Sub VerifyRegistrationAsync(ByVal sSerialNumber As String, ByVal userState As Object)
            If (Me.VerifyRegistrationOperationCompleted Is Nothing) Then
                Me.VerifyRegistrationOperationCompleted = AddressOf Me.OnVerifyRegistrationOperationCompleted
            End If
            Me.InvokeAsync("VerifyRegistration", New Object() {sSerialNumber}, Me.VerifyRegistrationOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.VerifyRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VerifyRegistrationCompleted(Me, New VerifyRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation that takes two separate string parameters. They are sent as two
        ''' elements in the order VendorID, then SerialNumber.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/UpgradeToV2", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpgradeToV2(ByVal VendorID As String, ByVal SerialNumber As String) As String
            ' The array order must stay VendorID then SerialNumber to match the signature. If it
            ' were swapped, the values would go out under the wrong element names.
            Dim results() As Object = Me.Invoke("UpgradeToV2", New Object() {VendorID, SerialNumber})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UpgradeToV2Async(ByVal VendorID As String, ByVal SerialNumber As String)
            Me.UpgradeToV2Async(VendorID, SerialNumber, Nothing)
        End Sub
        
        Public Overloads Sub UpgradeToV2Async(ByVal VendorID As String, ByVal SerialNumber As String, ByVal userState As Object)
            If (Me.UpgradeToV2OperationCompleted Is Nothing) Then
                Me.UpgradeToV2OperationCompleted = AddressOf Me.OnUpgradeToV2OperationCompleted
            End If
            Me.InvokeAsync("UpgradeToV2", New Object() {VendorID, SerialNumber}, Me.UpgradeToV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnUpgradeToV2OperationCompleted(ByVal arg As Object)
            If (Not (Me.UpgradeToV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpgradeToV2Completed(Me, New UpgradeToV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a single VendorID and returns the string the service replies with.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/RequestV2SerialNumber", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestV2SerialNumber(ByVal VendorID As String) As String
            Dim results() As Object = Me.Invoke("RequestV2SerialNumber", New Object() {VendorID})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RequestV2SerialNumberAsync(ByVal VendorID As String)
            Me.RequestV2SerialNumberAsync(VendorID, Nothing)
        End Sub
        
        Public Overloads Sub RequestV2SerialNumberAsync(ByVal VendorID As String, ByVal userState As Object)
            If (Me.RequestV2SerialNumberOperationCompleted Is Nothing) Then
                Me.RequestV2SerialNumberOperationCompleted = AddressOf Me.OnRequestV2SerialNumberOperationCompleted
            End If
            Me.InvokeAsync("RequestV2SerialNumber", New Object() {VendorID}, Me.RequestV2SerialNumberOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestV2SerialNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestV2SerialNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestV2SerialNumberCompleted(Me, New RequestV2SerialNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same shape as Activate, a string array in and a string out, but uses its own
        ''' SOAPAction and wrapper element, so the service tells the two calls apart.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/ActivateV2", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateV2(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("ActivateV2", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ActivateV2Async(ByVal sInfo() As String)
            Me.ActivateV2Async(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub ActivateV2Async(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.ActivateV2OperationCompleted Is Nothing) Then
                Me.ActivateV2OperationCompleted = AddressOf Me.OnActivateV2OperationCompleted
            End If
            Me.InvokeAsync("ActivateV2", New Object() {sInfo}, Me.ActivateV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnActivateV2OperationCompleted(ByVal arg As Object)
            If (Not (Me.ActivateV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActivateV2Completed(Me, New ActivateV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shares its shape with ActivateV2 and is told apart only by the action name. An Async
        ''' call for it raises DeactivateV2Completed, not ActivateV2Completed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/DeactivateV2", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeactivateV2(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("DeactivateV2", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DeactivateV2Async(ByVal sInfo() As String)
            Me.DeactivateV2Async(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub DeactivateV2Async(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.DeactivateV2OperationCompleted Is Nothing) Then
                Me.DeactivateV2OperationCompleted = AddressOf Me.OnDeactivateV2OperationCompleted
            End If
            Me.InvokeAsync("DeactivateV2", New Object() {sInfo}, Me.DeactivateV2OperationCompleted, userState)
        End Sub
        
        Private Sub OnDeactivateV2OperationCompleted(ByVal arg As Object)
            If (Not (Me.DeactivateV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeactivateV2Completed(Me, New DeactivateV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the string array that makes up the request and returns the service's string reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/RequestActivation", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestActivation(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("RequestActivation", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RequestActivationAsync(ByVal sInfo() As String)
            Me.RequestActivationAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub RequestActivationAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.RequestActivationOperationCompleted Is Nothing) Then
                Me.RequestActivationOperationCompleted = AddressOf Me.OnRequestActivationOperationCompleted
            End If
            Me.InvokeAsync("RequestActivation", New Object() {sInfo}, Me.RequestActivationOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestActivationOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestActivationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestActivationCompleted(Me, New RequestActivationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as RequestActivation, but sent to a separate action with its own completion
        ''' event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/RequestActivationV3", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestActivationV3(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("RequestActivationV3", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RequestActivationV3Async(ByVal sInfo() As String)
            Me.RequestActivationV3Async(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub RequestActivationV3Async(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.RequestActivationV3OperationCompleted Is Nothing) Then
                Me.RequestActivationV3OperationCompleted = AddressOf Me.OnRequestActivationV3OperationCompleted
            End If
            Me.InvokeAsync("RequestActivationV3", New Object() {sInfo}, Me.RequestActivationV3OperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestActivationV3OperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestActivationV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestActivationV3Completed(Me, New RequestActivationV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The byte array carries the base64Binary data type, so its raw bytes are written as
        ''' base64 text inside the XML element. That makes the payload about a third larger than the
        ''' bytes themselves.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/UploadFromWindows", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadFromWindows(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal f() As Byte, ByVal sInfo() As String) As String
            ' Sends two arguments, the file bytes and the info array, in that order. The blocking
            ' call holds the thread for the whole upload.
            Dim results() As Object = Me.Invoke("UploadFromWindows", New Object() {f, sInfo})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes the same two arguments to the overload that takes a user state, with Nothing as
        ''' that state.
        ''' </summary>
        Public Overloads Sub UploadFromWindowsAsync(ByVal f() As Byte, ByVal sInfo() As String)
            Me.UploadFromWindowsAsync(f, sInfo, Nothing)
        End Sub
        
        ''' <summary>
        ''' For large byte arrays this overload keeps the caller's thread free while the base64 body
        ''' is sent.
        ''' </summary>
        Public Overloads Sub UploadFromWindowsAsync(ByVal f() As Byte, ByVal sInfo() As String, ByVal userState As Object)
            If (Me.UploadFromWindowsOperationCompleted Is Nothing) Then
                Me.UploadFromWindowsOperationCompleted = AddressOf Me.OnUploadFromWindowsOperationCompleted
            End If
            Me.InvokeAsync("UploadFromWindows", New Object() {f, sInfo}, Me.UploadFromWindowsOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadFromWindowsOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadFromWindowsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadFromWindowsCompleted(Me, New UploadFromWindowsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only the string array. No byte payload is part of this call's signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/UploadForIPhone", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadForIPhone(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("UploadForIPhone", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UploadForIPhoneAsync(ByVal sInfo() As String)
            Me.UploadForIPhoneAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub UploadForIPhoneAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.UploadForIPhoneOperationCompleted Is Nothing) Then
                Me.UploadForIPhoneOperationCompleted = AddressOf Me.OnUploadForIPhoneOperationCompleted
            End If
            Me.InvokeAsync("UploadForIPhone", New Object() {sInfo}, Me.UploadForIPhoneOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadForIPhoneOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadForIPhoneCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadForIPhoneCompleted(Me, New UploadForIPhoneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uses the same string-array-in, string-out shape as the other sInfo operations, with its
        ''' own action and event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/UploadForDesktop", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadForDesktop(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("UploadForDesktop", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UploadForDesktopAsync(ByVal sInfo() As String)
            Me.UploadForDesktopAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub UploadForDesktopAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.UploadForDesktopOperationCompleted Is Nothing) Then
                Me.UploadForDesktopOperationCompleted = AddressOf Me.OnUploadForDesktopOperationCompleted
            End If
            Me.InvokeAsync("UploadForDesktop", New Object() {sInfo}, Me.UploadForDesktopOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadForDesktopOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadForDesktopCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadForDesktopCompleted(Me, New UploadForDesktopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Whatever the service returns comes back as one string in element 0. Nothing in this
        ''' class decodes or writes it anywhere.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/DownloadToDesktop", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadToDesktop(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("DownloadToDesktop", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DownloadToDesktopAsync(ByVal sInfo() As String)
            Me.DownloadToDesktopAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub DownloadToDesktopAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.DownloadToDesktopOperationCompleted Is Nothing) Then
                Me.DownloadToDesktopOperationCompleted = AddressOf Me.OnDownloadToDesktopOperationCompleted
            End If
            Me.InvokeAsync("DownloadToDesktop", New Object() {sInfo}, Me.DownloadToDesktopOperationCompleted, userState)
        End Sub
        
        Private Sub OnDownloadToDesktopOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadToDesktopCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadToDesktopCompleted(Me, New DownloadToDesktopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The operation name keeps its mixed casing, ClearDeskTopFiles. The name in Invoke and in
        ''' the event must be spelled exactly the same way.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/ClearDeskTopFiles", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClearDeskTopFiles(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("ClearDeskTopFiles", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ClearDeskTopFilesAsync(ByVal sInfo() As String)
            Me.ClearDeskTopFilesAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub ClearDeskTopFilesAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.ClearDeskTopFilesOperationCompleted Is Nothing) Then
                Me.ClearDeskTopFilesOperationCompleted = AddressOf Me.OnClearDeskTopFilesOperationCompleted
            End If
            Me.InvokeAsync("ClearDeskTopFiles", New Object() {sInfo}, Me.ClearDeskTopFilesOperationCompleted, userState)
        End Sub
        
        Private Sub OnClearDeskTopFilesOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClearDeskTopFilesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ClearDeskTopFilesCompleted(Me, New ClearDeskTopFilesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Works like VerifyRegistration, returning a boolean for one serial number, but under a
        ''' separate SOAPAction and with its own event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/VerifyRegistrationVersion2", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyRegistrationVersion2(ByVal sSerialNumber As String) As Boolean
            ' The name string must match this method name exactly, or Invoke cannot find the
            ' method's SOAP attributes.
            Dim results() As Object = Me.Invoke("VerifyRegistrationVersion2", New Object() {sSerialNumber})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub VerifyRegistrationVersion2Async(ByVal sSerialNumber As String)
            Me.VerifyRegistrationVersion2Async(sSerialNumber, Nothing)
        End Sub
        
        Public Overloads Sub VerifyRegistrationVersion2Async(ByVal sSerialNumber As String, ByVal userState As Object)
            If (Me.VerifyRegistrationVersion2OperationCompleted Is Nothing) Then
                Me.VerifyRegistrationVersion2OperationCompleted = AddressOf Me.OnVerifyRegistrationVersion2OperationCompleted
            End If
            Me.InvokeAsync("VerifyRegistrationVersion2", New Object() {sSerialNumber}, Me.VerifyRegistrationVersion2OperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyRegistrationVersion2OperationCompleted(ByVal arg As Object)
            If (Not (Me.VerifyRegistrationVersion2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VerifyRegistrationVersion2Completed(Me, New VerifyRegistrationVersion2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the string array and returns the service's string reply, the same as the other
        ''' sInfo operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCatActivation/SendErrorInformation", RequestNamespace:="http://calvelio.com/SaveTheCatActivation/", ResponseNamespace:="http://calvelio.com/SaveTheCatActivation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendErrorInformation(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("SendErrorInformation", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SendErrorInformationAsync(ByVal sInfo() As String)
            Me.SendErrorInformationAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub SendErrorInformationAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.SendErrorInformationOperationCompleted Is Nothing) Then
                Me.SendErrorInformationOperationCompleted = AddressOf Me.OnSendErrorInformationOperationCompleted
            End If
            Me.InvokeAsync("SendErrorInformation", New Object() {sInfo}, Me.SendErrorInformationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The last completion callback, handled the same way as the rest: it copies the results
        ''' into SendErrorInformationCompletedEventArgs and raises the event only when there are
        ''' subscribers.
        ''' </summary>
        Private Sub OnSendErrorInformationOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendErrorInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendErrorInformationCompleted(Me, New SendErrorInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The base class declares CancelAsync as protected, so shadowing it as Public lets outside
        ''' callers use it. The userState must be the same object passed to the Async overload being
        ''' cancelled. The cancelled call then reports through its Completed event with Cancelled
        ''' set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Classifies a URL as a local endpoint only when its host is localhost, ignoring case, and
        ''' its port is 1024 or higher. The constructor and the Url setter both rely on this result.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty count as not local. This check uses reference comparison,
            ' so only the shared empty-string instance takes this early return.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI, or this constructor throws
            ' UriFormatException and the exception reaches the caller.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
