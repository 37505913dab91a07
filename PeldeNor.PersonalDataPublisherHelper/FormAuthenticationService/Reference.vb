' Client proxy for a remote authentication web service, with two operations. Login sends a user
' name and password and returns a LoginResult holding a cookie name, an error code and a timeout.
' Mode returns the server's AuthenticationMode. Each operation has a blocking form that calls
' Invoke and casts the first result, and an async form that calls InvokeAsync; on completion a
' cached callback wraps the outcome in typed event args and raises LoginCompleted or
' ModeCompleted. The flag useDefaultCredentialsSetExplicitly links the constructor, Url and
' UseDefaultCredentials, so that only a default-credentials setting the class switched on for
' itself is undone when Url moves off the local host.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FormAuthenticationService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AuthenticationSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Partial Public Class Authentication
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback created on the first LoginAsync call and reused by later ones; it hands
        ''' completion data to OnLoginOperationCompleted.
        ''' </summary>
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were turned on by the constructor for a local URL
        ''' and the caller has not set UseDefaultCredentials since; the Url setter reads it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from application settings. For a localhost URL on port 1024 or higher
        ''' it turns on default credentials but marks them as not set by the caller, so a later move
        ''' to another host can turn them off again.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowing Url setter below. The flag is still False at this point,
            ' so that setter's check cannot pass here.
            Me.Url = Global.PeldeNor.PersonalDataPublisherHelper.My.MySettings.Default.TeamPublisherHelper_FormAuthenticationService_Authentication
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Example: built against localhost on port 8080, default credentials are on and the flag
        ''' is False; setting Url to a remote host then clears default credentials. If the caller
        ''' had set UseDefaultCredentials in between, the setting is kept.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Three conditions: the current URL is local, the caller never set the
                ' credentials, and the new URL is not local.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, marks the setting as the caller's own, so the
        ''' Url setter leaves it alone from then on.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised for LoginAsync through OnLoginOperationCompleted, on the context InvokeAsync
        ''' captured.
        ''' </summary>
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        Public Event ModeCompleted As ModeCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/Login", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String) As LoginResult
            ' Arguments go in the order the wrapped SOAP Login element expects. Element 0 of the
            ' returned array is the deserialized response value.
            Dim results() As Object = Me.Invoke("Login", New Object() {username, password})
            Return CType(results(0),LoginResult)
        End Function
        
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String)
            Me.LoginAsync(username, password, Nothing)
        End Sub
        
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String, ByVal userState As Object)
            ' Lazy creation keeps one delegate instance for all Login calls on this proxy.
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            ' userState travels to LoginCompletedEventArgs.UserState and is also the key that
            ' CancelAsync matches.
            Me.InvokeAsync("Login", New Object() {username, password}, Me.LoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            ' LoginCompletedEvent is the hidden backing field VB creates for the event. It is
            ' Nothing when no handler is attached, and then the completion is dropped without
            ' building any args.
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error and Cancelled are passed on as they are; nothing is checked until
                ' a handler reads Result.
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/Mode", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Mode() As AuthenticationMode
            ' Mode takes no parameters, so an empty argument array is sent.
            Dim results() As Object = Me.Invoke("Mode", New Object(-1) {})
            Return CType(results(0),AuthenticationMode)
        End Function
        
        Public Overloads Sub ModeAsync()
            Me.ModeAsync(Nothing)
        End Sub
        
        Public Overloads Sub ModeAsync(ByVal userState As Object)
            If (Me.ModeOperationCompleted Is Nothing) Then
                Me.ModeOperationCompleted = AddressOf Me.OnModeOperationCompleted
            End If
            ' Same pattern as LoginAsync, using its own cached callback and event.
            Me.InvokeAsync("Mode", New Object(-1) {}, Me.ModeOperationCompleted, userState)
        End Sub
        
        Private Sub OnModeOperationCompleted(ByVal arg As Object)
            If (Not (Me.ModeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ModeCompleted(Me, New ModeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call that was started with the same userState; its handler
        ''' then sees Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' True only for host "localhost", compared case-insensitively, on port 1024 or higher. For
        ''' example, localhost on port 80 gives False. Nothing or empty returns False before
        ''' parsing, and a relative or malformed string makes New Uri throw UriFormatException.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18054"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Partial Public Class LoginResult
        
        ''' <summary>
        ''' XmlSerializer fills these three fields from the Login response elements with matching
        ''' names.
        ''' </summary>
        Private cookieNameField As String
        
        Private errorCodeField As LoginErrorCode
        
        Private timeoutSecondsField As Integer
        
        Public Property CookieName() As String
            Get
                Return Me.cookieNameField
            End Get
            Set
                Me.cookieNameField = value
            End Set
        End Property
        
        Public Property ErrorCode() As LoginErrorCode
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        Public Property TimeoutSeconds() As Integer
            Get
                Return Me.timeoutSecondsField
            End Get
            Set
                Me.timeoutSecondsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw result array from InvokeCompletedEventArgs; Result reads element 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As [Object], ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As [Object])
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As LoginResult
            Get
                ' Throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled. Reading Result is therefore only
                ' valid when Error is Nothing and Cancelled is False.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LoginResult)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ModeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As [Object], ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As [Object])
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AuthenticationMode
            Get
                ' Same guard as LoginCompletedEventArgs.Result; check Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AuthenticationMode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Members are carried in the XML by name. NoError is the 0 value, so a LoginResult whose
    ''' ErrorCode was never set reads as NoError.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18054"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum LoginErrorCode
        NoError
        NotInFormsAuthenticationMode
        PasswordNotMatch
    End Enum
    
    ''' <summary>
    ''' Values the Mode operation can return, matched by name when deserializing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18054"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum AuthenticationMode
        None
        Windows
        Passport
        Forms
    End Enum
    
    ''' <summary>
    ''' Signature for LoginCompleted handlers; sender is the Authentication proxy.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ModeCompletedEventHandler(ByVal sender As Object, ByVal e As ModeCompletedEventArgs)
End Namespace
