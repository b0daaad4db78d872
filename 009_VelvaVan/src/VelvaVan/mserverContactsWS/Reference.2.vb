' Declares the contacts web service's shared types: a serializable settings error enum bound to
' the service's XML namespace, and delegates for completion handlers of its asynchronous
' contact-file and status-update calls.
Option Strict On
Option Explicit On


Namespace VelvaVan.mserverContactsWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GenerateContactsFileCompletedEventHandler(ByVal sender As Object, ByVal e As GenerateContactsFileCompletedEventArgs)
    
    ''' <summary>
    ''' XML serialization writes these members by name, so renaming one changes what is exchanged
    ''' with the service.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://mserver.example/")>  _
    Public Enum SettingsErrors
        
        NO_ERROR
        
        WRONG_USER_PASS
        
        NOT_ACTIVATED
        
        EXCEPTION
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub UpdateContactsStatusesCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateContactsStatusesCompletedEventArgs)
    
End Namespace
