Imports System.IO

''' <summary>
''' Test helper: the folder of the checkout the tests were built in (the one holding stubs/).
''' </summary>
Public Module Checkout
    Public Function Top() As String
        Dim folder As String = Path.GetDirectoryName(GetType(Checkout).Assembly.Location)
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder)
        Loop
        Return folder
    End Function
End Module
