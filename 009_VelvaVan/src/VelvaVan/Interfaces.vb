' Declares three contracts: one sends a text message, one shows settings, errors and a version
' code, and one hands out integers and can reset.
Namespace VelvaVan
    Public Interface ICommunicator
        Sub Send(ByVal Message As String)
    End Interface

    Public Interface ISettingsView
        Sub UpdateSettings(ByVal setups As ProgramInits.mySetups)
        Sub DisplayError(ByVal customError As String)
        Sub ChangeVersion(ByVal VersionCode As Integer)
    End Interface


    Public Interface IAssignAlgorithm
        Function NextFree() As Integer
        Sub Reset()
    End Interface

End Namespace
