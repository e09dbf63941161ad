' Client proxy for a SOAP web service with five operations: a version lookup, a news list, a ping,
' and two calls that take a name and a serial and return a DataSet. Each operation has a blocking
' form, which calls Invoke and takes element 0 of the returned array. It also has an Async form,
' which calls InvokeAsync with a lazily cached callback; that callback wraps the raw
' InvokeCompletedEventArgs in a typed event-args class and raises the matching Completed event.
' Url and UseDefaultCredentials shadow the base properties. Default credentials are switched on
' automatically for a local high-port address and are switched off again when the address moves
' elsewhere, unless the caller set them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Software
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SoftwareSoap", [Namespace]:="http://dalvotec.biz/")>  _
    Public Class Software
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these five callback fields starts as Nothing and is filled on the first Async
        ''' call of its operation, so later calls reuse one delegate per operation.
        ''' </summary>
        Private get_VersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private get_NewsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private get_ELOperationCompleted As System.Threading.SendOrPostCallback
        
        Private get_RCOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has set UseDefaultCredentials; the Url setter only undoes the
        ''' automatic credential choice while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The address comes from MySettings; for a local host on a port of 1024 or more, default
        ''' credentials are turned on automatically.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.DALVOTEC_Web_Sito_Services_Gateway_Software_Software
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed setter, which marks the value as explicit, so the
                ' next line must follow it to mark the choice as automatic; in the other order,
                ' the Url setter would never switch credentials off.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting address counts as an explicit choice, so later address
                ' changes never alter the credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are switched off only when moving from a local address to a
                ' non-local one while the local default was still automatic. For example, a local
                ' port-4433 address changed to a remote host clears them, but a local-to-local
                ' change keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is assigned after the credential check, because the check compares
                ' the old address with the new value.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even one that keeps the current value, stops the Url setter from
                ' changing credentials later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each operation's Completed event fires only for calls started through its Async method,
        ''' on the thread or context chosen by the base class.
        ''' </summary>
        Public Event get_VersionCompleted As get_VersionCompletedEventHandler
        
        Public Event get_NewsCompleted As get_NewsCompletedEventHandler
        
        Public Event PingCompleted As PingCompletedEventHandler
        
        Public Event get_ELCompleted As get_ELCompletedEventHandler
        
        Public Event get_RCCompleted As get_RCCompletedEventHandler
        
        ''' <summary>
        ''' Wrapped literal style: the method name becomes the request element and softwareName its
        ''' child, in the service namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://dalvotec.biz/get_Version", RequestNamespace:="http://dalvotec.biz/", ResponseNamespace:="http://dalvotec.biz/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function get_Version(ByVal softwareName As String) As String
            ' Invoke sends the request synchronously and returns the response values in order;
            ' index 0 is the return value, and SOAP faults or transport errors surface as
            ' exceptions.
            Dim results() As Object = Me.Invoke("get_Version", New Object() {softwareName})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' With no userState, the call cannot be told apart from other pending calls or cancelled
        ''' individually through CancelAsync.
        ''' </summary>
        Public Overloads Sub get_VersionAsync(ByVal softwareName As String)
            Me.get_VersionAsync(softwareName, Nothing)
        End Sub
        
        Public Overloads Sub get_VersionAsync(ByVal softwareName As String, ByVal userState As Object)
            If (Me.get_VersionOperationCompleted Is Nothing) Then
                Me.get_VersionOperationCompleted = AddressOf Me.Onget_VersionOperationCompleted
            End If
            ' userState is handed back in the completed event and is the key CancelAsync uses to
            ' cancel this call.
            Me.InvokeAsync("get_Version", New Object() {softwareName}, Me.get_VersionOperationCompleted, userState)
        End Sub
        
        Private Sub Onget_VersionOperationCompleted(ByVal arg As Object)
            ' get_VersionCompletedEvent is the event's hidden backing delegate, so nothing is
            ' built or raised when no handler is attached.
            If (Not (Me.get_VersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results, error, cancelled flag and userState are copied as they are; errors
                ' are not thrown here but when Result is read.
                RaiseEvent get_VersionCompleted(Me, New get_VersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://dalvotec.biz/get_News", RequestNamespace:="http://dalvotec.biz/", ResponseNamespace:="http://dalvotec.biz/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function get_News(ByVal softwareName As String, ByVal Top As Integer) As String()
            ' Top is sent as a plain integer field alongside the name, and the response array is
            ' cast directly to String().
            Dim results() As Object = Me.Invoke("get_News", New Object() {softwareName, Top})
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub get_NewsAsync(ByVal softwareName As String, ByVal Top As Integer)
            Me.get_NewsAsync(softwareName, Top, Nothing)
        End Sub
        
        Public Overloads Sub get_NewsAsync(ByVal softwareName As String, ByVal Top As Integer, ByVal userState As Object)
            If (Me.get_NewsOperationCompleted Is Nothing) Then
                Me.get_NewsOperationCompleted = AddressOf Me.Onget_NewsOperationCompleted
            End If
            ' The same pattern as get_Version: the callback is cached, and userState travels with
            ' the call into the completed event.
            Me.InvokeAsync("get_News", New Object() {softwareName, Top}, Me.get_NewsOperationCompleted, userState)
        End Sub
        
        Private Sub Onget_NewsOperationCompleted(ByVal arg As Object)
            If (Not (Me.get_NewsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent get_NewsCompleted(Me, New get_NewsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://dalvotec.biz/Ping", RequestNamespace:="http://dalvotec.biz/", ResponseNamespace:="http://dalvotec.biz/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Ping() As Boolean
            ' New Object(-1) {} is a zero-length array, as Ping sends no parameters.
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            ' A missing or non-Boolean value in element 0 makes this cast throw.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub PingAsync()
            Me.PingAsync(Nothing)
        End Sub
        
        Public Overloads Sub PingAsync(ByVal userState As Object)
            If (Me.PingOperationCompleted Is Nothing) Then
                Me.PingOperationCompleted = AddressOf Me.OnPingOperationCompleted
            End If
            ' Without a userState overload argument, several concurrent Ping calls all report
            ' Nothing as their state.
            Me.InvokeAsync("Ping", New Object(-1) {}, Me.PingOperationCompleted, userState)
        End Sub
        
        Private Sub OnPingOperationCompleted(ByVal arg As Object)
            If (Not (Me.PingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PingCompleted(Me, New PingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://dalvotec.biz/get_EL", RequestNamespace:="http://dalvotec.biz/", ResponseNamespace:="http://dalvotec.biz/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function get_EL(ByVal sn As String, ByVal sr As String) As System.Data.DataSet
            ' The DataSet arrives as serialized schema and data in the response and is cast as it
            ' comes back, with no further checks.
            Dim results() As Object = Me.Invoke("get_EL", New Object() {sn, sr})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub get_ELAsync(ByVal sn As String, ByVal sr As String)
            Me.get_ELAsync(sn, sr, Nothing)
        End Sub
        
        Public Overloads Sub get_ELAsync(ByVal sn As String, ByVal sr As String, ByVal userState As Object)
            If (Me.get_ELOperationCompleted Is Nothing) Then
                Me.get_ELOperationCompleted = AddressOf Me.Onget_ELOperationCompleted
            End If
            ' The two strings are passed in the order sn, sr, which must match the service's
            ' parameter order.
            Me.InvokeAsync("get_EL", New Object() {sn, sr}, Me.get_ELOperationCompleted, userState)
        End Sub
        
        Private Sub Onget_ELOperationCompleted(ByVal arg As Object)
            If (Not (Me.get_ELCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent get_ELCompleted(Me, New get_ELCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://dalvotec.biz/get_RC", RequestNamespace:="http://dalvotec.biz/", ResponseNamespace:="http://dalvotec.biz/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function get_RC(ByVal sn As String, ByVal sr As String) As System.Data.DataSet
            ' Same shape as get_EL: name and serial in, DataSet out, with only the SOAP action and
            ' method name differing.
            Dim results() As Object = Me.Invoke("get_RC", New Object() {sn, sr})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub get_RCAsync(ByVal sn As String, ByVal sr As String)
            Me.get_RCAsync(sn, sr, Nothing)
        End Sub
        
        Public Overloads Sub get_RCAsync(ByVal sn As String, ByVal sr As String, ByVal userState As Object)
            If (Me.get_RCOperationCompleted Is Nothing) Then
                Me.get_RCOperationCompleted = AddressOf Me.Onget_RCOperationCompleted
            End If
            ' One cached callback serves every pending get_RC call; the calls are told apart only
            ' by userState.
            Me.InvokeAsync("get_RC", New Object() {sn, sr}, Me.get_RCOperationCompleted, userState)
        End Sub
        
        Private Sub Onget_RCOperationCompleted(ByVal arg As Object)
            If (Not (Me.get_RCCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached; otherwise the completed result is
                ' dropped.
                RaiseEvent get_RCCompleted(Me, New get_RCCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call started with the same userState; its completed
        ''' event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URL whose host is localhost, in any letter case, on a
        ''' port of 1024 or above; Nothing gives False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes the Uri constructor throw, and that
            ' exception leaves the constructor or the Url setter that called this.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' An address with no port uses the scheme default, so plain http on localhost (port
            ' 80) gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class get_VersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw Invoke result array; only element 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend: instances are built only by the proxy's completion callback.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' This throws if the call failed or was cancelled, so Result can only be read
                ' after checking Error and Cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class get_NewsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' The array is returned without copying; handlers share the same instance.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Boolean value type; a Nothing element converts to False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class get_ELCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' May be Nothing if the service returned no DataSet.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class get_RCCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Read Error and Cancelled before this property; otherwise a failed call throws
                ' here instead of returning.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The handler signature that the News completed event expects: the proxy as sender, plus typed
    ''' arguments carrying Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub get_NewsCompletedEventHandler(ByVal sender As Object, ByVal e As get_NewsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PingCompletedEventHandler(ByVal sender As Object, ByVal e As PingCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub get_ELCompletedEventHandler(ByVal sender As Object, ByVal e As get_ELCompletedEventArgs)
    
End Namespace
