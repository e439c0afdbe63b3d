' Client proxy that calls nine remote SOAP operations over HTTP, each sending one string array and
' getting one string back. Every operation has a blocking form, which calls Invoke and casts the
' first result, and a non-blocking form, which calls InvokeAsync with a cached callback that later
' raises a matching Completed event. The endpoint address is read from application settings when
' the object is built. The shadowed Url and UseDefaultCredentials properties share a flag, and
' that flag decides whether moving away from a localhost endpoint also turns default credentials
' off. CancelAsync stops a pending non-blocking call, found by the state object it was started
' with.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.calvelio.savethecat3webservice
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding and the XML namespace that every operation
    ''' below uses. DebuggerStepThrough makes the debugger step over this class's code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SaveTheCat3WebServiceSoap", [Namespace]:="http://calvelio.com/SaveTheCat3WebService")>  _
    Public Class SaveTheCat3WebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' There is one cached completion callback per operation. Each field stays Nothing until
        ''' the first asynchronous call of its operation creates it, and is then reused by every
        ''' later call of that operation.
        ''' </summary>
        Private ActivateV3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeactivateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestActivationV3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClearTheQueueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendErrorInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MiscInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PrepForUploadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PrepForDownloadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CleanUpOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials count as chosen, either through the UseDefaultCredentials setter
        ''' or because the constructor found a non-local URL. While it is False, the Url setter may
        ''' switch default credentials off by itself. As a Boolean field it starts False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint is assigned through the shadowed Url setter, so the credential rule in
            ' that setter already applies to this first assignment.
            Me.Url = Global.RensaVan.My.MySettings.Default.SaveTheCat_com_calvelio_savethecat3webservice_SaveTheCat3WebService
            ' A localhost address on a high port gets the current user's credentials without the
            ' caller asking for them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed setter, which also sets the flag to True. The
                ' next line must come after it to put the flag back to False, so the choice counts
                ' as automatic and a later move to a remote URL can still undo it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the flag is set, so later Url changes never alter
                ' UseDefaultCredentials on their own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three conditions hold: the current
                ' URL is local, nobody has set credentials explicitly, and the new URL is not
                ' local. Example: moving from host localhost port 8080 to a remote host clears
                ' them, while moving from localhost port 8080 to localhost port 9090 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property rather than the shadowed one, so the flag
                    ' stays False and the change is not recorded as the caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The check above reads MyBase.Url before this assignment, so it compares the old
                ' address with the new one. Moving the assignment first would compare the new
                ' address with itself.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any write from outside, even of the value already in place, marks the choice as
                ' explicit. After that the Url setter leaves credentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised when the matching asynchronous call finishes, and only if at least one handler is
        ''' attached. The handler receives typed args carrying the result, any error, the cancelled
        ''' flag and the caller's state object.
        ''' </summary>
        Public Event ActivateV3Completed As ActivateV3CompletedEventHandler
        
        Public Event DeactivateCompleted As DeactivateCompletedEventHandler
        
        Public Event RequestActivationV3Completed As RequestActivationV3CompletedEventHandler
        
        Public Event ClearTheQueueCompleted As ClearTheQueueCompletedEventHandler
        
        Public Event SendErrorInformationCompleted As SendErrorInformationCompletedEventHandler
        
        Public Event MiscInfoCompleted As MiscInfoCompletedEventHandler
        
        Public Event PrepForUploadCompleted As PrepForUploadCompletedEventHandler
        
        Public Event PrepForDownloadCompleted As PrepForDownloadCompletedEventHandler
        
        Public Event CleanUpCompleted As CleanUpCompletedEventHandler
        
        ''' <summary>
        ''' The attribute supplies the SOAPAction and the request and response namespaces. Literal,
        ''' wrapped style sends the parameter as an element named sInfo inside an element named
        ''' after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/ActivateV3", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateV3(ByVal sInfo() As String) As String
            ' The array is wrapped in a one-element Object array so that Invoke sees a single
            ' parameter. Passed bare, each string would count as a separate parameter. Invoke
            ' blocks until the response arrives and surfaces a SOAP fault as an exception.
            Dim results() As Object = Me.Invoke("ActivateV3", New Object() {sInfo})
            ' The response carries its single return value at index 0, which is cast back to
            ' String.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ActivateV3Async(ByVal sInfo() As String)
            ' Starts the call with no state object, so nothing distinguishes it from other calls
            ' started this way.
            Me.ActivateV3Async(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub ActivateV3Async(ByVal sInfo() As String, ByVal userState As Object)
            ' The delegate is created once and kept, so repeated calls do not allocate a new
            ' callback each time.
            If (Me.ActivateV3OperationCompleted Is Nothing) Then
                Me.ActivateV3OperationCompleted = AddressOf Me.OnActivateV3OperationCompleted
            End If
            ' InvokeAsync returns at once. The callback runs later through the synchronization
            ' context captured when the call started, so in a UI program the event arrives on the
            ' starting thread.
            Me.InvokeAsync("ActivateV3", New Object() {sInfo}, Me.ActivateV3OperationCompleted, userState)
        End Sub
        
        Private Sub OnActivateV3OperationCompleted(ByVal arg As Object)
            ' ActivateV3CompletedEvent is the hidden delegate field Visual Basic creates behind
            ' the event. Checking it skips building the args object when nothing is listening.
            If (Not (Me.ActivateV3CompletedEvent) Is Nothing) Then
                ' The callback argument is the base class's completion record. Its Results array
                ' holds the return value, and Error is set when the call failed.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActivateV3Completed(Me, New ActivateV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/Deactivate", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Deactivate(ByVal sInfo() As String) As String
            ' Same request shape as ActivateV3: one string array goes out under the Deactivate
            ' action and one string comes back.
            Dim results() As Object = Me.Invoke("Deactivate", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DeactivateAsync(ByVal sInfo() As String)
            Me.DeactivateAsync(sInfo, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState passed here is handed back unchanged in the DeactivateCompleted args and
        ''' is the key CancelAsync uses to find this call.
        ''' </summary>
        Public Overloads Sub DeactivateAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.DeactivateOperationCompleted Is Nothing) Then
                Me.DeactivateOperationCompleted = AddressOf Me.OnDeactivateOperationCompleted
            End If
            Me.InvokeAsync("Deactivate", New Object() {sInfo}, Me.DeactivateOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeactivateOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, the finished call's result and any error are discarded
            ' without notice.
            If (Not (Me.DeactivateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeactivateCompleted(Me, New DeactivateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/RequestActivationV3", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestActivationV3(ByVal sInfo() As String) As String
            ' Like the other operations, the result is only as typed as the cast: a response
            ' without a value yields Nothing, not an empty string.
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
            ' The same cached-callback pattern applies: the delegate field is filled on first use
            ' and then shared by every RequestActivationV3 call on this instance.
            Me.InvokeAsync("RequestActivationV3", New Object() {sInfo}, Me.RequestActivationV3OperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestActivationV3OperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestActivationV3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four values from the base record are copied into a
                ' RequestActivationV3CompletedEventArgs, whose type gives handlers typed access to
                ' the result.
                RaiseEvent RequestActivationV3Completed(Me, New RequestActivationV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/ClearTheQueue", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClearTheQueue(ByVal sInfo() As String) As String
            ' Sends the ClearTheQueue action with the same single-array parameter wrapping as the
            ' operations above.
            Dim results() As Object = Me.Invoke("ClearTheQueue", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ClearTheQueueAsync(ByVal sInfo() As String)
            Me.ClearTheQueueAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub ClearTheQueueAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.ClearTheQueueOperationCompleted Is Nothing) Then
                Me.ClearTheQueueOperationCompleted = AddressOf Me.OnClearTheQueueOperationCompleted
            End If
            ' Several ClearTheQueue calls can be pending at once; they all share one callback, and
            ' each one's own userState tells them apart in the event.
            Me.InvokeAsync("ClearTheQueue", New Object() {sInfo}, Me.ClearTheQueueOperationCompleted, userState)
        End Sub
        
        Private Sub OnClearTheQueueOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClearTheQueueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ClearTheQueueCompleted(Me, New ClearTheQueueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/SendErrorInformation", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendErrorInformation(ByVal sInfo() As String) As String
            ' SendErrorInformation uses the same request and response shape. A failure here throws
            ' like any other blocking call.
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
            ' The asynchronous form reports transport or SOAP errors through the Error property of
            ' the event args rather than by throwing.
            Me.InvokeAsync("SendErrorInformation", New Object() {sInfo}, Me.SendErrorInformationOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendErrorInformationOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendErrorInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendErrorInformationCompleted(Me, New SendErrorInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/MiscInfo", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MiscInfo(ByVal sInfo() As String) As String
            ' MiscInfo blocks the calling thread for the full round trip, so UI code should prefer
            ' MiscInfoAsync.
            Dim results() As Object = Me.Invoke("MiscInfo", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub MiscInfoAsync(ByVal sInfo() As String)
            Me.MiscInfoAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub MiscInfoAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.MiscInfoOperationCompleted Is Nothing) Then
                Me.MiscInfoOperationCompleted = AddressOf Me.OnMiscInfoOperationCompleted
            End If
            ' Completion is routed to OnMiscInfoOperationCompleted through the cached delegate.
            Me.InvokeAsync("MiscInfo", New Object() {sInfo}, Me.MiscInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnMiscInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.MiscInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MiscInfoCompleted(Me, New MiscInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/PrepForUpload", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrepForUpload(ByVal sInfo() As String) As String
            ' PrepForUpload returns the server's single string reply, cast from result index 0.
            Dim results() As Object = Me.Invoke("PrepForUpload", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub PrepForUploadAsync(ByVal sInfo() As String)
            Me.PrepForUploadAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub PrepForUploadAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.PrepForUploadOperationCompleted Is Nothing) Then
                Me.PrepForUploadOperationCompleted = AddressOf Me.OnPrepForUploadOperationCompleted
            End If
            ' Starts PrepForUpload without blocking, and raises PrepForUploadCompleted when it
            ' finishes.
            Me.InvokeAsync("PrepForUpload", New Object() {sInfo}, Me.PrepForUploadOperationCompleted, userState)
        End Sub
        
        Private Sub OnPrepForUploadOperationCompleted(ByVal arg As Object)
            If (Not (Me.PrepForUploadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PrepForUploadCompleted(Me, New PrepForUploadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/PrepForDownload", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrepForDownload(ByVal sInfo() As String) As String
            ' PrepForDownload follows the same pattern: the array is wrapped as a single argument
            ' and the first result is cast to String.
            Dim results() As Object = Me.Invoke("PrepForDownload", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub PrepForDownloadAsync(ByVal sInfo() As String)
            Me.PrepForDownloadAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub PrepForDownloadAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.PrepForDownloadOperationCompleted Is Nothing) Then
                Me.PrepForDownloadOperationCompleted = AddressOf Me.OnPrepForDownloadOperationCompleted
            End If
            ' Starts PrepForDownload without blocking, and hands userState through to the
            ' completion event.
            Me.InvokeAsync("PrepForDownload", New Object() {sInfo}, Me.PrepForDownloadOperationCompleted, userState)
        End Sub
        
        Private Sub OnPrepForDownloadOperationCompleted(ByVal arg As Object)
            If (Not (Me.PrepForDownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PrepForDownloadCompleted(Me, New PrepForDownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calvelio.com/SaveTheCat3WebService/CleanUp", RequestNamespace:="http://calvelio.com/SaveTheCat3WebService", ResponseNamespace:="http://calvelio.com/SaveTheCat3WebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CleanUp(ByVal sInfo() As String) As String
            ' CleanUp is the last operation and has the same one-array, one-string contract.
            Dim results() As Object = Me.Invoke("CleanUp", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CleanUpAsync(ByVal sInfo() As String)
            Me.CleanUpAsync(sInfo, Nothing)
        End Sub
        
        Public Overloads Sub CleanUpAsync(ByVal sInfo() As String, ByVal userState As Object)
            If (Me.CleanUpOperationCompleted Is Nothing) Then
                Me.CleanUpOperationCompleted = AddressOf Me.OnCleanUpOperationCompleted
            End If
            ' Starts CleanUp without blocking, and raises CleanUpCompleted through the cached
            ' callback.
            Me.InvokeAsync("CleanUp", New Object() {sInfo}, Me.CleanUpOperationCompleted, userState)
        End Sub
        
        Private Sub OnCleanUpOperationCompleted(ByVal arg As Object)
            If (Not (Me.CleanUpCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CleanUpCompleted(Me, New CleanUpCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call that was started with this same userState. Its
        ''' Completed event then arrives with Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' An address counts as local only when its host is localhost, in any letter case, and its
        ''' port is 1024 or higher. Example: host localhost with port 8080 gives True, while host
        ''' localhost with no port written uses port 80 for http and gives False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty string returns False before any parsing, so an unset endpoint
            ' counts as non-local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes the Uri constructor throw, and that
            ' exception escapes to the constructor or Url setter that called this check.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When no port is written in the address, Port comes from the scheme's default, so
            ' plain http and https addresses never pass this test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
