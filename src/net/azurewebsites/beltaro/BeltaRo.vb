Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace net.azurewebsites.beltaro

    ''' <summary>
    ''' SOAP client for the licence server. Each operation takes a string array of encrypted words
    ''' and returns one encrypted string; callers decrypt it with Utilities.DecryptWord.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BeltaRoSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class BeltaRo
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The constructor sets only Url, so the timeout, credentials and proxy keep the
        ''' SoapHttpClientProtocol defaults until a caller changes them.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings, like the sibling proxies under com.
            Me.Url = Global.RensaVan.My.MySettings.Default.SaveTheCat_net_azurewebsites_beltaro_BeltaRo
        End Sub

        ''' <summary>
        ''' Wrapped document style sends sInfo inside an element named after the operation, and the
        ''' SOAP action is the tempuri.org namespace plus that name, so both must match the
        ''' operation on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/gR7qnPL6", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function gR7qnPL6(ByVal sInfo() As String) As String
            ' Invoke looks up this method's SOAP attributes by the name it is given, so the string
            ' must equal the function name; the call blocks until the reply arrives, and a SOAP
            ' fault comes back as a SoapException.
            Dim results() As Object = Me.Invoke("gR7qnPL6", New Object() {sInfo})
            ' The operation's single return value is the first element of results, and a nil reply
            ' element gives Nothing.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' This follows the same pattern as gR7qnPL6 with only the operation name changed, so the
        ''' attribute's action, the Invoke string and the function name must be kept in step.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EeWK0xc4", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EeWK0xc4(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("EeWK0xc4", New Object() {sInfo})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' The same call pattern applies here: renaming the function without changing the Invoke
        ''' string breaks the method lookup.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/a5SnxrK5", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function a5SnxrK5(ByVal sInfo() As String) As String
            Dim results() As Object = Me.Invoke("a5SnxrK5", New Object() {sInfo})
            Return CType(results(0),String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/T0D7wJ0n", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function T0D7wJ0n(ByVal sInfo() As String) As String
            ' The reply is returned unchanged, with no check for Nothing or empty text, so the
            ' caller must handle both before decrypting.
            Dim results() As Object = Me.Invoke("T0D7wJ0n", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
    End Class

End Namespace
