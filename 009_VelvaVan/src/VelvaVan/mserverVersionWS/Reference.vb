Option Strict On
Option Explicit On


Namespace VelvaVan.mserverVersionWS
    
    ''' <summary>
    ''' Supplies the completion handler for the asynchronous version call and the error codes that
    ''' call reports.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetVersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetVersionCompletedEventArgs)
    
    ''' <summary>
    ''' ErrorCode in VersionResult uses this copy, not the other services' enums.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://ms1.example/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42")>  _
    Public Enum SettingsErrors
        
        ''' <summary>
        ''' Values run from 0 to 3 in declared order, so NO_ERROR is also what an unset field holds;
        ''' reordering changes the numbers but not the serialized names.
        ''' </summary>
        NO_ERROR
        
        WRONG_USER_PASS
        
        NOT_ACTIVATED
        
        EXCEPTION
    End Enum
    
End Namespace
