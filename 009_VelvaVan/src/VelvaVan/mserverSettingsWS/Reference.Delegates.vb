Option Strict On
Option Explicit On


Namespace VelvaVan.mserverSettingsWS
    
    ''' <summary>
    ''' Declares the handler signatures raised when asynchronous settings-service calls finish, one
    ''' per operation, each taking the sender and that operation's completed-event arguments, plus
    ''' the error codes the service returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetTimeStampCompletedEventHandler(ByVal sender As Object, ByVal e As GetTimeStampCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub PopulateWebSettingsCompletedEventHandler(ByVal sender As Object, ByVal e As PopulateWebSettingsCompletedEventArgs)
    
    ''' <summary>
    ''' Members are serialized by name. Renaming one, or the service sending a name missing here,
    ''' makes deserialization fail.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.example/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42")>  _
    Public Enum SettingsErrors
        
        ''' <summary>
        ''' Being first, NO_ERROR has the underlying value 0, so a SettingsErrors field that was
        ''' never assigned reads as NO_ERROR.
        ''' </summary>
        NO_ERROR
        
        WRONG_USER_PASS
        
        NOT_ACTIVATED
        
        EXCEPTION
    End Enum
    
    ''' <summary>
    ''' Same shape as the two handlers above; only the event-arguments type changes per operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub UpdateWebSettingsCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateWebSettingsCompletedEventArgs)
    
End Namespace
