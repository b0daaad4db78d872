' Holds the version service's reply and the arguments passed when its asynchronous version call
' completes. The completed call stores its raw results array, and reading Result first throws if
' the call failed or was cancelled. Result then casts the first element to VersionResult, which
' pairs an error code with a version number.
Option Strict On
Option Explicit On


Namespace VelvaVan.mserverVersionWS
    
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://ms1.example/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42")>  _
    Public Class VersionResult
        
        Private errorCodeField As SettingsErrors
        
        ''' <summary>
        ''' As a Byte, the version can only range from 0 through 255.
        ''' </summary>
        Private versionField As Byte
        
        Public Property ErrorCode() As SettingsErrors
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        Public Property Version() As Byte
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Only code in the same assembly can construct this. The base class keeps the exception,
        ''' the cancellation flag and the caller's state object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As VersionResult
            Get
                Me.RaiseExceptionIfNecessary
                ' Expects results to hold at least one element whose first item is a
                ' VersionResult. Otherwise the indexing or the cast throws.
                Return CType(Me.results(0),VersionResult)
            End Get
        End Property
    End Class
    
End Namespace
