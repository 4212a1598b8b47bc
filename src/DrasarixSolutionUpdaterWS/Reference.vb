' Wraps a SOAP web service in a SoapHttpClientProtocol subclass that offers three remote
' operations, each in a blocking form and an event-based asynchronous form. A blocking call hands
' its arguments to Invoke and casts element 0 of the returned array. An asynchronous call hands
' them to InvokeAsync with a cached SendOrPostCallback, which later wraps the outcome in a typed
' CompletedEventArgs and raises the matching Completed event. The shadowed Url and
' UseDefaultCredentials properties share one flag, so credentials switched on automatically for a
' localhost endpoint are switched off again when the address moves away, unless a caller chose
' them. VersionInfo carries the structured reply of CheckNewVersion.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DrasarixSolutionUpdaterWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first asynchronous CheckNewVersion call and reused for every later one;
        ''' the other two callback fields below follow the same pattern.
        ''' </summary>
        Private CheckNewVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDateServeurOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NotifyLicenceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential setting counts as chosen, either by a caller through the
        ''' shadowed property or because the constructor found a non-local endpoint; while it is
        ''' false, the Url setter may clear credentials that the constructor turned on itself.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below rather than straight to the base
            ' property, so the credential rule there already applies to this first address.
            Me.Url = My.MySettings.Default.melroNorInstall_DrasarixSolutionUpdaterWS_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Setting through the shadowed property also sets the flag to true, so the next
                ' line must run after it to mark these credentials as automatic rather than
                ' chosen.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint counts as an explicit choice, so later Url changes never
                ' touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides: the credential rule runs only when Url is set through a
        ''' reference typed as Service, not through a SoapHttpClientProtocol reference.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Clears credentials only if the current address is local, they were turned on
                ' automatically, and the new address is not local. For example, a proxy built with
                ' a localhost URL on port 8080 and then pointed at a remote host stops sending
                ' default credentials. Writing MyBase.UseDefaultCredentials directly keeps the
                ' flag false.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, true or false, marks the setting as the caller's
        ''' choice, so the Url setter leaves it alone afterwards.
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
        
        '''<remarks/>
        Public Event CheckNewVersionCompleted As CheckNewVersionCompletedEventHandler
        
        '''<remarks/>
        Public Event GetDateServeurCompleted As GetDateServeurCompletedEventHandler
        
        '''<remarks/>
        Public Event NotifyLicenceCompleted As NotifyLicenceCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckNewVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckNewVersion(ByVal ClientVersion As String) As VersionInfo
            ' The argument array order must match the operation's parameter order. Invoke sends
            ' the request synchronously and returns the deserialized reply parts, whose element 0
            ' is the return value; a SOAP fault surfaces as an exception thrown from here.
            Dim results() As Object = Me.Invoke("CheckNewVersion", New Object() {ClientVersion})
            Return CType(results(0),VersionInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckNewVersionAsync(ByVal ClientVersion As String)
            ' Passes Nothing as the user state, so completion events from this overload cannot be
            ' told apart by UserState.
            Me.CheckNewVersionAsync(ClientVersion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckNewVersionAsync(ByVal ClientVersion As String, ByVal userState As Object)
            ' Builds the delegate only once per instance, so repeated calls reuse the same
            ' callback instead of allocating a new one.
            If (Me.CheckNewVersionOperationCompleted Is Nothing) Then
                Me.CheckNewVersionOperationCompleted = AddressOf Me.OnCheckNewVersionOperationCompleted
            End If
            ' Returns at once; when the reply, a fault or a cancellation arrives, the callback is
            ' posted back through the context captured for the operation and receives an
            ' InvokeCompletedEventArgs.
            Me.InvokeAsync("CheckNewVersion", New Object() {ClientVersion}, Me.CheckNewVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckNewVersionOperationCompleted(ByVal arg As Object)
            ' CheckNewVersionCompletedEvent is the backing delegate the language creates for the
            ' event; when nobody has subscribed, the outcome, including any error, is silently
            ' dropped.
            If (Not (Me.CheckNewVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors and cancellation are not thrown here; they travel inside the event
                ' arguments and are raised only when a handler reads Result.
                RaiseEvent CheckNewVersionCompleted(Me, New CheckNewVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDateServeur", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDateServeur() As Date
            ' An empty argument array, since this operation takes no parameters.
            Dim results() As Object = Me.Invoke("GetDateServeur", New Object(-1) {})
            ' If element 0 were Nothing, converting it to Date yields the default Date value
            ' rather than Nothing.
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDateServeurAsync()
            Me.GetDateServeurAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDateServeurAsync(ByVal userState As Object)
            If (Me.GetDateServeurOperationCompleted Is Nothing) Then
                Me.GetDateServeurOperationCompleted = AddressOf Me.OnGetDateServeurOperationCompleted
            End If
            Me.InvokeAsync("GetDateServeur", New Object(-1) {}, Me.GetDateServeurOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDateServeurOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDateServeurCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDateServeurCompleted(Me, New GetDateServeurCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NotifyLicence", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NotifyLicence(ByVal Utilisateur As String, ByVal Profil As String, ByVal EmailUtilisateur As String, ByVal Cle As String) As String
            ' The four values are sent in this order as the operation's wrapped parameters; the
            ' reply string is returned as is.
            Dim results() As Object = Me.Invoke("NotifyLicence", New Object() {Utilisateur, Profil, EmailUtilisateur, Cle})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub NotifyLicenceAsync(ByVal Utilisateur As String, ByVal Profil As String, ByVal EmailUtilisateur As String, ByVal Cle As String)
            Me.NotifyLicenceAsync(Utilisateur, Profil, EmailUtilisateur, Cle, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub NotifyLicenceAsync(ByVal Utilisateur As String, ByVal Profil As String, ByVal EmailUtilisateur As String, ByVal Cle As String, ByVal userState As Object)
            ' Same lazy callback setup as the other asynchronous operations; the four-argument
            ' overload forwards here with a Nothing user state.
            If (Me.NotifyLicenceOperationCompleted Is Nothing) Then
                Me.NotifyLicenceOperationCompleted = AddressOf Me.OnNotifyLicenceOperationCompleted
            End If
            Me.InvokeAsync("NotifyLicence", New Object() {Utilisateur, Profil, EmailUtilisateur, Cle}, Me.NotifyLicenceOperationCompleted, userState)
        End Sub
        
        Private Sub OnNotifyLicenceOperationCompleted(ByVal arg As Object)
            If (Not (Me.NotifyLicenceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent NotifyLicenceCompleted(Me, New NotifyLicenceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which cancels the pending asynchronous call registered
            ' under this userState; the matching Completed event then reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A Nothing or empty address counts as non-local, which keeps the constructor from
                ' enabling credentials when no address is configured.
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw, and the constructor
            ' or Url setter throws with it.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Serializable()>  _
    Partial Public Class VersionInfo
        
        ''' <summary>
        ''' Each field backs the public property of the same name, which the XmlSerializer maps to a
        ''' child element of the reply. All values arrive as text, including VersionDate, so callers
        ''' must parse them themselves.
        ''' </summary>
        Private versionNumeroField As String
        
        Private versionDateField As String
        
        Private serveurFtpField As String
        
        Private loginField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' CabFileName and CabPath are separate strings; nothing here joins them into one path.
        ''' </summary>
        Private cabFileNameField As String
        
        Private cabPathField As String
        
        '''<remarks/>
        Public Property VersionNumero() As String
            Get
                Return Me.versionNumeroField
            End Get
            Set
                Me.versionNumeroField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VersionDate() As String
            Get
                Return Me.versionDateField
            End Get
            Set
                Me.versionDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ServeurFtp() As String
            Get
                Return Me.serveurFtpField
            End Get
            Set
                Me.serveurFtpField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Login() As String
            Get
                Return Me.loginField
            End Get
            Set
                Me.loginField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CabFileName() As String
            Get
                Return Me.cabFileNameField
            End Get
            Set
                Me.cabFileNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CabPath() As String
            Get
                Return Me.cabPathField
            End Get
            Set
                Me.cabPathField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CheckNewVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the reply parts from InvokeCompletedEventArgs.Results; element 0 is the
        ''' operation's return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As VersionInfo
            Get
                ' Throws before touching results when the call failed or was cancelled: the base
                ' class wraps Error in a TargetInvocationException and reports cancellation with
                ' an InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),VersionInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetDateServeurCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Date
            Get
                ' Must run before the cast, since results may not hold a reply when the call
                ' failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class NotifyLicenceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Once the guard passes, the reply string is returned unchanged.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
