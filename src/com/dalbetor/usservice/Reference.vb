' Client proxy that calls two SOAP operations over HTTP. Each operation can run synchronously
' through Invoke, which blocks and returns element 0 of the response array as a string. It can
' also run asynchronously through InvokeAsync, which later calls a private handler that wraps the
' outcome in a typed event-args object and raises the matching public event. The constructor reads
' the service address from application settings. The Url and UseDefaultCredentials wrappers share
' a flag, so default credentials switched on for a localhost address are switched off again when
' the address moves elsewhere, unless the caller set them explicitly.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace com.dalbetor.usservice

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebServiceSoap", [Namespace]:="http://usservice.dalbetor.com/webservices/")>  _
    Partial Public Class WebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion callback for TodaysDateAsync; it is created on first use and reused for every
        ''' later call.
        ''' </summary>
        Private TodaysDateOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion callback for ControllerConfigAsync, created lazily and reused in the same
        ''' way.
        ''' </summary>
        Private ControllerConfigOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once the caller has set credentials or the address at construction was not local;
        ''' while it is false, moving Url off localhost resets default credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url setter, so the local-address check
            ' there runs against the base class's prior Url.
            Me.Url = Global.Keycode.My.MySettings.Default.Keycode_com_dalbetor_usservice_WebService
            ' A localhost address on port 1024 or higher gets default credentials, and the flag
            ' stays false so that a later non-local Url can undo this.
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
                ' MyBase.Url is read before it is overwritten, so the old and new addresses are
                ' compared. For example, moving from a localhost:8080 address to a remote host
                ' while the flag is false clears default credentials. Setting MyBase directly
                ' keeps that reset from being marked explicit.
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
                ' Any assignment, even one to the current value, marks the choice as explicit, so
                ' later Url changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        Public Event TodaysDateCompleted As TodaysDateCompletedEventHandler

        Public Event ControllerConfigCompleted As ControllerConfigCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://usservice.dalbetor.com/webservices/TodaysDate", RequestNamespace:="http://usservice.dalbetor.com/webservices/", ResponseNamespace:="http://usservice.dalbetor.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TodaysDate() As String
            ' The operation takes no parameters, so an empty array is sent; the single return
            ' value arrives as element 0.
            Dim results() As Object = Me.Invoke("TodaysDate", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub TodaysDateAsync()
            Me.TodaysDateAsync(Nothing)
        End Sub

        Public Overloads Sub TodaysDateAsync(ByVal userState As Object)
            If (Me.TodaysDateOperationCompleted Is Nothing) Then
                Me.TodaysDateOperationCompleted = AddressOf Me.OnTodaysDateOperationCompleted
            End If
            ' On completion the handler below runs, and userState is passed through so callers can
            ' match or cancel this particular call.
            Me.InvokeAsync("TodaysDate", New Object(-1) {}, Me.TodaysDateOperationCompleted, userState)
        End Sub

        Private Sub OnTodaysDateOperationCompleted(ByVal arg As Object)
            ' TodaysDateCompletedEvent is the event's backing delegate; with no subscribers the
            ' outcome, including any error, is dropped. The arg is cast because InvokeAsync hands
            ' it over as Object.
            If (Not (Me.TodaysDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TodaysDateCompleted(Me, New TodaysDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://usservice.dalbetor.com/webservices/ControllerConfig", RequestNamespace:="http://usservice.dalbetor.com/webservices/", ResponseNamespace:="http://usservice.dalbetor.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ControllerConfig(ByVal HardDriveNo As String, ByVal Password As String, ByVal SerialNumber As String, ByVal ControllerID As String) As String
            ' The arguments are sent in this order, matching the operation's parameter order, and
            ' the reply string is element 0.
            Dim results() As Object = Me.Invoke("ControllerConfig", New Object() {HardDriveNo, Password, SerialNumber, ControllerID})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub ControllerConfigAsync(ByVal HardDriveNo As String, ByVal Password As String, ByVal SerialNumber As String, ByVal ControllerID As String)
            Me.ControllerConfigAsync(HardDriveNo, Password, SerialNumber, ControllerID, Nothing)
        End Sub

        Public Overloads Sub ControllerConfigAsync(ByVal HardDriveNo As String, ByVal Password As String, ByVal SerialNumber As String, ByVal ControllerID As String, ByVal userState As Object)
            If (Me.ControllerConfigOperationCompleted Is Nothing) Then
                Me.ControllerConfigOperationCompleted = AddressOf Me.OnControllerConfigOperationCompleted
            End If
            ' The four arguments are captured into the request array now, and the handler below
            ' raises ControllerConfigCompleted with the outcome.
            Me.InvokeAsync("ControllerConfig", New Object() {HardDriveNo, Password, SerialNumber, ControllerID}, Me.ControllerConfigOperationCompleted, userState)
        End Sub

        Private Sub OnControllerConfigOperationCompleted(ByVal arg As Object)
            ' With no subscribers to ControllerConfigCompleted, the result or error is discarded.
            If (Not (Me.ControllerConfigCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ControllerConfigCompleted(Me, New ControllerConfigCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels a pending asynchronous call that was started with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Returns true only for host localhost, in any letter case, on port 1024 or above. For
        ''' example, localhost:8080 gives true, while localhost on the default HTTP port 80 gives
        ''' false. A non-empty string that is not an absolute URI makes the Uri constructor throw.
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TodaysDateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Keeps the raw response array from InvokeAsync; it is read only through Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so results(0) is read only after a
                ' success.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ControllerConfigCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' The same guard as in TodaysDateCompletedEventArgs.Result: a failure or
                ' cancellation throws before results(0) is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature for TodaysDateCompleted; sender is the WebService instance that raised the
    ''' event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub TodaysDateCompletedEventHandler(ByVal sender As Object, ByVal e As TodaysDateCompletedEventArgs)

    ''' <summary>
    ''' Handler signature for ControllerConfigCompleted, with the same sender convention.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ControllerConfigCompletedEventHandler(ByVal sender As Object, ByVal e As ControllerConfigCompletedEventArgs)

End Namespace
