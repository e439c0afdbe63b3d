' Declares the callback signatures for completion of asynchronous service operations, grouped
' under two namespaces, plus an enumeration that the second namespace carries in XML. A caller
' attaches a method of the matching shape to an operation's completion event, starts the call, and
' receives the outcome through the typed arguments object when the handler fires. None of these
' types holds state, so the only ordering need is that a handler be attached before its call
' completes.
Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.calvelio.savethecat3webservice
    
    ''' <summary>
    ''' Every delegate in this file has the same two-argument shape: the sender, then the completion
    ''' arguments for one named operation. The arguments type, not the delegate, decides what a
    ''' handler can read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub ActivateV3CompletedEventHandler(ByVal sender As Object, ByVal e As ActivateV3CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub CleanUpCompletedEventHandler(ByVal sender As Object, ByVal e As CleanUpCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub ClearTheQueueCompletedEventHandler(ByVal sender As Object, ByVal e As ClearTheQueueCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub DeactivateCompletedEventHandler(ByVal sender As Object, ByVal e As DeactivateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub MiscInfoCompletedEventHandler(ByVal sender As Object, ByVal e As MiscInfoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub PrepForDownloadCompletedEventHandler(ByVal sender As Object, ByVal e As PrepForDownloadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub PrepForUploadCompletedEventHandler(ByVal sender As Object, ByVal e As PrepForUploadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub RequestActivationV3CompletedEventHandler(ByVal sender As Object, ByVal e As RequestActivationV3CompletedEventArgs)
    
    ''' <summary>
    ''' A delegate with this same name is declared again in the second namespace below. The two are
    ''' separate types that cannot be used in place of each other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub SendErrorInformationCompletedEventHandler(ByVal sender As Object, ByVal e As SendErrorInformationCompletedEventArgs)
    
End Namespace

Namespace com.calvelio.savethecatactivation
    
    ''' <summary>
    ''' The second namespace repeats the same pattern for another set of operations. A handler typed
    ''' for one namespace's delegate cannot be attached where the other's is expected, even when the
    ''' names match.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub ActivateCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub ActivateV2CompletedEventHandler(ByVal sender As Object, ByVal e As ActivateV2CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub ClearDeskTopFilesCompletedEventHandler(ByVal sender As Object, ByVal e As ClearDeskTopFilesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub DeactivateV2CompletedEventHandler(ByVal sender As Object, ByVal e As DeactivateV2CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub DownloadToDesktopCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadToDesktopCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub RequestActivationCompletedEventHandler(ByVal sender As Object, ByVal e As RequestActivationCompletedEventArgs)
    
    ''' <summary>
    ''' Shares its name with the handler in the first namespace. Code that imports both namespaces
    ''' must qualify this name, or the reference is ambiguous and will not compile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub RequestActivationV3CompletedEventHandler(ByVal sender As Object, ByVal e As RequestActivationV3CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub RequestV2SerialNumberCompletedEventHandler(ByVal sender As Object, ByVal e As RequestV2SerialNumberCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub SendErrorInformationCompletedEventHandler(ByVal sender As Object, ByVal e As SendErrorInformationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub UpgradeToV2CompletedEventHandler(ByVal sender As Object, ByVal e As UpgradeToV2CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub UploadForDesktopCompletedEventHandler(ByVal sender As Object, ByVal e As UploadForDesktopCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub UploadForIPhoneCompletedEventHandler(ByVal sender As Object, ByVal e As UploadForIPhoneCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub UploadFromWindowsCompletedEventHandler(ByVal sender As Object, ByVal e As UploadFromWindowsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub VerifyRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As VerifyRegistrationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub VerifyRegistrationVersion2CompletedEventHandler(ByVal sender As Object, ByVal e As VerifyRegistrationVersion2CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub VerifyTestCompletedEventHandler(ByVal sender As Object, ByVal e As VerifyTestCompletedEventArgs)
    
    ''' <summary>
    ''' Numeric values run from 0 through 19 in declaration order, with no gaps. XmlSerializer
    ''' writes and reads enum members by name, so renaming a member changes the XML text and breaks
    ''' agreement with the other side. The numbers matter only inside this process, for example in
    ''' casts to Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://calvelio.com/SaveTheCatActivation/")>  _
    Public Enum VariantType As Integer
        
        ''' <summary>
        ''' Empty is 0, which is the default of any unset field of this type. An uninitialized value
        ''' therefore serializes as Empty.
        ''' </summary>
        Empty = 0
        
        Null = 1
        
        ''' <summary>
        ''' The square brackets only escape a VB keyword. The member's name, and so its XML form, is
        ''' Short without brackets; the same holds for every bracketed member.
        ''' </summary>
        [Short] = 2
        
        [Integer] = 3
        
        [Single] = 4
        
        [Double] = 5
        
        Currency = 6
        
        [Date] = 7
        
        [String] = 8
        
        [Object] = 9
        
        [Error] = 10
        
        [Boolean] = 11
        
        [Variant] = 12
        
        DataObject = 13
        
        [Decimal] = 14
        
        [Byte] = 15
        
        [Char] = 16
        
        [Long] = 17
        
        UserDefinedType = 18
        
        ''' <summary>
        ''' Array is the highest value, 19. An integer outside 0 to 19 can still be cast to this
        ''' type, but it has no member name, and XmlSerializer throws when asked to write it.
        ''' </summary>
        Array = 19
    End Enum
    
End Namespace
