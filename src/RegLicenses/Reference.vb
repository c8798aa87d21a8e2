Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RegLicenses
    
    ''' <summary>
    ''' SOAP client for the licensing service, binding "ServiceSoap". Each web method comes in three
    ''' forms: a blocking call, an async call with and without a userState token, and a private
    ''' callback that turns the completion into a typed event. The XmlInclude lets the serializer
    ''' handle the abstract computer base type that the GetActiveComputerList response carries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://microsoft.com/webservices/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ComputersBaseClassEntity))>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegates, one per web method. Each is created on the first async call of its
        ''' method and then reused for every later call.
        ''' </summary>
        Private ActivateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeactivateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetActiveComputerListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsRegisteredOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ValidateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRemainingLicensesForUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDemoDaysRemainingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has chosen UseDefaultCredentials, or when the endpoint was not
        ''' local at construction. The Url setter then leaves credentials alone when the address
        ''' changes.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings. For a local development service it turns
        ''' on the current Windows credentials automatically, but records that as an implicit choice
        ''' so that moving away from local can undo it.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter. The base Url is not set yet, so the
            ' local-to-remote check there cannot fire on this first assignment.
            Me.Url = My.MySettings.Default.MVConnector_RegLicenses_Service
            ' Throws UriFormatException if the configured setting is non-empty but not an absolute
            ' URI.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the previous line: the shadowed UseDefaultCredentials setter has
                ' just set the flag to true, and this resets it so the choice counts as automatic.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint keeps the base default for credentials and is treated as an
                ' explicit choice, so later Url changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the address can also withdraw credentials that
        ''' were only turned on automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Clears credentials only when all three hold: the old address is local, the
                ' caller never set credentials, and the new address is not local. For example,
                ' after constructing against localhost on port 8080 and then assigning a remote
                ' host, default credentials switch off. If the caller had set
                ' UseDefaultCredentials to True first, they stay on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to the base property directly, because the shadowed setter would mark
                    ' the value as explicitly chosen.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property counts as the caller's own decision and stops the
        ''' Url setter from overriding it.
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
        ''' One completion event per web method. Each is raised only from its matching callback, on
        ''' the context that InvokeAsync captured when the call started.
        ''' </summary>
        Public Event ActivateCompleted As ActivateCompletedEventHandler
        
        Public Event DeactivateCompleted As DeactivateCompletedEventHandler
        
        Public Event GetActiveComputerListCompleted As GetActiveComputerListCompletedEventHandler
        
        Public Event IsRegisteredCompleted As IsRegisteredCompletedEventHandler
        
        Public Event ValidateUserCompleted As ValidateUserCompletedEventHandler
        
        Public Event GetRemainingLicensesForUserCompleted As GetRemainingLicensesForUserCompletedEventHandler
        
        Public Event GetDemoDaysRemainingCompleted As GetDemoDaysRemainingCompletedEventHandler
        
        ''' <summary>
        ''' Wrapped document/literal call. The SOAP action and namespaces here must match the
        ''' service description, or the server will not recognise the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/Activate", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Activate(ByVal UserName As String, ByVal Password As String, ByVal ComputerName As String, ByVal ComputerKey As String, ByVal SoftwareKey As String) As Boolean
            ' Invoke maps the array to this method's parameters by position, so the element order
            ' must follow the signature. Network, HTTP and SOAP faults propagate as exceptions
            ' rather than a False result.
            Dim results() As Object = Me.Invoke("Activate", New Object() {UserName, Password, ComputerName, ComputerKey, SoftwareKey})
            ' Element 0 of the results array holds the decoded return value. Option Strict Off
            ' allows this cast without a compile-time check.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. With no token, CancelAsync cannot single out this call.
        ''' </summary>
        Public Overloads Sub ActivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerName As String, ByVal ComputerKey As String, ByVal SoftwareKey As String)
            Me.ActivateAsync(UserName, Password, ComputerName, ComputerKey, SoftwareKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The outcome arrives through ActivateCompleted, where the Result
        ''' property throws if the call failed.
        ''' </summary>
        Public Overloads Sub ActivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerName As String, ByVal ComputerKey As String, ByVal SoftwareKey As String, ByVal userState As Object)
            ' Lazy creation means every Activate call shares one delegate instance.
            If (Me.ActivateOperationCompleted Is Nothing) Then
                Me.ActivateOperationCompleted = AddressOf Me.OnActivateOperationCompleted
            End If
            ' userState travels with the request and comes back unchanged in the event args. It is
            ' also the token CancelAsync uses.
            Me.InvokeAsync("Activate", New Object() {UserName, Password, ComputerName, ComputerKey, SoftwareKey}, Me.ActivateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called with an InvokeCompletedEventArgs that carries results, error, cancellation flag
        ''' and userState. These are repackaged into the typed args for subscribers.
        ''' </summary>
        Private Sub OnActivateOperationCompleted(ByVal arg As Object)
            ' ActivateCompletedEvent is the hidden backing field of the ActivateCompleted event.
            ' The check skips building args when nobody is subscribed.
            If (Not (Me.ActivateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes results through even on error or cancellation. The args object guards
                ' access to them.
                RaiseEvent ActivateCompleted(Me, New ActivateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike Activate, this call sends no computer name. The computer is identified by its key
        ''' alone.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/Deactivate", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Deactivate(ByVal UserName As String, ByVal Password As String, ByVal ComputerKey As String, ByVal SoftwareKey As String) As Boolean
            ' Argument order is user name, password, computer key, software key.
            Dim results() As Object = Me.Invoke("Deactivate", New Object() {UserName, Password, ComputerKey, SoftwareKey})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DeactivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerKey As String, ByVal SoftwareKey As String)
            Me.DeactivateAsync(UserName, Password, ComputerKey, SoftwareKey, Nothing)
        End Sub
        
        Public Overloads Sub DeactivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerKey As String, ByVal SoftwareKey As String, ByVal userState As Object)
            If (Me.DeactivateOperationCompleted Is Nothing) Then
                Me.DeactivateOperationCompleted = AddressOf Me.OnDeactivateOperationCompleted
            End If
            Me.InvokeAsync("Deactivate", New Object() {UserName, Password, ComputerKey, SoftwareKey}, Me.DeactivateOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeactivateOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeactivateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeactivateCompleted(Me, New DeactivateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns an array of the concrete ComputersEntity type. Elements are filled from the
        ''' inherited base-class properties.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetActiveComputerList", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetActiveComputerList(ByVal UserName As String, ByVal Password As String, ByVal SoftwareKey As String) As ComputersEntity()
            Dim results() As Object = Me.Invoke("GetActiveComputerList", New Object() {UserName, Password, SoftwareKey})
            ' The cast would fail if the response held base-type instances that are not
            ' ComputersEntity. The XmlInclude attributes on both types let the serializer produce
            ' the derived type.
            Return CType(results(0),ComputersEntity())
        End Function
        
        ''' <summary>
        ''' Same pattern as ActivateAsync: a null userState, and the completion is delivered through
        ''' GetActiveComputerListCompleted.
        ''' </summary>
        Public Overloads Sub GetActiveComputerListAsync(ByVal UserName As String, ByVal Password As String, ByVal SoftwareKey As String)
            Me.GetActiveComputerListAsync(UserName, Password, SoftwareKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result array is read from the event args. Reading Result rethrows any error from the
        ''' call.
        ''' </summary>
        Public Overloads Sub GetActiveComputerListAsync(ByVal UserName As String, ByVal Password As String, ByVal SoftwareKey As String, ByVal userState As Object)
            If (Me.GetActiveComputerListOperationCompleted Is Nothing) Then
                Me.GetActiveComputerListOperationCompleted = AddressOf Me.OnGetActiveComputerListOperationCompleted
            End If
            Me.InvokeAsync("GetActiveComputerList", New Object() {UserName, Password, SoftwareKey}, Me.GetActiveComputerListOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The same repackaging as OnActivateOperationCompleted, but with array-typed args.
        ''' </summary>
        Private Sub OnGetActiveComputerListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetActiveComputerListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetActiveComputerListCompleted(Me, New GetActiveComputerListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no user credentials. Only the computer key and software key are sent, with the
        ''' computer key first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/IsRegistered", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsRegistered(ByVal ComputerKey As String, ByVal SoftwareKey As String) As Boolean
            ' A blocking call. The Boolean comes from element 0 of the decoded response.
            Dim results() As Object = Me.Invoke("IsRegistered", New Object() {ComputerKey, SoftwareKey})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub IsRegisteredAsync(ByVal ComputerKey As String, ByVal SoftwareKey As String)
            Me.IsRegisteredAsync(ComputerKey, SoftwareKey, Nothing)
        End Sub
        
        Public Overloads Sub IsRegisteredAsync(ByVal ComputerKey As String, ByVal SoftwareKey As String, ByVal userState As Object)
            If (Me.IsRegisteredOperationCompleted Is Nothing) Then
                Me.IsRegisteredOperationCompleted = AddressOf Me.OnIsRegisteredOperationCompleted
            End If
            Me.InvokeAsync("IsRegistered", New Object() {ComputerKey, SoftwareKey}, Me.IsRegisteredOperationCompleted, userState)
        End Sub
        
        Private Sub OnIsRegisteredOperationCompleted(ByVal arg As Object)
            If (Not (Me.IsRegisteredCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsRegisteredCompleted(Me, New IsRegisteredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Checks a user name and password without involving any computer or software key.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/ValidateUser", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateUser(ByVal UserName As String, ByVal Password As String) As Boolean
            Dim results() As Object = Me.Invoke("ValidateUser", New Object() {UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ValidateUserAsync(ByVal UserName As String, ByVal Password As String)
            Me.ValidateUserAsync(UserName, Password, Nothing)
        End Sub
        
        Public Overloads Sub ValidateUserAsync(ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.ValidateUserOperationCompleted Is Nothing) Then
                Me.ValidateUserOperationCompleted = AddressOf Me.OnValidateUserOperationCompleted
            End If
            Me.InvokeAsync("ValidateUser", New Object() {UserName, Password}, Me.ValidateUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnValidateUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.ValidateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ValidateUserCompleted(Me, New ValidateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only the user name and software key, with no password. The count comes back as an
        ''' Integer in element 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetRemainingLicensesForUser", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRemainingLicensesForUser(ByVal UserName As String, ByVal SoftwareKey As String) As Integer
            Dim results() As Object = Me.Invoke("GetRemainingLicensesForUser", New Object() {UserName, SoftwareKey})
            ' Any range or sign of the returned number is decided by the server. No bounds are
            ' checked here.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetRemainingLicensesForUserAsync(ByVal UserName As String, ByVal SoftwareKey As String)
            Me.GetRemainingLicensesForUserAsync(UserName, SoftwareKey, Nothing)
        End Sub
        
        Public Overloads Sub GetRemainingLicensesForUserAsync(ByVal UserName As String, ByVal SoftwareKey As String, ByVal userState As Object)
            If (Me.GetRemainingLicensesForUserOperationCompleted Is Nothing) Then
                Me.GetRemainingLicensesForUserOperationCompleted = AddressOf Me.OnGetRemainingLicensesForUserOperationCompleted
            End If
            Me.InvokeAsync("GetRemainingLicensesForUser", New Object() {UserName, SoftwareKey}, Me.GetRemainingLicensesForUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetRemainingLicensesForUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRemainingLicensesForUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRemainingLicensesForUserCompleted(Me, New GetRemainingLicensesForUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter order is software key then computer key, the reverse of IsRegistered.
        ''' Swapping the two arguments compiles without error but sends the keys in the wrong
        ''' fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetDemoDaysRemaining", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDemoDaysRemaining(ByVal SoftwareKey As String, ByVal ComputerKey As String) As Integer
            ' The array keeps the same software-then-computer order as the signature, because
            ' Invoke maps by position.
            Dim results() As Object = Me.Invoke("GetDemoDaysRemaining", New Object() {SoftwareKey, ComputerKey})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetDemoDaysRemainingAsync(ByVal SoftwareKey As String, ByVal ComputerKey As String)
            Me.GetDemoDaysRemainingAsync(SoftwareKey, ComputerKey, Nothing)
        End Sub
        
        Public Overloads Sub GetDemoDaysRemainingAsync(ByVal SoftwareKey As String, ByVal ComputerKey As String, ByVal userState As Object)
            If (Me.GetDemoDaysRemainingOperationCompleted Is Nothing) Then
                Me.GetDemoDaysRemainingOperationCompleted = AddressOf Me.OnGetDemoDaysRemainingOperationCompleted
            End If
            Me.InvokeAsync("GetDemoDaysRemaining", New Object() {SoftwareKey, ComputerKey}, Me.GetDemoDaysRemainingOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDemoDaysRemainingOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDemoDaysRemainingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDemoDaysRemainingCompleted(Me, New GetDemoDaysRemainingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending async call started with this
        ''' userState. That call's Completed event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an address as a local development service only when it names the host localhost,
        ''' compared without regard to case, on a port of 1024 or above. For example, localhost on
        ''' port 8080 gives True, while localhost on port 80 or a remote host on port 8080 gives
        ''' False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null or empty address counts as not local. This lets the constructor and the Url
            ' setter pass an unset base Url without creating a Uri.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A non-empty string that is not an absolute URI makes this constructor throw, and the
            ' exception reaches the Url setter or constructor that called it.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions must hold. Default ports such as 80 and 443 are below 1024, so a
            ' localhost address on them does not count.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Concrete type of each computer in the GetActiveComputerList result. It adds nothing to its
    ''' base class and exists so the serializer has a non-abstract type to create.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://microsoft.com/webservices/"),  _
     System.Serializable()>  _
    Public Class ComputersEntity
        Inherits ComputersBaseClassEntity
    End Class
    
    ''' <summary>
    ''' Abstract carrier for one computer record's fields. MustInherit means only derived types such
    ''' as ComputersEntity can be created.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://microsoft.com/webservices/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ComputersEntity)),  _
     System.Serializable()>  _
    Public MustInherit Class ComputersBaseClassEntity
        
        ''' <summary>
        ''' Backing fields for the properties below. The properties read and write them directly,
        ''' with no checks.
        ''' </summary>
        Private computerIDField As Integer
        
        Private computerNameField As String
        
        Private computerKeyField As String
        
        ''' <summary>
        ''' Nullable so that an element the service marks as nil can be told apart from a real zero,
        ''' False or date.
        ''' </summary>
        Private licenseIDField As System.Nullable(Of Integer)
        
        Private activeField As System.Nullable(Of Boolean)
        
        Private activateDateField As System.Nullable(Of Date)
        
        Public Property ComputerID() As Integer
            Get
                Return Me.computerIDField
            End Get
            Set
                Me.computerIDField = value
            End Set
        End Property
        
        Public Property ComputerName() As String
            Get
                Return Me.computerNameField
            End Get
            Set
                Me.computerNameField = value
            End Set
        End Property
        
        Public Property ComputerKey() As String
            Get
                Return Me.computerKeyField
            End Get
            Set
                Me.computerKeyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable makes the serializer write and read an explicit nil element when the value is
        ''' Nothing, instead of leaving the element out. The same holds for Active and ActivateDate
        ''' below.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property LicenseID() As System.Nullable(Of Integer)
            Get
                Return Me.licenseIDField
            End Get
            Set
                Me.licenseIDField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Active() As System.Nullable(Of Boolean)
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ActivateDate() As System.Nullable(Of Date)
            Get
                Return Me.activateDateField
            End Get
            Set
                Me.activateDateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Signature of the handlers of each ...Completed event: the Service that raised it and the
    ''' typed completion args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>  _
    Public Delegate Sub ActivateCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion args for ActivateAsync. They hold the raw results array from the callback
    ''' and expose element 0 as a Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds whatever the callback received, which can be incomplete when the call failed or
        ''' was cancelled. The Result guard runs before any element is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Only meaningful after a successful call. Read Error and Cancelled first to avoid an
        ''' exception.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws the stored error, or an exception for a cancelled call, before the
                ' results array is touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>  _
    Public Delegate Sub DeactivateCompletedEventHandler(ByVal sender As Object, ByVal e As DeactivateCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for DeactivateAsync, built the same way as ActivateCompletedEventArgs with a
    ''' Boolean result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeactivateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>  _
    Public Delegate Sub GetActiveComputerListCompletedEventHandler(ByVal sender As Object, ByVal e As GetActiveComputerListCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for GetActiveComputerListAsync. Result is the array of computers from
    ''' element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetActiveComputerListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancellation, like the other Result properties. Otherwise it casts
        ''' element 0 to the derived entity array.
        ''' </summary>
        Public ReadOnly Property Result() As ComputersEntity()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ComputersEntity())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>  _
    Public Delegate Sub IsRegisteredCompletedEventHandler(ByVal sender As Object, ByVal e As IsRegisteredCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for IsRegisteredAsync, exposing element 0 as a Boolean once the guard has
    ''' passed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsRegisteredCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>  _
    Public Delegate Sub ValidateUserCompletedEventHandler(ByVal sender As Object, ByVal e As ValidateUserCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for ValidateUserAsync, exposing element 0 as a Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>  _
    Public Delegate Sub GetRemainingLicensesForUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetRemainingLicensesForUserCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for GetRemainingLicensesForUserAsync, exposing element 0 as an Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetRemainingLicensesForUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>  _
    Public Delegate Sub GetDemoDaysRemainingCompletedEventHandler(ByVal sender As Object, ByVal e As GetDemoDaysRemainingCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for GetDemoDaysRemainingAsync, exposing element 0 as an Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDemoDaysRemainingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
End Namespace
