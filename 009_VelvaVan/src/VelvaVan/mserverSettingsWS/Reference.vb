' Wraps a SOAP settings service in a client proxy class and defines the XML-serializable types
' that travel with its calls. SettingsWebService offers three operations, each in two forms: a
' blocking form that returns the decoded result, and an Async form that returns at once and later
' raises a matching Completed event whose argument object unwraps the result. Every operation
' attaches the AuthSOAPHeader held in AuthSOAPHeaderValue, so callers assign credentials there
' before calling. The Url and UseDefaultCredentials properties share one flag. It records whether
' default credentials were turned on automatically for a localhost endpoint, so they can be turned
' off again when the URL moves.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VelvaVan.mserverSettingsWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SettingsWebServiceSoap", [Namespace]:="http://mserver.velvavan.example/")>  _
    Public Class SettingsWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the header sent with every operation. It stays Nothing until a caller
        ''' assigns it.
        ''' </summary>
        Private authSOAPHeaderValueField As AuthSOAPHeader
        
        ''' <summary>
        ''' Completion callback for PopulateWebSettingsAsync. It is created on first use and then
        ''' reused by every later call. The two fields below play the same role for the other two
        ''' operations.
        ''' </summary>
        Private PopulateWebSettingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateWebSettingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTimeStampOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True when a caller set UseDefaultCredentials, or when the endpoint was not local at
        ''' construction. False when the constructor turned default credentials on by itself. The
        ''' Url setter reverses only the automatic case.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Reads the endpoint from application settings and assigns it through the shadowed Url
            ' setter below, not the base property directly.
            Me.Url = Global.My.MySettings.Default.VelvaVan_mserverSettingsWS_SettingsWebService
            ' A local endpoint, meaning localhost on port 1024 or higher, gets default credentials
            ' turned on.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above. The shadowed UseDefaultCredentials setter
                ' has just set the flag to true, and resetting it here marks the choice as
                ' automatic, so a later Url change can reverse it.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Any other endpoint counts as explicitly configured, so later Url changes never
                ' touch its credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Assign this before calling an operation. Each operation's SoapHeader attribute names
        ''' this property, so its value is read at call time and sent as the request header.
        ''' </summary>
        Public Property AuthSOAPHeaderValue() As AuthSOAPHeader
            Get
                Return Me.authSOAPHeaderValueField
            End Get
            Set
                Me.authSOAPHeaderValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base Url so that moving away from a local endpoint also drops default
        ''' credentials that were enabled automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold. For example, the old URL is localhost on port 8080,
                ' the flag is still false, and the new URL names another host: default credentials
                ' are switched off. If a caller had set UseDefaultCredentials itself, the flag is
                ' true and the setting is kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' The check above looks at the old URL, so it must run before this assignment
                ' replaces it.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the value came from a caller. That stops
        ''' the Url setter from undoing it.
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
        
        Public Event PopulateWebSettingsCompleted As PopulateWebSettingsCompletedEventHandler
        
        Public Event UpdateWebSettingsCompleted As UpdateWebSettingsCompletedEventHandler
        
        Public Event GetTimeStampCompleted As GetTimeStampCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthSOAPHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://mserver.velvavan.example/PopulateWebSettings", RequestNamespace:="http://mserver.velvavan.example/", ResponseNamespace:="http://mserver.velvavan.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PopulateWebSettings() As PopulateWebServiceResult
            ' Invoke serializes the request under the named operation, sends it with the auth
            ' header, and returns the decoded response parts. The empty array means the operation
            ' takes no arguments. A SOAP fault from the server comes back here as a thrown
            ' exception.
            Dim results() As Object = Me.Invoke("PopulateWebSettings", New Object(-1) {})
            ' Element 0 is the operation's return value. With Option Strict Off, CType converts it
            ' to the declared result type.
            Return CType(results(0),PopulateWebServiceResult)
        End Function
        
        Public Overloads Sub PopulateWebSettingsAsync()
            Me.PopulateWebSettingsAsync(Nothing)
        End Sub
        
        Public Overloads Sub PopulateWebSettingsAsync(ByVal userState As Object)
            ' The delegate is created once per proxy, so repeated async calls share it instead of
            ' allocating a new one each time.
            If (Me.PopulateWebSettingsOperationCompleted Is Nothing) Then
                Me.PopulateWebSettingsOperationCompleted = AddressOf Me.OnPopulateWebSettingsOperationCompleted
            End If
            ' Returns immediately. InvokeAsync later calls the callback on the synchronization
            ' context captured at the start (the UI thread in a forms application), passing
            ' results, error, cancel flag and userState.
            Me.InvokeAsync("PopulateWebSettings", New Object(-1) {}, Me.PopulateWebSettingsOperationCompleted, userState)
        End Sub
        
        Private Sub OnPopulateWebSettingsOperationCompleted(ByVal arg As Object)
            ' PopulateWebSettingsCompletedEvent is the hidden field behind the event. With no
            ' handler attached, the outcome is dropped without building an argument object.
            If (Not (Me.PopulateWebSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors and cancellation are not thrown here. They ride in the argument object
                ' and are thrown only when a handler reads Result.
                RaiseEvent PopulateWebSettingsCompleted(Me, New PopulateWebSettingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthSOAPHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://mserver.velvavan.example/UpdateWebSettings", RequestNamespace:="http://mserver.velvavan.example/", ResponseNamespace:="http://mserver.velvavan.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateWebSettings(ByVal settings As WebSettingsItem) As UpdateWebSettingsResult
            ' The settings object is the only argument, written as a WebSettingsItem element
            ' inside the wrapped request element.
            Dim results() As Object = Me.Invoke("UpdateWebSettings", New Object() {settings})
            Return CType(results(0),UpdateWebSettingsResult)
        End Function
        
        Public Overloads Sub UpdateWebSettingsAsync(ByVal settings As WebSettingsItem)
            Me.UpdateWebSettingsAsync(settings, Nothing)
        End Sub
        
        Public Overloads Sub UpdateWebSettingsAsync(ByVal settings As WebSettingsItem, ByVal userState As Object)
            If (Me.UpdateWebSettingsOperationCompleted Is Nothing) Then
                Me.UpdateWebSettingsOperationCompleted = AddressOf Me.OnUpdateWebSettingsOperationCompleted
            End If
            ' Follows the same lazy-callback pattern as PopulateWebSettingsAsync, with the
            ' settings object as the single argument.
            Me.InvokeAsync("UpdateWebSettings", New Object() {settings}, Me.UpdateWebSettingsOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateWebSettingsOperationCompleted(ByVal arg As Object)
            ' Raises UpdateWebSettingsCompleted only when a handler is attached, carrying any
            ' error rather than throwing it.
            If (Not (Me.UpdateWebSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateWebSettingsCompleted(Me, New UpdateWebSettingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthSOAPHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://mserver.velvavan.example/GetTimeStamp", RequestNamespace:="http://mserver.velvavan.example/", ResponseNamespace:="http://mserver.velvavan.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTimeStamp() As GetTimeStampWebSettingsResult
            ' Takes no arguments. The reply carries an error code and the server's timestamp as a
            ' string.
            Dim results() As Object = Me.Invoke("GetTimeStamp", New Object(-1) {})
            Return CType(results(0),GetTimeStampWebSettingsResult)
        End Function
        
        Public Overloads Sub GetTimeStampAsync()
            Me.GetTimeStampAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetTimeStampAsync(ByVal userState As Object)
            If (Me.GetTimeStampOperationCompleted Is Nothing) Then
                Me.GetTimeStampOperationCompleted = AddressOf Me.OnGetTimeStampOperationCompleted
            End If
            ' Same lazy-callback pattern as the other async methods; no arguments are sent.
            Me.InvokeAsync("GetTimeStamp", New Object(-1) {}, Me.GetTimeStampOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTimeStampOperationCompleted(ByVal arg As Object)
            ' Raises GetTimeStampCompleted only when a handler is attached, leaving errors for
            ' Result to throw.
            If (Not (Me.GetTimeStampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTimeStampCompleted(Me, New GetTimeStampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call started with this userState. Its Completed event then
        ''' reports Cancelled, and reading Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an endpoint as local when its host is localhost (ignoring case) and its port is
        ''' 1024 or higher. A missing URL counts as not local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw. That exception passes
            ' out through the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 gives true. Localhost with no port uses the HTTP
            ' default of 80 and gives false, and any other host gives false on any port.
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.velvavan.example/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://mserver.velvavan.example/", IsNullable:=false)>  _
    Partial Public Class AuthSOAPHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Username and Password are written as child elements of the header, in the namespace set
        ''' on the class.
        ''' </summary>
        Private usernameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' XmlAnyAttribute gathers attributes on the header element that no other member maps, so
        ''' they are kept when read and written back out.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.velvavan.example/")>  _
    Partial Public Class GetTimeStampWebSettingsResult
        
        ''' <summary>
        ''' ErrorCode is a value type, so a reply that omits it leaves the enum's default value.
        ''' </summary>
        Private errorCodeField As SettingsErrors
        
        ''' <summary>
        ''' Kept exactly as the server sent it, with no parsing into a date type.
        ''' </summary>
        Private timeStampField As String
        
        Public Property ErrorCode() As SettingsErrors
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        Public Property TimeStamp() As String
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.velvavan.example/")>  _
    Partial Public Class UpdateWebSettingsResult
        
        ''' <summary>
        ''' Error code of the update. Check it together with Data and TimeStamp, since a reply
        ''' always fills all three fields of this object.
        ''' </summary>
        Private errorCodeField As SettingsErrors
        
        ''' <summary>
        ''' Declared as Object, so the serializer marks the runtime type with an xsi:type attribute.
        ''' Only types known to the serializer can round-trip here.
        ''' </summary>
        Private dataField As Object
        
        ''' <summary>
        ''' The timestamp string returned after the update, held unparsed like the one in
        ''' GetTimeStampWebSettingsResult.
        ''' </summary>
        Private timeStampField As String
        
        Public Property ErrorCode() As SettingsErrors
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        Public Property Data() As Object
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
            End Set
        End Property
        
        Public Property TimeStamp() As String
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.velvavan.example/")>  _
    Partial Public Class ForwardListItem
        
        ''' <summary>
        ''' Name and Phone are strings. When they are Nothing, their elements are left out of the
        ''' XML.
        ''' </summary>
        Private nameField As String
        
        Private phoneField As String
        
        ''' <summary>
        ''' SpeedDial and SmartPhone are value types, so they are always written, as 0 and False
        ''' when never set.
        ''' </summary>
        Private speedDialField As Integer
        
        Private smartPhoneField As Boolean
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                Me.phoneField = value
            End Set
        End Property
        
        Public Property SpeedDial() As Integer
            Get
                Return Me.speedDialField
            End Get
            Set
                Me.speedDialField = value
            End Set
        End Property
        
        Public Property SmartPhone() As Boolean
            Get
                Return Me.smartPhoneField
            End Get
            Set
                Me.smartPhoneField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.velvavan.example/")>  _
    Partial Public Class WebSettingsItem
        
        ''' <summary>
        ''' The whole item is sent by UpdateWebSettings. Booleans and integers are always written,
        ''' so leaving one unset sends False or 0 rather than omitting it; string fields that are
        ''' Nothing are omitted.
        ''' </summary>
        Private sIMPINField As String
        
        Private skypeToPhoneDisableField As Boolean
        
        Private myPhoneIsSmartPhoneField As Boolean
        
        Private redirectNumberField As String
        
        ''' <summary>
        ''' Plain integer count. Nothing here checks its range before sending.
        ''' </summary>
        Private ringsBeforeRedirectField As Integer
        
        Private receiveCallsFromAnyField As Boolean
        
        Private redirectonlytoSkypeField As Boolean
        
        Private redirectSkypeNameField As String
        
        ''' <summary>
        ''' Travels inside the item as an unparsed string, the same form GetTimeStamp returns.
        ''' </summary>
        Private timeStampField As String
        
        Private pBX_ModeField As Boolean
        
        ''' <summary>
        ''' Nothing and an empty array differ on the wire. Nothing omits the element, while an empty
        ''' array writes an empty element.
        ''' </summary>
        Private receiveListField() As String
        
        Private forwardListField() As ForwardListItem
        
        Public Property SIMPIN() As String
            Get
                Return Me.sIMPINField
            End Get
            Set
                Me.sIMPINField = value
            End Set
        End Property
        
        Public Property SkypeToPhoneDisable() As Boolean
            Get
                Return Me.skypeToPhoneDisableField
            End Get
            Set
                Me.skypeToPhoneDisableField = value
            End Set
        End Property
        
        Public Property MyPhoneIsSmartPhone() As Boolean
            Get
                Return Me.myPhoneIsSmartPhoneField
            End Get
            Set
                Me.myPhoneIsSmartPhoneField = value
            End Set
        End Property
        
        Public Property RedirectNumber() As String
            Get
                Return Me.redirectNumberField
            End Get
            Set
                Me.redirectNumberField = value
            End Set
        End Property
        
        Public Property RingsBeforeRedirect() As Integer
            Get
                Return Me.ringsBeforeRedirectField
            End Get
            Set
                Me.ringsBeforeRedirectField = value
            End Set
        End Property
        
        Public Property ReceiveCallsFromAny() As Boolean
            Get
                Return Me.receiveCallsFromAnyField
            End Get
            Set
                Me.receiveCallsFromAnyField = value
            End Set
        End Property
        
        Public Property RedirectonlytoSkype() As Boolean
            Get
                Return Me.redirectonlytoSkypeField
            End Get
            Set
                Me.redirectonlytoSkypeField = value
            End Set
        End Property
        
        Public Property RedirectSkypeName() As String
            Get
                Return Me.redirectSkypeNameField
            End Get
            Set
                Me.redirectSkypeNameField = value
            End Set
        End Property
        
        Public Property TimeStamp() As String
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
        
        Public Property PBX_Mode() As Boolean
            Get
                Return Me.pBX_ModeField
            End Get
            Set
                Me.pBX_ModeField = value
            End Set
        End Property
        
        Public Property ReceiveList() As String()
            Get
                Return Me.receiveListField
            End Get
            Set
                Me.receiveListField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable false means any Nothing entries in ForwardList are skipped on output instead
        ''' of being written as nil elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property ForwardList() As ForwardListItem()
            Get
                Return Me.forwardListField
            End Get
            Set
                Me.forwardListField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.velvavan.example/")>  _
    Partial Public Class PopulateWebServiceResult
        
        Private errorCodeField As SettingsErrors
        
        ''' <summary>
        ''' A DataSet serializes itself with its schema inline, so the caller gets typed tables back
        ''' without needing a separate schema.
        ''' </summary>
        Private dsSettingsField As DataSet
        
        Public Property ErrorCode() As SettingsErrors
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        Public Property dsSettings() As DataSet
            Get
                Return Me.dsSettingsField
            End Get
            Set
                Me.dsSettingsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PopulateWebSettingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw results array taken from InvokeCompletedEventArgs. Element 0 is the return
        ''' value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the completion handler above, can build
        ''' it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As PopulateWebServiceResult
            Get
                ' If an error was stored, this throws it wrapped in a TargetInvocationException;
                ' if the call was cancelled, it throws InvalidOperationException. Either check
                ' runs before results is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PopulateWebServiceResult)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class UpdateWebSettingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UpdateWebSettingsResult
            Get
                ' Throws any stored error or cancellation first, as in
                ' PopulateWebSettingsCompletedEventArgs.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateWebSettingsResult)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetTimeStampCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetTimeStampWebSettingsResult
            Get
                ' Throws any stored error or cancellation before casting element 0.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetTimeStampWebSettingsResult)
            End Get
        End Property
    End Class
End Namespace
