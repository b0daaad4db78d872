Option Strict On
Option Explicit On


Namespace VelvaVan.mserverStatusesWS
    
    ''' <summary>
    ''' Holds the completion handler for the asynchronous contacts-status update and an error enum
    ''' bound to its own XML namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub UpdateContactsStatusesCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateContactsStatusesCompletedEventArgs)
    
    ''' <summary>
    ''' This is a separate type from the same-named enums in the other service namespaces, so
    ''' converting between them needs an explicit cast.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum SettingsErrors
        
        NO_ERROR
        
        WRONG_USER_PASS
        
        NOT_ACTIVATED
        
        EXCEPTION
    End Enum
    
End Namespace
