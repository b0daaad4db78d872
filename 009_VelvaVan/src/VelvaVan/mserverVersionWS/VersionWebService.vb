' Client proxy for a SOAP version service whose single operation, GetVersion, sends an IMEI string
' and returns a VersionResult. GetVersion blocks until the reply arrives. GetVersionAsync returns
' at once and later raises GetVersionCompleted through a callback created on first use. Unlike the
' other proxies, no SOAP header is attached to the call. Url and UseDefaultCredentials share a
' flag that lets a URL change drop default credentials only when they were turned on automatically
' for a localhost endpoint.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VelvaVan.mserverVersionWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VersionWebServiceSoap", [Namespace]:="https://ms1.velvavan.example/")>  _
    Public Class VersionWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for GetVersionAsync, created on the first async call and reused
        ''' afterwards.
        ''' </summary>
        Private GetVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials are on because the constructor chose them for a
        ''' local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Reads the endpoint from application settings through the shadowed Url setter.
            Me.Url = Global.My.MySettings.Default.VelvaVan_mserverVersionWS_VersionWebService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the line above. The shadowed setter just set the flag to true,
                ' and clearing it here marks the credentials as automatic.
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
                ' Tests the old URL before the assignment below, so credentials are dropped only
                ' when leaving a local endpoint for a non-local one.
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
        
        Public Event GetVersionCompleted As GetVersionCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://ms1.velvavan.example/GetVersion", RequestNamespace:="https://ms1.velvavan.example/", ResponseNamespace:="https://ms1.velvavan.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVersion(ByVal IMEI As String) As VersionResult
            ' The IMEI string is sent as the single argument. Element 0 of the decoded reply is
            ' the VersionResult.
            Dim results() As Object = Me.Invoke("GetVersion", New Object() {IMEI})
            Return CType(results(0),VersionResult)
        End Function
        
        Public Overloads Sub GetVersionAsync(ByVal IMEI As String)
            Me.GetVersionAsync(IMEI, Nothing)
        End Sub
        
        Public Overloads Sub GetVersionAsync(ByVal IMEI As String, ByVal userState As Object)
            If (Me.GetVersionOperationCompleted Is Nothing) Then
                Me.GetVersionOperationCompleted = AddressOf Me.OnGetVersionOperationCompleted
            End If
            ' Returns at once. The callback later runs on the context captured here.
            Me.InvokeAsync("GetVersion", New Object() {IMEI}, Me.GetVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVersionOperationCompleted(ByVal arg As Object)
            ' The argument object is built only when a handler is attached. Errors stay inside it
            ' until Result is read.
            If (Not (Me.GetVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVersionCompleted(Me, New GetVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 counts as local. Localhost on default port 80, or
            ' any other host, does not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
End Namespace
