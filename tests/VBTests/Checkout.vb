Imports System.IO

''' <summary>
''' Test helper: the folder of the checkout the tests were built in (the one holding stubs/), and
''' a copy of the program's settings files to work in.
''' </summary>
Public Module Checkout
    Public Function Top() As String
        Dim folder As String = Path.GetDirectoryName(GetType(Checkout).Assembly.Location)
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder)
        Loop
        Return folder
    End Function

    Private mSettingsCopy As String

    ''' <summary>
    ''' Makes the folder holding a copy of 009's XMLs/ (one for the test run) the current folder, as
    ''' the program and the wizard read and write XMLs/ of theirs.
    ''' </summary>
    Public Function WorkInSettingsCopy() As String
        If mSettingsCopy Is Nothing Then
            mSettingsCopy = Path.Combine(Path.GetTempPath(), "velvavan-" & Guid.NewGuid().ToString())
            Directory.CreateDirectory(Path.Combine(mSettingsCopy, "XMLs"))
            For Each file As String In Directory.GetFiles(Path.Combine(Top(), "009_VelvaVan", "src", "XMLs"))
                IO.File.Copy(file, Path.Combine(mSettingsCopy, "XMLs", Path.GetFileName(file)))
            Next
        End If
        Environment.CurrentDirectory = mSettingsCopy
        Return mSettingsCopy
    End Function

    ''' <summary>
    ''' The program's main window (its My.Forms instance), made in the settings copy.
    ''' </summary>
    Public Function MainWindow() As VelvaVan.MainForm
        WorkInSettingsCopy()
        Dim forms As Object = GetType(VelvaVan.MainForm).Assembly.GetType("My.MyProject").GetProperty("Forms", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty("MainForm").GetValue(forms), VelvaVan.MainForm)
    End Function
End Module
