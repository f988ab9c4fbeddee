' A SOAP client proxy that looks up bank details for a bank code string and returns four text
' fields per bank. The constructor reads the endpoint URL from the settings class further down,
' then decides default credentials from whether that URL points at localhost. getBank is the
' blocking call and casts the first result to detailsType. The async path works as follows:
' getBankAsync hands a cached callback to InvokeAsync, and that callback wraps the outcome in
' getBankCompletedEventArgs and raises getBankCompleted. The shadowed Url and
' UseDefaultCredentials properties share a flag that records whether credentials were chosen by
' the caller.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BLZ
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BLZServiceSOAP11Binding", [Namespace]:="http://thomas-bayer.com/blz/")>  _
    Partial Public Class BLZService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first async call and reused afterwards, so every InvokeAsync receives the
        ''' same callback delegate.
        ''' </summary>
        Private getBankOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor itself turned default credentials on for a local
        ''' endpoint; any caller assignment makes it true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, not straight to the base
            ' property.
            Me.Url = Global.WebService.MySettings.Default.WebService_BLZ_BLZService
            ' For example, a localhost URL on port 8080 switches default credentials on and leaves
            ' the flag false. A remote URL on port 80 only sets the flag to true, so later Url
            ' changes never touch credentials.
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
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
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
                ' Setting either true or false counts as explicit, which stops the Url setter from
                ' overriding the caller's choice.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event getBankCompleted As getBankCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://thomas-bayer.com/blz/", ResponseNamespace:="http://thomas-bayer.com/bl"& _ 
            "z/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBank(ByVal blz As String) As <System.Xml.Serialization.XmlElementAttribute("details")> detailsType
            ' Invoke serializes blz into a wrapped literal request, and the return value comes
            ' back at index 0 of the array.
            Dim results() As Object = Me.Invoke("getBank", New Object() {blz})
            ' Throws InvalidCastException if that element is some other type; Nothing passes
            ' through as Nothing.
            Return CType(results(0),detailsType)
        End Function
        
        Public Overloads Sub getBankAsync(ByVal blz As String)
            ' With a Nothing userState, calls cannot be told apart in the event or targeted by
            ' CancelAsync.
            Me.getBankAsync(blz, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back in the event args and is the key CancelAsync uses to cancel this
        ''' call.
        ''' </summary>
        Public Overloads Sub getBankAsync(ByVal blz As String, ByVal userState As Object)
            If (Me.getBankOperationCompleted Is Nothing) Then
                Me.getBankOperationCompleted = AddressOf Me.OngetBankOperationCompleted
            End If
            Me.InvokeAsync("getBank", New Object() {blz}, Me.getBankOperationCompleted, userState)
        End Sub
        
        Private Sub OngetBankOperationCompleted(ByVal arg As Object)
            ' With no subscribers the completion is discarded, including any error it carries.
            If (Not (Me.getBankCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getBankCompleted(Me, New getBankCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call that was started with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null or empty input returns false before a Uri is built.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed URL.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Only the host localhost, compared case-insensitively, counts, and only on port 1024
            ' or above. For example, localhost:80 gives false while LOCALHOST:8080 gives true.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1038.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://thomas-bayer.com/blz/")>  _
    Partial Public Class detailsType
        
        ''' <summary>
        ''' These four fields back the child elements of the response, which XmlSerializer maps
        ''' through the public properties by name.
        ''' </summary>
        Private bezeichnungField As String
        
        Private bicField As String
        
        Private ortField As String
        
        Private plzField As String
        
        Public Property bezeichnung() As String
            Get
                Return Me.bezeichnungField
            End Get
            Set
                Me.bezeichnungField = value
            End Set
        End Property
        
        Public Property bic() As String
            Get
                Return Me.bicField
            End Get
            Set
                Me.bicField = value
            End Set
        End Property
        
        Public Property ort() As String
            Get
                Return Me.ortField
            End Get
            Set
                Me.ortField = value
            End Set
        End Property
        
        Public Property plz() As String
            Get
                Return Me.plzField
            End Get
            Set
                Me.plzField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getBankCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw result array from the completed invocation; the first element holds the
        ''' detailsType.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy callback, builds these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As detailsType
            Get
                ' Rethrows the call's error, wrapped in a TargetInvocationException, or throws
                ' InvalidOperationException if the call was cancelled. A failed call never yields
                ' a bogus result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),detailsType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The signature handlers must match to subscribe to getBankCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1038.0")>  _
    Public Delegate Sub getBankCompletedEventHandler(ByVal sender As Object, ByVal e As getBankCompletedEventArgs)
    
End Namespace


<System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Friend NotInheritable Class MySettings
    Inherits System.Configuration.ApplicationSettingsBase
    
    ''' <summary>
    ''' Created once per AppDomain and wrapped by Synchronized, so every caller shares one
    ''' thread-safe instance.
    ''' </summary>
    Private Shared defaultInstance As MySettings = CType(System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
    
    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            Return defaultInstance
        End Get
    End Property
    
    ''' <summary>
    ''' Application-scoped, so it is read-only at runtime. If the configuration file has no entry
    ''' under this key, the DefaultSettingValue attribute supplies the URL.
    ''' </summary>
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
     Global.System.Configuration.DefaultSettingValueAttribute("http://www.thomas-bayer.com/axis2/services/BLZService")>  _
    Public ReadOnly Property WebService_BLZ_BLZService() As String
        Get
            ' Looks the value up through the base indexer by setting name and casts it to String.
            Return CType(Me("WebService_BLZ_BLZService"),String)
        End Get
    End Property
End Class

Namespace My
    
    ''' <summary>
    ''' HideModuleName lets callers write My.Settings without naming the module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.WebService.MySettings
            Get
                ' Returns the same shared instance as MySettings.Default, so both routes see
                ' identical values.
                Return Global.WebService.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
