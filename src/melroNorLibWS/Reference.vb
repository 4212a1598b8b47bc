' Gives the program a SOAP client over SoapHttpClientProtocol for three remote operations. These
' return database connection settings, drive connection settings, and a Token obtained from three
' string arguments. Each operation has a blocking method that passes its arguments to Invoke and
' casts the first reply element, plus asynchronous overloads that hand a lazily built
' SendOrPostCallback to InvokeAsync and raise a typed Completed event whose Result rethrows any
' failure. The shadowed Url and UseDefaultCredentials properties cooperate through one flag:
' credentials enabled automatically for a localhost endpoint on a high port are dropped again when
' the address moves to another host, unless a caller set them. DatabaseConnexion, DriveConnexion
' and Token are the XML-serialized reply shapes.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace melroNorLibWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Assigned lazily on the first GetAdminConnexionParamsAsync call; the next two fields play
        ''' the same role for the other operations.
        ''' </summary>
        Private GetAdminConnexionParamsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDriveConnexionParamsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetConnexionTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential setting is treated as deliberate. The constructor leaves
        ''' it false only when it enabled credentials itself for a local address, and any write to
        ''' the shadowed UseDefaultCredentials sets it true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigned through the shadowed Url property, so the setter's credential check sees
            ' this first address too.
            Me.Url = My.MySettings.Default.talriTec_melroNorLibWS_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This write passes through the shadowed setter, which sets the flag to true.
                ' Resetting it on the next line must come afterwards, or the automatic credentials
                ' would look chosen and never be dropped.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint, the credential setting is frozen against later Url
                ' changes.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Because this Shadows the base property, code that holds the proxy as a
        ''' SoapHttpClientProtocol bypasses the check below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old address is local, the credentials are
                ' automatic, and the new address is not local. For example, a default address on
                ' localhost port 1024 turns credentials on with the flag false; setting a remote
                ' address then turns them off, while moving to localhost port 5000 keeps them.
                ' Writing to MyBase leaves the flag unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting false here is also a choice: it stops the Url setter from changing credentials
        ''' later.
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
        Public Event GetAdminConnexionParamsCompleted As GetAdminConnexionParamsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetDriveConnexionParamsCompleted As GetDriveConnexionParamsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetConnexionTokenCompleted As GetConnexionTokenCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAdminConnexionParams", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAdminConnexionParams() As DatabaseConnexion
            ' No parameters, so the argument array is empty; element 0 of the reply holds the
            ' deserialized DatabaseConnexion.
            Dim results() As Object = Me.Invoke("GetAdminConnexionParams", New Object(-1) {})
            Return CType(results(0),DatabaseConnexion)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAdminConnexionParamsAsync()
            ' Forwards with Nothing as the user state.
            Me.GetAdminConnexionParamsAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAdminConnexionParamsAsync(ByVal userState As Object)
            ' The delegate is created once and reused, so every asynchronous call of this
            ' operation completes through the same handler.
            If (Me.GetAdminConnexionParamsOperationCompleted Is Nothing) Then
                Me.GetAdminConnexionParamsOperationCompleted = AddressOf Me.OnGetAdminConnexionParamsOperationCompleted
            End If
            ' Starts the request and returns; the outcome later reaches
            ' OnGetAdminConnexionParamsOperationCompleted as an InvokeCompletedEventArgs.
            Me.InvokeAsync("GetAdminConnexionParams", New Object(-1) {}, Me.GetAdminConnexionParamsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAdminConnexionParamsOperationCompleted(ByVal arg As Object)
            ' Tests the event's backing delegate; with no subscriber, the reply or error is
            ' discarded without notice.
            If (Not (Me.GetAdminConnexionParamsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are copied into the typed arguments; nothing is
                ' thrown on this path even if the call failed.
                RaiseEvent GetAdminConnexionParamsCompleted(Me, New GetAdminConnexionParamsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDriveConnexionParams", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDriveConnexionParams() As DriveConnexion
            ' Element 0 holds the deserialized DriveConnexion; a SOAP fault is thrown from Invoke
            ' instead of being returned.
            Dim results() As Object = Me.Invoke("GetDriveConnexionParams", New Object(-1) {})
            Return CType(results(0),DriveConnexion)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDriveConnexionParamsAsync()
            Me.GetDriveConnexionParamsAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDriveConnexionParamsAsync(ByVal userState As Object)
            If (Me.GetDriveConnexionParamsOperationCompleted Is Nothing) Then
                Me.GetDriveConnexionParamsOperationCompleted = AddressOf Me.OnGetDriveConnexionParamsOperationCompleted
            End If
            ' Same pattern as the admin operation: a cached callback, an empty argument array, and
            ' the caller's userState passed through.
            Me.InvokeAsync("GetDriveConnexionParams", New Object(-1) {}, Me.GetDriveConnexionParamsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDriveConnexionParamsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDriveConnexionParamsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDriveConnexionParamsCompleted(Me, New GetDriveConnexionParamsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetConnexionToken", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConnexionToken(ByVal CodeCabinet As String, ByVal Identifiant As String, ByVal MotDePasse As String) As Token
            ' Sends CodeCabinet, Identifiant and MotDePasse in this order, which must match the
            ' operation's parameters because Invoke pairs values with parameters by position.
            Dim results() As Object = Me.Invoke("GetConnexionToken", New Object() {CodeCabinet, Identifiant, MotDePasse})
            Return CType(results(0),Token)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetConnexionTokenAsync(ByVal CodeCabinet As String, ByVal Identifiant As String, ByVal MotDePasse As String)
            Me.GetConnexionTokenAsync(CodeCabinet, Identifiant, MotDePasse, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetConnexionTokenAsync(ByVal CodeCabinet As String, ByVal Identifiant As String, ByVal MotDePasse As String, ByVal userState As Object)
            If (Me.GetConnexionTokenOperationCompleted Is Nothing) Then
                Me.GetConnexionTokenOperationCompleted = AddressOf Me.OnGetConnexionTokenOperationCompleted
            End If
            ' The three strings are captured in the argument array when the call starts, so
            ' reassigning the caller's variables afterwards has no effect on the request.
            Me.InvokeAsync("GetConnexionToken", New Object() {CodeCabinet, Identifiant, MotDePasse}, Me.GetConnexionTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetConnexionTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetConnexionTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Token, if any, is read later through
                ' GetConnexionTokenCompletedEventArgs.Result, which throws first when the call
                ' failed.
                RaiseEvent GetConnexionTokenCompleted(Me, New GetConnexionTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passes userState to the base class to cancel the matching pending call; the handler
            ' then sees Cancelled set, and Result throws.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an address as local only when its host is literally localhost, in any letter
        ''' case, and its port is 1024 or higher. A localhost address on port 1024 counts, while
        ''' port 1023 or a default-port localhost address does not. A loopback IP address does not
        ''' count either, since only the host text is compared.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A missing address is non-local, so no credentials are enabled for it.
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed address, which propagates to
            ' the constructor or the Url setter.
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
    Partial Public Class DatabaseConnexion
        
        ''' <summary>
        ''' Each field backs the like-named public property. The XmlSerializer fills them from the
        ''' reply's child elements, and an element absent from the reply leaves its property
        ''' Nothing.
        ''' </summary>
        Private serverField As String
        
        Private databaseField As String
        
        Private loginField As String
        
        Private passwordField As String
        
        '''<remarks/>
        Public Property Server() As String
            Get
                Return Me.serverField
            End Get
            Set
                Me.serverField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Database() As String
            Get
                Return Me.databaseField
            End Get
            Set
                Me.databaseField = value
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
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Serializable()>  _
    Partial Public Class Token
        
        ''' <summary>
        ''' Value and Result are both plain strings; any interpretation of them is left to the
        ''' caller.
        ''' </summary>
        Private valueField As String
        
        Private resultField As String
        
        '''<remarks/>
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Result() As String
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Serializable()>  _
    Partial Public Class DriveConnexion
        
        ''' <summary>
        ''' RootPath, Login and Password arrive together in one reply; they are not validated or
        ''' combined here.
        ''' </summary>
        Private rootPathField As String
        
        Private loginField As String
        
        Private passwordField As String
        
        '''<remarks/>
        Public Property RootPath() As String
            Get
                Return Me.rootPathField
            End Get
            Set
                Me.rootPathField = value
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
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetAdminConnexionParamsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply parts from InvokeCompletedEventArgs.Results, kept until a handler asks for
        ''' Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DatabaseConnexion
            Get
                ' Throws before reading results when the call failed (a TargetInvocationException
                ' wrapping Error) or was cancelled (an InvalidOperationException), so element 0 is
                ' only read after success.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DatabaseConnexion)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetDriveConnexionParamsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DriveConnexion
            Get
                ' Same guard, so reading Result in a handler without checking Error first can
                ' throw.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DriveConnexion)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetConnexionTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Token
            Get
                ' Guard first; on success, the reply's Token object is returned, the same instance
                ' on each read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Token)
            End Get
        End Property
    End Class
    
End Namespace
