' Client for a SOAP contacts service with two operations. UpdateContactsStatuses sends an array of
' ContactListItem, and GenerateContactsFile takes no arguments; both return a SettingsErrors code.
' Each operation has a blocking form built on Invoke and an asynchronous form built on
' InvokeAsync, whose callback wraps the outcome in a completed-event-args class and raises the
' matching event. Every call carries AuthSOAPHeaderValue as a SOAP header. The endpoint comes from
' application settings. The Url and UseDefaultCredentials properties work together to turn default
' credentials on for a local endpoint and off again when leaving it, unless the caller set them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VelvaVan.mserverContactsWS
    
    ''' <summary>
    ''' The SoapHttpClientProtocol base does the serialization and HTTP transport, while this class
    ''' names the operations and manages credentials for local endpoints.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ContactsWebServiceSoap", [Namespace]:="http://service.example/")>  _
    Public Class ContactsWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' This field holds the header sent with both operations; the SoapHeader attributes refer
        ''' to it by the property name AuthSOAPHeaderValue, so renaming that property breaks the
        ''' header.
        ''' </summary>
        Private authSOAPHeaderValueField As AuthSOAPHeader
        
        ''' <summary>
        ''' The callback is created on the first asynchronous call and reused by later ones.
        ''' </summary>
        Private UpdateContactsStatusesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GenerateContactsFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' It is False only while default credentials were switched on by the constructor for a
        ''' local endpoint, and the Url setter checks it before it switches them off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.VelvaVan_mserverContactsWS_Service
            ' A localhost endpoint on port 1024 or above gets default credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the credentials are left alone, and the flag is set so
                ' that later Url changes never alter them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Checks the old URL before it is replaced. Moving from localhost on port 8080 to
                ' a remote host turns default credentials off, but only if the caller never set
                ' them; moving between two local endpoints keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly so that the shadowing setter below does not mark the
                    ' choice as explicit.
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
                ' Any assignment by a caller, even of the same value, marks the credentials as
                ' explicit, which stops the Url setter from changing them.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Property AuthSOAPHeaderValue() As AuthSOAPHeader
            Get
                Return Me.authSOAPHeaderValueField
            End Get
            Set
                Me.authSOAPHeaderValueField = value
            End Set
        End Property
        
        Public Event UpdateContactsStatusesCompleted As UpdateContactsStatusesCompletedEventHandler
        
        ''' <summary>
        ''' The header attribute makes the proxy serialize AuthSOAPHeaderValue into each request,
        ''' and the wrapped literal style nests Contacts inside an element named after the
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthSOAPHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://service.example/UpdateContactsStatuses", RequestNamespace:="http://service.example/", ResponseNamespace:="http://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateContactsStatuses(<System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal Contacts() As ContactListItem) As SettingsErrors
            ' Invoke returns the response's output values with the return value first, so element
            ' 0 holds the SettingsErrors code.
            Dim results() As Object = Me.Invoke("UpdateContactsStatuses", New Object() {Contacts})
            Return CType(results(0),SettingsErrors)
        End Function
        
        Public Overloads Sub UpdateContactsStatusesAsync(ByVal Contacts() As ContactListItem)
            Me.UpdateContactsStatusesAsync(Contacts, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back in the completed event args and identifies the call for
        ''' CancelAsync.
        ''' </summary>
        Public Overloads Sub UpdateContactsStatusesAsync(ByVal Contacts() As ContactListItem, ByVal userState As Object)
            If (Me.UpdateContactsStatusesOperationCompleted Is Nothing) Then
                Me.UpdateContactsStatusesOperationCompleted = AddressOf Me.OnUpdateContactsStatusesOperationCompleted
            End If
            ' Returns at once; the outcome arrives later through
            ' OnUpdateContactsStatusesOperationCompleted.
            Me.InvokeAsync("UpdateContactsStatuses", New Object() {Contacts}, Me.UpdateContactsStatusesOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateContactsStatusesOperationCompleted(ByVal arg As Object)
            ' UpdateContactsStatusesCompletedEvent is the delegate field behind the event; it is
            ' Nothing when no handler is attached, and then the outcome is dropped.
            If (Not (Me.UpdateContactsStatusesCompletedEvent) Is Nothing) Then
                ' The base class passes an InvokeCompletedEventArgs, and its Results, Error,
                ' Cancelled and UserState go into the typed args.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateContactsStatusesCompleted(Me, New UpdateContactsStatusesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Event GenerateContactsFileCompleted As GenerateContactsFileCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthSOAPHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://service.example/GenerateContactsFile", RequestNamespace:="http://service.example/", ResponseNamespace:="http://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenerateContactsFile() As SettingsErrors
            ' New Object(-1) {} is an empty array, because the operation takes no parameters.
            Dim results() As Object = Me.Invoke("GenerateContactsFile", New Object(-1) {})
            Return CType(results(0),SettingsErrors)
        End Function
        
        Public Overloads Sub GenerateContactsFileAsync()
            Me.GenerateContactsFileAsync(Nothing)
        End Sub
        
        Public Overloads Sub GenerateContactsFileAsync(ByVal userState As Object)
            If (Me.GenerateContactsFileOperationCompleted Is Nothing) Then
                Me.GenerateContactsFileOperationCompleted = AddressOf Me.OnGenerateContactsFileOperationCompleted
            End If
            ' Same pattern as UpdateContactsStatusesAsync: the callback is created once, and the
            ' result is delivered through GenerateContactsFileCompleted.
            Me.InvokeAsync("GenerateContactsFile", New Object(-1) {}, Me.GenerateContactsFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnGenerateContactsFileOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the outcome of the call is dropped.
            If (Not (Me.GenerateContactsFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenerateContactsFileCompleted(Me, New GenerateContactsFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call that was started with the same userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint is a localhost service on port 1024 or above; the
        ''' constructor and the Url setter both use it, and Nothing or an empty string counts as not
        ''' local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that cannot be parsed as an absolute URI makes New Uri throw, so a
            ' malformed URL fails here.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When no port is written, the port is the scheme default, so a plain http address on
            ' localhost has port 80 and is not local. Port 8080 on LOCALHOST is local, because the
            ' host compare ignores case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' This SOAP header carries Username and Password, and AnyAttr collects any extra XML
    ''' attributes found on the header element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.example/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://service.example/", IsNullable:=false)>  _
    Public Class AuthSOAPHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        Private usernameField As String
        
        Private passwordField As String
        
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
    
    ''' <summary>
    ''' Contact record sent to UpdateContactsStatuses; XmlSerializer writes each public property as
    ''' an element named after it, so renaming a property changes the message format.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.example/")>  _
    Public Class ContactListItem
        
        Private cONTACTIDField As Integer
        
        Private uSERIDField As Integer
        
        Private dISPLAYNAMEField As String
        
        Private fULLNAMEField As String
        
        Private hANDLEField As String
        
        Private sPEEDDIALField As Integer
        
        Public Property CONTACTID() As Integer
            Get
                Return Me.cONTACTIDField
            End Get
            Set
                Me.cONTACTIDField = value
            End Set
        End Property
        
        Public Property USERID() As Integer
            Get
                Return Me.uSERIDField
            End Get
            Set
                Me.uSERIDField = value
            End Set
        End Property
        
        Public Property DISPLAYNAME() As String
            Get
                Return Me.dISPLAYNAMEField
            End Get
            Set
                Me.dISPLAYNAMEField = value
            End Set
        End Property
        
        Public Property FULLNAME() As String
            Get
                Return Me.fULLNAMEField
            End Get
            Set
                Me.fULLNAMEField = value
            End Set
        End Property
        
        Public Property HANDLE() As String
            Get
                Return Me.hANDLEField
            End Get
            Set
                Me.hANDLEField = value
            End Set
        End Property
        
        Public Property SPEEDDIAL() As Integer
            Get
                Return Me.sPEEDDIALField
            End Get
            Set
                Me.sPEEDDIALField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed outcome of UpdateContactsStatusesAsync, passed to the completed event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateContactsStatusesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SettingsErrors
            Get
                ' Throws instead of returning when the call failed or was cancelled: a
                ' TargetInvocationException wrapping Error, or an InvalidOperationException when
                ' it was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Results holds the output values with the return value first.
                Return CType(Me.results(0),SettingsErrors)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GenerateContactsFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SettingsErrors
            Get
                ' Same rule here: reading Result after a failed or cancelled GenerateContactsFile
                ' call throws instead of returning a code.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SettingsErrors)
            End Get
        End Property
    End Class
    
End Namespace
