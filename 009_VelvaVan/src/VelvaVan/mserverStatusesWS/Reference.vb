' Client proxy for a SOAP statuses service with one operation, UpdateContactsStatuses. It sends a
' single string and gets back a SettingsErrors code. The blocking call returns that code directly.
' The Async call returns at once and later raises UpdateContactsStatusesCompleted, whose argument
' throws any stored error when Result is read. Each call carries the AuthSOAPHeader held in
' AuthSOAPHeaderValue; that type is declared here in its own XML namespace and is separate from
' any other type of the same name. Url and UseDefaultCredentials share a flag, so default
' credentials turned on automatically for a localhost endpoint are dropped when the URL moves
' elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VelvaVan.mserverStatusesWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="StatusesWebServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class StatusesWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Header sent with every UpdateContactsStatuses call. It stays Nothing until a caller
        ''' assigns it.
        ''' </summary>
        Private authSOAPHeaderValueField As AuthSOAPHeader
        
        Private UpdateContactsStatusesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned default credentials on by itself for a local
        ''' endpoint. Any explicit assignment sets it to true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Reads the endpoint from application settings through the shadowed Url setter.
            Me.Url = Global.My.MySettings.Default.VelvaVan_mserverStatusesWS_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must follow the assignment above, because the shadowed setter just set the flag
                ' to true. Resetting it marks the credentials as automatic.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Property AuthSOAPHeaderValue() As AuthSOAPHeader
            Get
                Return Me.authSOAPHeaderValueField
            End Get
            Set
                Me.authSOAPHeaderValueField = value
            End Set
        End Property
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Turns default credentials off only when moving from a local URL to a non-local
                ' one while the flag is false. The old URL is tested before the assignment below
                ' replaces it.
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
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event UpdateContactsStatusesCompleted As UpdateContactsStatusesCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthSOAPHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateContactsStatuses", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateContactsStatuses(ByVal statuses As String) As SettingsErrors
            ' The statuses string is the single argument. The server's reply decodes to a
            ' SettingsErrors value in element 0.
            Dim results() As Object = Me.Invoke("UpdateContactsStatuses", New Object() {statuses})
            Return CType(results(0),SettingsErrors)
        End Function
        
        Public Overloads Sub UpdateContactsStatusesAsync(ByVal statuses As String)
            Me.UpdateContactsStatusesAsync(statuses, Nothing)
        End Sub
        
        Public Overloads Sub UpdateContactsStatusesAsync(ByVal statuses As String, ByVal userState As Object)
            ' The callback delegate is created on first use and reused by every later async call.
            If (Me.UpdateContactsStatusesOperationCompleted Is Nothing) Then
                Me.UpdateContactsStatusesOperationCompleted = AddressOf Me.OnUpdateContactsStatusesOperationCompleted
            End If
            ' Returns at once. The callback runs later on the context captured here.
            Me.InvokeAsync("UpdateContactsStatuses", New Object() {statuses}, Me.UpdateContactsStatusesOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateContactsStatusesOperationCompleted(ByVal arg As Object)
            ' Builds the argument object only when a handler is attached. Errors stay inside it
            ' and are not thrown here.
            If (Not (Me.UpdateContactsStatusesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateContactsStatusesCompleted(Me, New UpdateContactsStatusesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call started with the same userState, which then completes as
        ''' Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Local means host localhost (any case) on port 1024 or higher. Nothing counts as not
        ''' local, and a malformed URL makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 is local. Localhost on default port 80, or any other
            ' host, is not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", IsNullable:=false)>  _
    Partial Public Class AuthSOAPHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Username and Password are written as child elements of the header in this namespace.
        ''' </summary>
        Private usernameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Holds attributes on the header element that no other member maps, so they round-trip.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class UpdateContactsStatusesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only the completion handler in this assembly creates it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SettingsErrors
            Get
                ' Throws the stored error wrapped in a TargetInvocationException, or
                ' InvalidOperationException when cancelled, before reading element 0.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SettingsErrors)
            End Get
        End Property
    End Class
End Namespace
