Imports System.Xml
Imports System.Windows.Forms

''' <summary>
''' Singleton holding the wizard settings, read from and written to two XML files under the working
''' directory.
''' </summary>
Public NotInheritable Class SettingsManager
    'Singleton with shared instance.
    Private Shared Instance As SettingsManager = Nothing
    ''' <summary>
    ''' With no resolver, loading these files fetches no external DTDs or entities.
    ''' </summary>
    Private Sub New()
        ' this private constructor of a singleton pattern implementation.
        SettingsXml.XmlResolver = Nothing
        ReceiveListXml.XmlResolver = Nothing
    End Sub

    Private Shared ReadOnly SettingsRelPath As String = IO.Path.DirectorySeparatorChar & IO.Path.Combine("XMLs", "setupsXML.xml")
    Private Shared ReadOnly ReceiveListRelPath As String = IO.Path.DirectorySeparatorChar & IO.Path.Combine("XMLs", "receiveListsXML.xml")

    Dim mSimPin As String
    Dim mRedirectNumber As String
    Dim mRingsBeforeRedirect As Integer
    Dim mReceiveCallsFromAny As Boolean
    Dim mReceiveList As List(Of String)

    Dim SettingsXml As New XmlDocument
    Dim ReceiveListXml As New XmlDocument

    ''' <summary>
    ''' Taken from the process working directory, not the executable's folder. For example, "C:\App"
    ''' plus the constant gives "C:\App\XMLs\setupsXML.xml".
    ''' </summary>
    Dim CurrentDirectory As String = System.Environment.CurrentDirectory

    Dim mLanguageModel As SettingsWizard.LanguageManager = Nothing

    ''' <summary>
    ''' Creates the singleton instance of this object if needed and returns a reference to it.
    ''' </summary>
    Public Shared Function GetInstance() As SettingsWizard.SettingsManager
        If (Instance Is Nothing) Then
            Instance = New SettingsWizard.SettingsManager
        End If
        Return Instance
    End Function

    ''' <summary>
    ''' Sets the settings according to their XML file.
    ''' </summary>
    Public Sub Load()
        ' A fresh list on each Load keeps a second Load from appending duplicates.
        mReceiveList = New List(Of String)
        ' load XML file
        Try
            SettingsXml.Load(CurrentDirectory & SettingsRelPath)
            ReceiveListXml.Load(CurrentDirectory & ReceiveListRelPath)
        Catch ex As Exception
            ' Needs LanguageModel to be set before Load. On failure the process ends with exit
            ' code 0.
            MessageBox.Show(mLanguageModel.WErrors.SettingsLoading, _
                            mLanguageModel.WErrors.ErrorString)
            ' exit application if error found.
            System.Environment.Exit(0)
        End Try

        ' read info
        Try
            ' Only the Setups entry with UserID '1' is used. If it is missing, Setups is Nothing
            ' and the next line falls into the corrupted-settings branch.
            Dim Setups As XmlNode = SettingsXml.SelectSingleNode("Root/Setups[UserID='1']")

            mSimPin = Setups.SelectSingleNode("SIMPIN").InnerText
            mRedirectNumber = Setups.SelectSingleNode("RedirectNumber").InnerText
            ' Implicit conversion: text that is not an integer, or not True/False for the next
            ' field, throws and is reported as corrupted.
            mRingsBeforeRedirect = Setups.SelectSingleNode("RingsBeforeRedirect").InnerText
            mReceiveCallsFromAny = Setups.SelectSingleNode("ReceiveCallsFromAny").InnerText

            Dim XmlNumbers As XmlNode
            ' Every child of Root must have a ReceiveList child, or SelectSingleNode returns
            ' Nothing and the whole load is rejected.
            Dim NodesCount As Integer = ReceiveListXml.SelectSingleNode("Root").ChildNodes.Count

            For i As Integer = 0 To NodesCount - 1
                XmlNumbers = ReceiveListXml.SelectSingleNode("Root").ChildNodes.Item(i)
                mReceiveList.Add(XmlNumbers.SelectSingleNode("ReceiveList").InnerText)
            Next
        Catch
            MessageBox.Show(mLanguageModel.WErrors.SettingsCorrupted, _
                            mLanguageModel.WErrors.ErrorString)
            ' exit application if error found.
            System.Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the settings to their XML file.
    ''' </summary>
    Public Sub Save()
        ' reads the xml settings file
        Try
            ' Reloading the file keeps the nodes not handled here. Only the four fields below are
            ' overwritten.
            SettingsXml.Load(CurrentDirectory & SettingsRelPath)

            Dim Setups As XmlNode = SettingsXml.SelectSingleNode("Root/Setups[UserID='1']")

            'Updates the data
            Setups.SelectSingleNode("SIMPIN").InnerText = mSimPin
            Setups.SelectSingleNode("RedirectNumber").InnerText = mRedirectNumber
            Setups.SelectSingleNode("RingsBeforeRedirect").InnerText = mRingsBeforeRedirect
            Setups.SelectSingleNode("ReceiveCallsFromAny").InnerText = mReceiveCallsFromAny.ToString
            ' changing the receive list is different. We delete all old numbers and insert the new ones.
            ReceiveListXml.Load(CurrentDirectory & ReceiveListRelPath)
            ' RemoveAll clears Root's attributes as well as its children.
            ReceiveListXml.DocumentElement.RemoveAll()

            ' adds the receive list nodes to the receive list XML
            For i As Integer = 0 To mReceiveList.Count - 1
                Dim newNode As XmlNode = ReceiveListXml.SelectSingleNode("Root")
                ' Each number is escaped into the markup, so a character such as < or & stays text.
                newNode.InnerXml += "<ReceiveLists>" & _
                                        "<UserID>" & "1" & "</UserID>" & _
                                        "<ReceiveList>" & System.Security.SecurityElement.Escape(mReceiveList.Item(i)) & "</ReceiveList>" & _
                                     "</ReceiveLists>"
            Next

            ' saves the file
            SettingsXml.Save(CurrentDirectory & SettingsRelPath)
            ' The settings file is written first, so if this save fails the two files no longer
            ' match.
            ReceiveListXml.Save(CurrentDirectory & ReceiveListRelPath)
        Catch ex As Exception
            ' A failed save does not exit the program, and this message is not taken from the
            ' language model.
            MessageBox.Show("Error saving settings!", "Error!")
        End Try
    End Sub

    Public Property SimPin() As String
        Get
            Return mSimPin
        End Get
        Set(ByVal value As String)
            mSimPin = value
        End Set
    End Property

    Public Property RedirectNumber() As String
        Get
            Return mRedirectNumber
        End Get
        Set(ByVal value As String)
            mRedirectNumber = value
        End Set
    End Property

    Public Property RingsBeforeRedirect() As Integer
        Get
            Return mRingsBeforeRedirect
        End Get
        Set(ByVal value As Integer)
            mRingsBeforeRedirect = value
        End Set
    End Property

    Public Property ReceiveCallsFromAny() As Boolean
        Get
            Return mReceiveCallsFromAny
        End Get
        Set(ByVal value As Boolean)
            mReceiveCallsFromAny = value
        End Set
    End Property

    Public Property ReceiveList() As List(Of String)
        Get
            ' Returns the live list, so changes made by callers are what Save writes.
            Return mReceiveList
        End Get
        Set(ByVal value As List(Of String))
            mReceiveList = value
        End Set
    End Property

    Public Property LanguageModel() As SettingsWizard.LanguageManager
        Get
            Return mLanguageModel
        End Get
        Set(ByVal value As SettingsWizard.LanguageManager)
            mLanguageModel = value
        End Set
    End Property
End Class
