' Keeps the application's settings in one mySetups value, loads it from three local XML files,
' writes it back, and keeps it in step with a remote settings service through SOAP clients.
' ReadLocalSettings fills Setups at start. SetNewSettings replaces Setups, saves the files and,
' unless DisableWeb is set, uploads it. WebPopulationCheck compares timestamps and may pull newer
' settings down, which are then saved locally. Every web call is asynchronous: a handler is
' attached before the call and detached in its completion method, which may update a shared error
' code and then reports it to the registered ISettingsView observers, who receive settings only
' while that code is NO_ERROR.
Imports System.Net
Imports System.Xml
Imports VelvaVan.Languages
Imports VelvaVan.mserverSettingsWS
Imports VelvaVan.mserverStatusesWS
Imports VelvaVan.mserverContactsWS
Imports System.Web.Services.Protocols

Namespace VelvaVan
Public Class ProgramInits

    ''' <summary>
    ''' Port numbers start at 1, so Port_1 has value 1 and no member has 0.
    ''' </summary>
    Public Enum ModemPorts
        Port_1 = 1
        Port_2 = 2
        Port_3 = 3
        Port_4 = 4
    End Enum

    ''' <summary>
    ''' Parity_None is 0 and the following members take 1, 2 and 3 in order. ReadLocalSettings
    ''' always sets Parity_None, whatever the file holds.
    ''' </summary>
    Public Enum DataParity
        Parity_None = 0
        Pariti_Odd
        Parity_Even
        Parity_Mark
    End Enum

    ''' <summary>
    ''' StopBit_2 gets value 2, so each member's value equals its stop-bit count.
    ''' </summary>
    Public Enum DataStopBit
        StopBit_1 = 1
        StopBit_2
    End Enum

    ''' <summary>
    ''' The values are separate bits, so they can be combined: Plus Or SIP gives 5, and an And with
    ''' a member tests for that member.
    ''' </summary>
    Public Enum VersionType
        Plus = 1
        Pro = 2
        SIP = 4
    End Enum

    ''' <summary>
    ''' One entry of the forward list. UpdateForwardListTable treats an entry whose Name is Nothing
    ''' as the end of the list.
    ''' </summary>
    Public Structure ForwardListItem
        Public Name As String
        Public Phone As String
        Public SkypeToPhoneSmartPhone As Boolean
        Public SpeedDial As Integer
    End Structure

    ''' <summary>
    ''' Holds all user settings in one value type, so assigning it copies every field, while
    ''' ForwardList and receiveList remain array references shared between copies. ReadLocalSettings
    ''' and PopulateSettingsCompleted size both arrays one slot longer than their content, leaving a
    ''' trailing Nothing entry that the writers use as an end marker.
    ''' </summary>
    Public Structure mySetups
        Public UseName As String
        Public UserID As Integer
        Public Password As String
        Public Login As Boolean
        Public modemSpeed As Integer
        Public modemDataBits As Integer
        Public modemParity As DataParity
        Public modemDataStopBits As Integer
        Public SIMPIN As String 'SIM PIN
        Public AuthoAddToContacts As Boolean
        Public AutoStart As Boolean
        Public AutoUpdate As Boolean
        Public Hibernate As Boolean
        Public ManualConnect As Boolean
        Public ManualConnectionPort As String
        Public ManualConnectionAudioDevice As String
        Public PersonalMode As Boolean
        Public SkypeToPhoneDisable As Boolean
        Public MyPhoneIsSmartPhone As Boolean
        Public RedirectNumber As String
        Public RingsBeforeRedirect As Integer
        Public PBXMode As Boolean
        Public ForwardList() As ForwardListItem
        Public recieveCallsFromAny As Boolean
        Public receiveList() As String
        Public RedirectonlytoSkype As Boolean
        Public redirectSkypeName As String
        Public NameToDisplay As String
        Public TimeStamp As String
        Public MyWEBPlainUserName As String
        Public MyWEBUserName As String
        Public MyWEBPassword As String
        Public UsingProxy As Boolean
        Public HostName As String
        Public PortNumber As String
        Public PUserName As String
        Public PPassword As String
        Public DisableWeb As Boolean
        Public SMSAccessPassword As String
        Public SMSAccessDisable As Boolean
        Public SkypeAccessDisable As Boolean
        Public SkypeAccessReservedWord As String
        Public SkypeAccessPIN As String
        Public ModemIMEI As String
    End Structure

    ''' <summary>
    ''' These are the live settings read by every method here. SetNewSettings replaces them
    ''' wholesale and the web download replaces them in part.
    ''' </summary>
    Public Setups As mySetups

    ''' <summary>
    ''' Holds the loaded documents for the three files. UpdateLocalTimeStamp and
    ''' UpdateManualConnection also edit setupsXml in memory without saving it.
    ''' </summary>
    Private receiveListsXml As New XmlDocument
    Private forwarListsXml As New XmlDocument
    Private setupsXml As New XmlDocument

    ''' <summary>
    ''' Captured once, at construction. Every XML path is built under its XMLs subfolder, so the
    ''' working directory at that moment decides where files are read and written.
    ''' </summary>
    Private MyPath As String = Environment.CurrentDirectory.ToString

    Private statusesWS As mserverStatusesWS.StatusesWebService
    Private settingsWS As mserverSettingsWS.SettingsWebService
    Private contactsWS As mserverContactsWS.ContactsWebService

    Public cr As NetworkCredential
    Public pr As WebProxy

    ''' <summary>
    ''' One code shared by the settings, statuses and contacts callbacks. The last completion to
    ''' finish decides what HasErrors and the views see.
    ''' </summary>
    Private settingsErrorCode As mserverSettingsWS.SettingsErrors = mserverSettingsWS.SettingsErrors.NO_ERROR
    '
    ' Array of views, or any other objects that will watch
    ' the settings for changes.
    '
    Private Observers As New List(Of ISettingsView)

    ''' <summary>
    ''' Creates the three SOAP clients without a proxy. SetProxy, called from ReadLocalSettings or
    ''' SetNewSettings, attaches one later.
    ''' </summary>
    Sub New()
        settingsWS = New SettingsWebService
        statusesWS = New StatusesWebService
        contactsWS = New ContactsWebService
    End Sub

    Private mVersionMode As Byte = 0

    '
    ' Create a memento of the current state of the object.
    '
    Public Function CreateMemento() As VelvaVan.MementoBase
        System.Console.WriteLine("Saving State...")

        '
        ' The state is only 2 variables, so there's no need
        ' for a Dictionary.  Instead just create an ArrayList to
        ' store the value in the memento.
        '
        Dim state As ArrayList = New ArrayList(2)
        ' Order matters: SetMemento and SettingsMemento.SetState read index 0 as PersonalMode and
        ' index 1 as PBXMode.
        state.Add(Setups.PersonalMode)
        state.Add(Setups.PBXMode)

        '
        ' Save the state in the memento.
        '
        Dim memento As New SettingsMemento
        ' SetState copies the two flags into the memento's own fields, so later changes to Setups
        ' do not alter the saved state. Its return value is ignored here.
        memento.SetState(state)
        Return memento
    End Function

    '
    ' Set this object's state from the memento.
    '
    Public Sub SetMemento(ByVal memento As VelvaVan.MementoBase)
        System.Console.WriteLine("Restoring state...")

        '
        ' Restore the state from the memento.
        '
        Dim state As ArrayList = memento.GetState
        ' A state list without exactly two entries is rejected before Setups is touched.
        If state.Count <> 2 Then
            Throw New ArgumentException( _
                "State doesn't have expected number of members!", "state")
        End If
        ' The items are Object values. Assigning them to the Boolean fields converts them, and
        ' this throws if an entry cannot convert.
        Setups.PersonalMode = state.Item(0)
        Setups.PBXMode = state.Item(1)
    End Sub

    ''' <summary>
    ''' Keeps the two flags in fields rather than in the ArrayList passed in, and builds a fresh
    ''' two-item list each time GetState is called.
    ''' </summary>
    Private Class SettingsMemento
        Inherits MementoBase

        Public Sub New()
        End Sub

        '
        ' A simple property to wrap the state.
        '
        Private mPBXMode, mPersonalMode As Boolean

        Public Property PersonalMode() As Boolean
            Get
                Return mPersonalMode
            End Get
            Set(ByVal Value As Boolean)
                mPersonalMode = Value
            End Set
        End Property

        Public Property PBXmode() As Boolean
            Get
                Return mPBXMode
            End Get
            Set(ByVal Value As Boolean)
                mPBXMode = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new list per call, so a caller that changes the returned list cannot change the
        ''' memento.
        ''' </summary>
        Public Overrides Function GetState() As Object
            Dim SettingsState As New ArrayList(2)  'containes 2 props
            SettingsState.Add(mPersonalMode)
            SettingsState.Add(mPBXMode)
            GetState = SettingsState
        End Function

        ''' <summary>
        ''' Rejects any list whose count is not two, then returns this same memento.
        ''' </summary>
        Public Overrides Function SetState(ByVal State As Object) As MementoBase
            Dim SettingsState As ArrayList = State
            If SettingsState.Count <> 2 Then
                Throw New ArgumentException( _
                    "State doesn't have expected number of members!", "state")
            End If
            PersonalMode = SettingsState.Item(0)
            PBXmode = SettingsState.Item(1)
            Return Me
        End Function

    End Class

    '
    ' Perform initial read of setups from local XMLs
    '
    Public Sub ReadLocalSettings()
        Dim i As Integer = 0
        Dim ListCount As Integer
        Dim ListsNode As XmlNode
        Dim setupsNode As XmlNode
        Dim forwardListNode As XmlNode
        ' All three files must load and every expected element must exist. A missing element makes
        ' SelectSingleNode return Nothing, the InnerText access then throws, and control lands in
        ' the Catch below.
        Try
            setupsXml.Load(MyPath & "\XMLs\setupsXML.xml")
            receiveListsXml.Load(MyPath & "\XMLs\receiveListsXML.xml")
            forwarListsXml.Load(MyPath & "\XMLs\forwardListsXML.xml")

            ' Only Setups elements whose UserID child is 1 are read. With several matches the last
            ' one wins; with none, the fields keep their previous values.
            For Each setupsNode In setupsXml.SelectNodes("Root/Setups[UserID='1']")
                ' Each InnerText string is converted implicitly to the field's type, so digit text
                ' becomes an Integer and True or False becomes a Boolean. Any other text throws.
                Setups.modemSpeed = setupsNode.SelectSingleNode("ModemSpeed").InnerText
                Setups.modemDataBits = setupsNode.SelectSingleNode("ModemDataBits").InnerText
                Setups.modemParity = ProgramInits.DataParity.Parity_None
                Setups.modemDataStopBits = setupsNode.SelectSingleNode("ModemDataStopBits").InnerText
                Setups.SIMPIN = setupsNode.SelectSingleNode("SIMPIN").InnerText
                Setups.AuthoAddToContacts = setupsNode.SelectSingleNode("AuthoAddToContacts").InnerText
                Setups.AutoStart = setupsNode.SelectSingleNode("AutoStart").InnerText
                Setups.AutoUpdate = setupsNode.SelectSingleNode("AutoUpdate").InnerText
                Setups.Hibernate = setupsNode.SelectSingleNode("Hibernate").InnerText
                Setups.ManualConnect = setupsNode.SelectSingleNode("ManualConnect").InnerText
                Setups.ManualConnectionAudioDevice = setupsNode.SelectSingleNode("ManualConnectionAudioDevice").InnerText
                Setups.ManualConnectionPort = setupsNode.SelectSingleNode("ManualConnectionPort").InnerText
                Setups.PersonalMode = CType(setupsNode.SelectSingleNode("PersonalMode").InnerText, Boolean)
                Setups.RedirectNumber = setupsNode.SelectSingleNode("RedirectNumber").InnerText
                Setups.RingsBeforeRedirect = setupsNode.SelectSingleNode("RingsBeforeRedirect").InnerText
                Setups.SkypeToPhoneDisable = setupsNode.SelectSingleNode("SkypeToPhoneDisable").InnerText
                Setups.MyPhoneIsSmartPhone = setupsNode.SelectSingleNode("MyPhoneIsSmart").InnerText
                ' PBXMode is not read from the file. It is always set to the opposite of
                ' PersonalMode, the same pairing PopulateSettingsCompleted keeps.
                Setups.PBXMode = Not Setups.PersonalMode
                Setups.recieveCallsFromAny = CType(setupsNode.SelectSingleNode("ReceiveCallsFromAny").InnerText, Boolean)
                Setups.RedirectonlytoSkype = CType(setupsNode.SelectSingleNode("RedirectOnlyToSkype").InnerText, Boolean)
                Setups.redirectSkypeName = setupsNode.SelectSingleNode("RedirectSkypeName").InnerText
                Setups.NameToDisplay = setupsNode.SelectSingleNode("NameToDisplay").InnerText
                Setups.SMSAccessPassword = setupsNode.SelectSingleNode("SMSAccessPassword").InnerText
                Setups.SMSAccessDisable = CType(setupsNode.SelectSingleNode("SMSAccessDisable").InnerText, Boolean)
                Setups.SkypeAccessDisable = CType(setupsNode.SelectSingleNode("SkypeAccessDisable").InnerText, Boolean)
                Setups.SkypeAccessReservedWord = setupsNode.SelectSingleNode("SkypeAccessReservedWord").InnerText
                Setups.SkypeAccessPIN = setupsNode.SelectSingleNode("SkypeAccessPIN").InnerText
                Setups.TimeStamp = setupsNode.SelectSingleNode("MyTimeStamp").InnerText
                Setups.MyWEBPlainUserName = setupsNode.SelectSingleNode("MyWebPlainUserName").InnerText
                Setups.MyWEBUserName = setupsNode.SelectSingleNode("MyWEBUserName").InnerText
                Setups.MyWEBPassword = setupsNode.SelectSingleNode("MyWEBPassword").InnerText
                Setups.UsingProxy = setupsNode.SelectSingleNode("UsingProxy").InnerText
                Setups.HostName = setupsNode.SelectSingleNode("HostName").InnerText
                Setups.PortNumber = setupsNode.SelectSingleNode("PortNumber").InnerText
                Setups.PUserName = setupsNode.SelectSingleNode("PUserName").InnerText
                Setups.PPassword = setupsNode.SelectSingleNode("PPassword").InnerText
                Setups.DisableWeb = setupsNode.SelectSingleNode("DisableWeb").InnerText
            Next

            '
            ' Populate List of phones for intercepting calls
            '
            ListCount = receiveListsXml.SelectSingleNode("Root").ChildNodes.Count
            ' ReDim takes an upper bound, so ListCount children give ListCount + 1 slots. The
            ' extra last slot stays Nothing and marks the end of the list for
            ' UpdateReceiveListTable.
            ReDim Setups.receiveList(ListCount)

            For i = 0 To ListCount - 1
                ' Each child of Root is taken in document order and must contain a ReceiveList
                ' element.
                ListsNode = receiveListsXml.SelectSingleNode("Root").ChildNodes.Item(i)
                Setups.receiveList(i) = ListsNode.SelectSingleNode("ReceiveList").InnerText
            Next

            '
            ' Populate List of phones to which the call has to be forwarded
            '
            ListCount = Math.Min(forwarListsXml.SelectSingleNode("Root").ChildNodes.Count, 5)
            '
            ReDim Setups.ForwardList(ListCount)

            ' Only the first five forward entries are read. With seven children, ListCount is 5,
            ' the array gets six slots, and the sixth stays empty with Name Nothing.
            For i = 0 To ListCount - 1
                forwardListNode = forwarListsXml.SelectSingleNode("Root").ChildNodes.Item(i)
                Setups.ForwardList(i).Name = forwardListNode.SelectSingleNode("Name").InnerText
                Setups.ForwardList(i).Phone = forwardListNode.SelectSingleNode("Phone").InnerText
                ' The MyPhoneIsSmart element inside each forward entry feeds
                ' SkypeToPhoneSmartPhone. UpdateForwardListTable writes the same element name
                ' back.
                Setups.ForwardList(i).SkypeToPhoneSmartPhone = forwardListNode.SelectSingleNode("MyPhoneIsSmart").InnerText
                Setups.ForwardList(i).SpeedDial = forwardListNode.SelectSingleNode("SpeedDial").InnerText
            Next

            ' The proxy is applied only after all fields are read, so a non-numeric PortNumber
            ' throws here and is reported as a load failure.
            If Setups.UsingProxy Then
                SetProxy(Setups.PUserName, Setups.PPassword, Setups.HostName, Setups.PortNumber)
            End If

            ' Views get the new values only if no web error is recorded. The error display is
            ' refreshed either way.
            NotifyObservers()
        Catch Exp As Exception
            ' Any load or conversion failure shows the same message, and then ResetData runs.
            MessageBox.Show(lngErrors.NoDatabase, lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ResetData()
        End Try
    End Sub

    '
    ' Update the Receive List Table
    '
    Private Sub UpdateReceiveListTable()
        Dim CurrentList, RawXml As String
        Dim i As Integer = 0
        ' An empty array means nothing is written, so the file keeps its previous entries.
        If Setups.receiveList.Length < 1 Then Exit Sub
        '
        Try
            RawXml = "<?xml version=""1.0"" encoding=""utf-8"" ?><Root>"

            ' The document is cleared before the new text is parsed. If parsing fails, it stays
            ' empty until the next load.
            receiveListsXml.RemoveAll()

            For Each CurrentList In Setups.receiveList
                ' Stops at the first Nothing, which skips the spare slot left by ReDim and also
                ' drops any entries after a gap.
                If CurrentList Is Nothing Then Exit For
                ' Each value is escaped so characters such as & or < cannot break the hand-built
                ' XML. UserID is always written as 1.
                RawXml &= "<ReceiveLists><UserID>1</UserID><ReceiveList>" & ReplaceEscapeSymbols(CurrentList) & "</ReceiveList></ReceiveLists>"
            Next

            RawXml &= "</Root>"

            ' Parsing the built string before saving means text that is not well-formed fails here
            ' and never reaches the file.
            receiveListsXml.LoadXml(RawXml)
            receiveListsXml.Save(IO.Path.Combine(MyPath, "XMLs", "receiveListsXML.xml"))
        Catch Exp As Exception
            MessageBox.Show(lngErrors.PhoneAddError, lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ResetData()
        End Try
    End Sub

    '
    ' Update the Forward List Table
    '
    Private Sub UpdateForwardListTable()
        Dim CurrentItem As ForwardListItem
        Dim RawXml As String

        ' The document is cleared outside the Try, so a failure while building the text leaves it
        ' empty while the file on disk is unchanged.
        forwarListsXml.RemoveAll()

        RawXml = "<?xml version=""1.0"" encoding=""utf-8"" ?><Root>"

        For Each CurrentItem In Setups.ForwardList
            ' The same end-of-list rule as the receive list applies: the first entry with no Name
            ' ends the output.
            If CurrentItem.Name Is Nothing Then Exit For
            ' Booleans and integers are concatenated as text, giving True or False and decimal
            ' digits, which ReadLocalSettings converts back.
            RawXml &= "<ForwardList><UserID>1</UserID><Name>" & _
                        ReplaceEscapeSymbols(CurrentItem.Name) & "</Name><Phone>" & _
                        ReplaceEscapeSymbols(CurrentItem.Phone) & "</Phone><MyPhoneIsSmart>" & _
                        CurrentItem.SkypeToPhoneSmartPhone & "</MyPhoneIsSmart><SpeedDial>" & CurrentItem.SpeedDial & "</SpeedDial></ForwardList>"
        Next

        RawXml &= "</Root>"

        Try
            forwarListsXml.LoadXml(RawXml)
            forwarListsXml.Save(IO.Path.Combine(MyPath, "XMLs", "forwardListsXML.xml"))
        Catch Exp As Exception
            ' Unlike the other two writers, a failure here only shows the message and does not
            ' call ResetData.
            MessageBox.Show(lngErrors.PhoneAddError, lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the five XML special characters into entity references. For example, a&amp;b&lt;c
    ''' becomes a&amp;amp;b&amp;lt;c. Had &lt; been replaced first, its &amp;lt; would then have
    ''' become &amp;amp;lt;.
    ''' </summary>
    Private Function ReplaceEscapeSymbols(ByVal str As String) As String
        ' must be first to avoid screw-up of other escaped chars
        str = str.Replace("&", "&amp;")
        str = str.Replace("<", "&lt;")
        str = str.Replace(">", "&gt;")
        str = str.Replace("""", "&quot;")
        str = str.Replace("'", "&apos;")
        Return str
    End Function

    '
    ' Update the Setups
    '
    Private Sub UpdateSetupsTable()

        Dim SetupsNode As XmlNode

        Try
            ' Only existing elements are overwritten; a missing element throws and nothing is
            ' saved. Modem settings, UserID and NameToDisplay are not written back, so their file
            ' values persist. The file is loaded first, so the language saved since the start is
            ' kept.
            setupsXml.Load(MyPath & "\XMLs\setupsXML.xml")
            ' Values go only into Setups elements with UserID 1. If none match, the reloaded file
            ' is saved back unchanged.
            For Each SetupsNode In setupsXml.SelectNodes("Root/Setups[UserID='1']")
                '
                '  set up the values in the Setups node
                SetupsNode.SelectSingleNode("SIMPIN").InnerText = Setups.SIMPIN
                SetupsNode.SelectSingleNode("AuthoAddToContacts").InnerText = Setups.AuthoAddToContacts.ToString
                SetupsNode.SelectSingleNode("ManualConnectionAudioDevice").InnerText = Setups.ManualConnectionAudioDevice
                SetupsNode.SelectSingleNode("ManualConnectionPort").InnerText = Setups.ManualConnectionPort
                SetupsNode.SelectSingleNode("RedirectNumber").InnerText = Setups.RedirectNumber
                SetupsNode.SelectSingleNode("RedirectSkypeName").InnerText = Setups.redirectSkypeName
                SetupsNode.SelectSingleNode("SMSAccessPassword").InnerText = Setups.SMSAccessPassword
                SetupsNode.SelectSingleNode("SMSAccessDisable").InnerText = Setups.SMSAccessDisable.ToString
                SetupsNode.SelectSingleNode("SkypeAccessDisable").InnerText = Setups.SkypeAccessDisable.ToString
                SetupsNode.SelectSingleNode("SkypeAccessReservedWord").InnerText = Setups.SkypeAccessReservedWord
                SetupsNode.SelectSingleNode("SkypeAccessPIN").InnerText = Setups.SkypeAccessPIN
                SetupsNode.SelectSingleNode("RingsBeforeRedirect").InnerText = Setups.RingsBeforeRedirect.ToString
                SetupsNode.SelectSingleNode("MyTimeStamp").InnerText = Setups.TimeStamp
                ' The Boolean is assigned to a String property, so it converts to True or False,
                ' the same form the surrounding ToString calls produce.
                SetupsNode.SelectSingleNode("UsingProxy").InnerText = Setups.UsingProxy
                SetupsNode.SelectSingleNode("HostName").InnerText = Setups.HostName
                SetupsNode.SelectSingleNode("PortNumber").InnerText = Setups.PortNumber
                SetupsNode.SelectSingleNode("PUserName").InnerText = Setups.PUserName
                SetupsNode.SelectSingleNode("PPassword").InnerText = Setups.PPassword
                SetupsNode.SelectSingleNode("MyWebPlainUserName").InnerText = Setups.MyWEBPlainUserName
                SetupsNode.SelectSingleNode("MyWEBUserName").InnerText = Setups.MyWEBUserName
                SetupsNode.SelectSingleNode("MyWEBPassword").InnerText = Setups.MyWEBPassword
                SetupsNode.SelectSingleNode("ManualConnect").InnerText = Setups.ManualConnect.ToString
                SetupsNode.SelectSingleNode("ReceiveCallsFromAny").InnerText = Setups.recieveCallsFromAny.ToString
                SetupsNode.SelectSingleNode("PersonalMode").InnerText = Setups.PersonalMode.ToString
                SetupsNode.SelectSingleNode("PBXMode").InnerText = Setups.PBXMode.ToString
                SetupsNode.SelectSingleNode("AutoStart").InnerText = Setups.AutoStart.ToString
                SetupsNode.SelectSingleNode("AutoUpdate").InnerText = Setups.AutoUpdate.ToString
                SetupsNode.SelectSingleNode("Hibernate").InnerText = Setups.Hibernate.ToString
                SetupsNode.SelectSingleNode("RedirectOnlyToSkype").InnerText = Setups.RedirectonlytoSkype.ToString
                SetupsNode.SelectSingleNode("MyPhoneIsSmart").InnerText = Setups.MyPhoneIsSmartPhone.ToString
                SetupsNode.SelectSingleNode("SkypeToPhoneDisable").InnerText = Setups.SkypeToPhoneDisable.ToString
                SetupsNode.SelectSingleNode("DisableWeb").InnerText = Setups.DisableWeb.ToString
            Next

            ' Path.Combine yields the same file that ReadLocalSettings loads by string
            ' concatenation.
            setupsXml.Save(IO.Path.Combine(MyPath, "XMLs", "setupsXML.xml"))
        Catch Exp As Exception
            MessageBox.Show(lngErrors.NoDatabase, lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ResetData()
        End Try
    End Sub

    ''' <summary>
    ''' Writes in order: setups, then the receive list, then the forward list. A failure caught
    ''' inside one writer does not stop the next.
    ''' </summary>
    Private Sub UpdateLocalSettings()
        UpdateSetupsTable()
        UpdateReceiveListTable()
        UpdateForwardListTable()
    End Sub

    ''' <summary>
    ''' Edits only the loaded document, not the file. The stamp reaches disk through
    ''' UpdateSetupsTable, which writes MyTimeStamp from Setups.
    ''' </summary>
    Private Sub UpdateLocalTimeStamp()
        Dim setupsNode As XmlNode
        Try
            For Each setupsNode In setupsXml.SelectNodes("Root/Setups[UserID='1']")
                setupsNode.SelectSingleNode("MyTimeStamp").InnerText = Setups.TimeStamp
            Next

        Catch ex As Exception
            ResetData()
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen port and audio device in Setups and mirrors them into the loaded document
    ''' without saving. They reach the file through the next UpdateSetupsTable.
    ''' </summary>
    Public Sub UpdateManualConnection(ByVal Port As String, ByVal AudioDeviceName As String)
        Dim SetupsNode As XmlNode

        Setups.ManualConnect = True
        Setups.ManualConnectionPort = Port
        Setups.ManualConnectionAudioDevice = AudioDeviceName

        Try
            For Each SetupsNode In setupsXml.SelectNodes("Root/Setups[UserID='1']")
                '
                '  set up the values in the Setups node
                SetupsNode.SelectSingleNode("ManualConnect").InnerText = Setups.ManualConnect.ToString
                SetupsNode.SelectSingleNode("ManualConnectionPort").InnerText = Setups.ManualConnectionPort
                SetupsNode.SelectSingleNode("ManualConnectionAudioDevice").InnerText = Setups.ManualConnectionAudioDevice
            Next

        Catch ex As Exception
            ResetData()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one credential and one WebProxy and hands that same proxy to all three clients. CInt
    ''' throws if portNum is not numeric, for example an empty string.
    ''' </summary>
    Private Sub SetProxy(ByVal username As String, ByVal pass As String, ByVal hostName As String, ByVal portNum As String)
        cr = New NetworkCredential(username, pass)
        pr = New WebProxy(hostName, CInt(portNum))
        pr.Credentials = cr
        statusesWS.Proxy = pr
        contactsWS.Proxy = pr
        settingsWS.Proxy = pr
    End Sub

    ''' <summary>
    ''' Clears the proxy on each client. cr and pr keep their last values.
    ''' </summary>
    Public Sub RemoveProxy()
        statusesWS.Proxy = Nothing
        contactsWS.Proxy = Nothing
        settingsWS.Proxy = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when the web settings should replace the local ones.
    ''' </summary>
    Private Function NewerWebTimeStamps(ByVal webTimeStamp As String) As Boolean
        '
        ' If there are no web time stamp, lets check if this is fresh account
        '
        If Setups.TimeStamp.Trim = String.Empty Then
            ' if they are not empty, then there are settings on the web
            Return (Not webTimeStamp.Trim = String.Empty)
        End If

        Dim WebStamp As DateTime
        Dim LocalTimeStamp As DateTime

        ' Both stamps are parsed with the current culture's rules. A local time earlier than the
        ' web time gives True. Equal or later times give False, and so does any FormatException,
        ' so an unreadable stamp never triggers a download.
        Try
            LocalTimeStamp = DateTime.Parse(Setups.TimeStamp)
            WebStamp = DateTime.Parse(webTimeStamp)

            Return (DateTime.Compare(LocalTimeStamp, WebStamp) < 0)
        Catch ex As FormatException
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Starts the timestamp query. WebPopulationCheckCompleted removes the handler added here, so
    ''' each call pairs one AddHandler with one RemoveHandler. The Catch covers only a SoapException
    ''' raised while starting the call; failures during the call arrive in the completion arguments.
    ''' </summary>
    Public Sub WebPopulationCheck()
        Try
            AddHandler settingsWS.GetTimeStampCompleted, New mserverSettingsWS.GetTimeStampCompletedEventHandler(AddressOf WebPopulationCheckCompleted)
            Dim authHeader As New mserverSettingsWS.AuthSOAPHeader
            authHeader.Username = Setups.MyWEBUserName
            authHeader.Password = Setups.MyWEBPassword
            ' The credentials travel as a SOAP header set on the client before each call, so they
            ' reflect Setups at call time.
            settingsWS.AuthSOAPHeaderValue = authHeader
            settingsWS.GetTimeStampAsync()
        Catch soapExp As SoapException

        End Try
    End Sub

    ''' <summary>
    ''' Moves on to PopulateWebSettings only when the result is NO_ERROR and carries a non-null
    ''' stamp that NewerWebTimeStamps judges newer. If the call failed, reading args.Result throws
    ''' and the code becomes EXCEPTION.
    ''' </summary>
    Protected Sub WebPopulationCheckCompleted(ByVal Sender As Object, ByVal args As mserverSettingsWS.GetTimeStampCompletedEventArgs)
        ' A new delegate for the same method and object compares equal to the one added, so this
        ' removes that subscription.
        RemoveHandler settingsWS.GetTimeStampCompleted, New mserverSettingsWS.GetTimeStampCompletedEventHandler(AddressOf WebPopulationCheckCompleted)
        Try
            settingsErrorCode = args.Result.ErrorCode
            If settingsErrorCode = mserverSettingsWS.SettingsErrors.NO_ERROR Then
                If Not args.Result.TimeStamp Is Nothing Then
                    If NewerWebTimeStamps(args.Result.TimeStamp) Then
                        PopulateWebSettings()
                    End If
                End If
            End If
        Catch Exp As Exception
            settingsErrorCode = mserverSettingsWS.SettingsErrors.EXCEPTION
        Finally
            ' Runs on every outcome, so views show the latest code even when nothing is
            ' downloaded.
            NotifyObserversForErrors()
        End Try
    End Sub

    'Pulls down the newest settings from the Web
    Public Sub PopulateWebSettings()
        ' Follows the same add, call and remove pattern as WebPopulationCheck. Being public, it
        ' also downloads without any timestamp check when called directly.
        Try
            AddHandler settingsWS.PopulateWebSettingsCompleted, New mserverSettingsWS.PopulateWebSettingsCompletedEventHandler(AddressOf PopulateSettingsCompleted)
            Dim authHeader As New mserverSettingsWS.AuthSOAPHeader
            authHeader.Username = Setups.MyWEBUserName
            authHeader.Password = Setups.MyWEBPassword
            settingsWS.AuthSOAPHeaderValue = authHeader
            settingsWS.PopulateWebSettingsAsync()
        Catch soapExp As SoapException

        End Try
    End Sub

    ''' <summary>
    ''' Views are told the error code before any data is applied. On any error, nothing in Setups
    ''' changes.
    ''' </summary>
    Protected Sub PopulateSettingsCompleted(ByVal Sender As Object, ByVal args As mserverSettingsWS.PopulateWebSettingsCompletedEventArgs)
        RemoveHandler settingsWS.PopulateWebSettingsCompleted, New mserverSettingsWS.PopulateWebSettingsCompletedEventHandler(AddressOf PopulateSettingsCompleted)

        Try
            settingsErrorCode = args.Result.ErrorCode
        Catch Exp As Exception
            settingsErrorCode = mserverSettingsWS.SettingsErrors.EXCEPTION
        Finally
            NotifyObserversForErrors()
        End Try

        If settingsErrorCode <> mserverSettingsWS.SettingsErrors.NO_ERROR Then
            Exit Sub
        End If

        ' The new DataSet is replaced at once by the returned one. A missing DataSet or an empty
        ' Settings table ends the method with Setups untouched.
        Dim DS As New DataSet
        DS = args.Result.dsSettings
        '
        ' Populate From DataSet
        '
        Dim SettingsTable As DataTable
        Dim SettingsRow As DataRow
        Dim ListReader As Integer = 0
        If DS Is Nothing Then Exit Sub
        '
        SettingsTable = DS.Tables("Settings")
        ' Only the first row of Settings is used.
        If SettingsTable.Rows.Count < 1 Then Exit Sub
        '
        SettingsRow = SettingsTable.Rows(0)
        '
        ' Settings
        ' 
        If Not Convert.IsDBNull(SettingsRow("SIMPIN")) Then
            ' A null text column becomes an empty string and a null RingsBeforeRedirect becomes 0,
            ' while a null Boolean column leaves the current local value in place.
            Setups.SIMPIN = SettingsRow("SIMPIN")
        Else
            Setups.SIMPIN = String.Empty
        End If

        If Not Convert.IsDBNull(SettingsRow("SKYPETOPHONE")) Then
            Setups.SkypeToPhoneDisable = SettingsRow("SKYPETOPHONE")
        End If

        If Not Convert.IsDBNull(SettingsRow("REDIRECTNUMBER")) Then
            Setups.RedirectNumber = SettingsRow("REDIRECTNUMBER")
        Else
            Setups.RedirectNumber = String.Empty
        End If

        If Not Convert.IsDBNull(SettingsRow("RECEIVECALLSFROMANY")) Then
            Setups.recieveCallsFromAny = SettingsRow("RECEIVECALLSFROMANY")
        End If

        If Not Convert.IsDBNull(SettingsRow("REDIRECTONLYTO")) Then
            Setups.RedirectonlytoSkype = SettingsRow("REDIRECTONLYTO")
        End If

        If Not Convert.IsDBNull(SettingsRow("REDIRECTSKYPENAME")) Then
            Setups.redirectSkypeName = SettingsRow("REDIRECTSKYPENAME")
        Else
            Setups.redirectSkypeName = String.Empty
        End If

        If Not Convert.IsDBNull(SettingsRow("RINGSBEFOREREDIRECT")) Then
            Setups.RingsBeforeRedirect = SettingsRow("RINGSBEFOREREDIRECT")
        Else
            Setups.RingsBeforeRedirect = 0
        End If

        If Not Convert.IsDBNull(SettingsRow("MYPHONEISSMART")) Then
            Setups.MyPhoneIsSmartPhone = SettingsRow("MYPHONEISSMART")
        End If

        If Not Convert.IsDBNull(SettingsRow("SETUPTIMESTAMP")) Then
            Setups.TimeStamp = SettingsRow("SETUPTIMESTAMP")
        Else
            Setups.TimeStamp = String.Empty
        End If

        If Not Convert.IsDBNull(SettingsRow("PBX_MODE")) Then
            ' PBX_MODE drives both flags, keeping PersonalMode the opposite of PBXMode as
            ' ReadLocalSettings does.
            Setups.PBXMode = SettingsRow("PBX_MODE")
            Setups.PersonalMode = Not Setups.PBXMode
        End If
        '
        ' Receive List
        '
        Dim ReceiveListPhoneTable As DataTable
        ReceiveListPhoneTable = DS.Tables("ReceiveList")
        ' Count rows give Count + 1 slots, so the last entry stays Nothing and ends the list when
        ' UpdateReceiveListTable writes it.
        ReDim Setups.receiveList(ReceiveListPhoneTable.Rows.Count)
        '
        ' fill all rows
        '
        For Each SettingsRow In ReceiveListPhoneTable.Rows
            Setups.receiveList(ListReader) = SettingsRow("PHONENUMBER")
            ListReader += 1
        Next

        '
        ' Forward List
        '
        Dim ForwardListPhoneTable As DataTable
        ForwardListPhoneTable = DS.Tables("ForwardList")
        ' Every row is copied, with no limit of five as in ReadLocalSettings. The saved file
        ' therefore holds all rows, but the next local read takes only the first five.
        ReDim Setups.ForwardList(ForwardListPhoneTable.Rows.Count)
        ListReader = 0
        For Each SettingsRow In ForwardListPhoneTable.Rows
            Dim item As ForwardListItem
            item = New ForwardListItem
            '
            ' Set Values FOR EACH item
            '
            item.Name = SettingsRow("NAME")
            item.Phone = SettingsRow("PHONENUMBER")
            ' NAME, PHONENUMBER and SPEEDDIAL must be non-null. A DBNull value cannot convert and
            ' would throw here.
            item.SpeedDial = SettingsRow("SPEEDDIAL")
            If Not Convert.IsDBNull(SettingsRow("SMARTPHONE")) Then
                item.SkypeToPhoneSmartPhone = SettingsRow("SMARTPHONE")
            End If
            '
            ' and add it to the array
            '
            Setups.ForwardList(ListReader) = item
            ListReader += 1
        Next

        '
        ' Set Web Enabled if it's been disabled later
        '
        If Setups.DisableWeb = True Then
            ' A successful download turns web use back on before saving, so SetNewSettings uploads
            ' later changes again.
            Setups.DisableWeb = False
        End If

        ' Saves all three files, including the downloaded TimeStamp, so the next
        ' NewerWebTimeStamps comparison uses it.
        UpdateLocalSettings()
        NotifyObservers()
    End Sub

    '
    ' Update the Web in reponse of an update
    '
    Private Sub UpdateWebSettings()

        ' Copies Setups into the service's own item type. Only these nine fields and the two lists
        ' are sent, and the server reply supplies the new TimeStamp.
        Dim setings As WebSettingsItem = New WebSettingsItem
        '
        ' Prepare items from program setups
        '
        setings.SIMPIN = Setups.SIMPIN
        setings.SkypeToPhoneDisable = Setups.SkypeToPhoneDisable
        setings.RedirectNumber = Setups.RedirectNumber
        setings.ReceiveCallsFromAny = Setups.recieveCallsFromAny
        setings.RedirectonlytoSkype = Setups.RedirectonlytoSkype
        setings.RedirectSkypeName = Setups.redirectSkypeName
        setings.RingsBeforeRedirect = Setups.RingsBeforeRedirect
        setings.MyPhoneIsSmartPhone = Setups.MyPhoneIsSmartPhone
        setings.PBX_Mode = Setups.PBXMode
        '
        ' Populate web arrays
        '
        ReDim setings.ReceiveList(Setups.receiveList.Length)
        ' ReDim with the source length gives one more slot than the source, so after CopyTo the
        ' last web entry is Nothing.
        Setups.receiveList.CopyTo(setings.ReceiveList, 0)
        '
        ' Populate ForwardList
        ' 
        ReDim setings.ForwardList(Setups.ForwardList.Length)
        Dim ForwardListReader As Integer
        For ForwardListReader = 0 To Setups.ForwardList.Length - 1
            ' An entry without a Name is skipped but keeps its index, leaving Nothing at that
            ' position in the uploaded array.
            If Setups.ForwardList(ForwardListReader).Name Is Nothing Then Continue For
            setings.ForwardList(ForwardListReader) = New mserverSettingsWS.ForwardListItem
            setings.ForwardList(ForwardListReader).Name = Setups.ForwardList(ForwardListReader).Name
            setings.ForwardList(ForwardListReader).Phone = Setups.ForwardList(ForwardListReader).Phone
            setings.ForwardList(ForwardListReader).SpeedDial = Setups.ForwardList(ForwardListReader).SpeedDial
            setings.ForwardList(ForwardListReader).SmartPhone = Setups.ForwardList(ForwardListReader).SkypeToPhoneSmartPhone
        Next

        '
        ' Update on Web
        '
        Try
            AddHandler settingsWS.UpdateWebSettingsCompleted, New mserverSettingsWS.UpdateWebSettingsCompletedEventHandler(AddressOf UpdateSettingsCompleted)
            Dim authHeader As New mserverSettingsWS.AuthSOAPHeader
            authHeader.Username = Setups.MyWEBUserName
            authHeader.Password = Setups.MyWEBPassword
            settingsWS.AuthSOAPHeaderValue = authHeader
            settingsWS.UpdateWebSettingsAsync(setings)
        Catch soapExp As SoapException

        End Try
    End Sub

    ''' <summary>
    ''' On success, the server's stamp becomes the local one, so the next timestamp check finds no
    ''' newer web copy. Here the stamp is set only in the loaded document; the next
    ''' UpdateSetupsTable saves it.
    ''' </summary>
    Protected Sub UpdateSettingsCompleted(ByVal Sender As Object, ByVal args As mserverSettingsWS.UpdateWebSettingsCompletedEventArgs)
        RemoveHandler settingsWS.UpdateWebSettingsCompleted, New mserverSettingsWS.UpdateWebSettingsCompletedEventHandler(AddressOf UpdateSettingsCompleted)
        Try
            settingsErrorCode = args.Result.ErrorCode
            If settingsErrorCode = mserverSettingsWS.SettingsErrors.NO_ERROR Then
                Setups.TimeStamp = args.Result.TimeStamp
                UpdateLocalTimeStamp()
                NotifyObservers()
            End If
        Catch Exp As Exception
            settingsErrorCode = mserverSettingsWS.SettingsErrors.EXCEPTION
        Finally
            NotifyObserversForErrors()
        End Try
    End Sub


    ''' <summary>
    ''' Catches every exception raised while starting the call, whereas the other starters catch
    ''' only SoapException.
    ''' </summary>
    Public Sub UpdateWebStatuses(ByVal statuses As String)

        Try
            AddHandler statusesWS.UpdateContactsStatusesCompleted, New mserverStatusesWS.UpdateContactsStatusesCompletedEventHandler(AddressOf WS_UpdateStatusesCompleted)
            Dim authHeader As New mserverStatusesWS.AuthSOAPHeader
            authHeader.Username = Setups.MyWEBUserName
            authHeader.Password = Setups.MyWEBPassword
            statusesWS.AuthSOAPHeaderValue = authHeader
            statusesWS.UpdateContactsStatusesAsync(statuses)
        Catch exp As Exception
            ' do nothing really
        End Try
    End Sub

    Protected Sub WS_UpdateStatusesCompleted(ByVal Sender As Object, ByVal args As mserverStatusesWS.UpdateContactsStatusesCompletedEventArgs)
        RemoveHandler statusesWS.UpdateContactsStatusesCompleted, New mserverStatusesWS.UpdateContactsStatusesCompletedEventHandler(AddressOf WS_UpdateStatusesCompleted)
        Try
            ' A success leaves the previous code as it was. A failure is stored by casting between
            ' the two services' error enums, which maps by numeric value.
            If Not (args.Result = mserverStatusesWS.SettingsErrors.NO_ERROR) Then
                settingsErrorCode = CType(args.Result, mserverSettingsWS.SettingsErrors)
            End If
        Catch Exp As Exception
            settingsErrorCode = mserverSettingsWS.SettingsErrors.EXCEPTION
        Finally
            NotifyObserversForErrors()
        End Try
    End Sub

    Public Sub UpdateWebContacts(ByVal contacts As mserverContactsWS.ContactListItem())

        Try
            AddHandler contactsWS.UpdateContactsStatusesCompleted, New mserverContactsWS.UpdateContactsStatusesCompletedEventHandler(AddressOf WS_UpdateContactsCompleted)
            Dim authHeader As New mserverContactsWS.AuthSOAPHeader
            authHeader.Username = Setups.MyWEBUserName
            authHeader.Password = Setups.MyWEBPassword
            contactsWS.AuthSOAPHeaderValue = authHeader
            contactsWS.UpdateContactsStatusesAsync(contacts)
        Catch soapExp As SoapException

        End Try
    End Sub

    ''' <summary>
    ''' On success, it chains to WS_GenerateContactsFile. A non-success result is not stored, so
    ''' only an exception changes the error code here.
    ''' </summary>
    Protected Sub WS_UpdateContactsCompleted(ByVal Sender As Object, ByVal args As mserverContactsWS.UpdateContactsStatusesCompletedEventArgs)
        RemoveHandler contactsWS.UpdateContactsStatusesCompleted, New mserverContactsWS.UpdateContactsStatusesCompletedEventHandler(AddressOf WS_UpdateContactsCompleted)
        Try
            If args.Result = mserverContactsWS.SettingsErrors.NO_ERROR Then
                WS_GenerateContactsFile()
            End If
        Catch Exp As Exception
            settingsErrorCode = mserverSettingsWS.SettingsErrors.EXCEPTION
        Finally
            NotifyObserversForErrors()
        End Try
    End Sub

    ''' <summary>
    ''' Starts file generation on the server, and WS_GenerateContactsFileCompleted handles the
    ''' outcome. WS_UpdateContactsCompleted does not use the return value.
    ''' </summary>
    Private Function WS_GenerateContactsFile() As Boolean
        Try
            AddHandler contactsWS.GenerateContactsFileCompleted, New mserverContactsWS.GenerateContactsFileCompletedEventHandler(AddressOf WS_GenerateContactsFileCompleted)
            Dim authHeader As New mserverContactsWS.AuthSOAPHeader
            authHeader.Username = Setups.MyWEBUserName
            authHeader.Password = Setups.MyWEBPassword
            contactsWS.AuthSOAPHeaderValue = authHeader
            contactsWS.GenerateContactsFileAsync()
        Catch soapExp As SoapException

        End Try


    End Function

    Protected Sub WS_GenerateContactsFileCompleted(ByVal Sender As Object, ByVal args As mserverContactsWS.GenerateContactsFileCompletedEventArgs)
        RemoveHandler contactsWS.GenerateContactsFileCompleted, New mserverContactsWS.GenerateContactsFileCompletedEventHandler(AddressOf WS_GenerateContactsFileCompleted)
        Try
            ' Uses the same mapping as WS_UpdateStatusesCompleted: a failure is stored by numeric
            ' value and a success leaves the code unchanged.
            If Not (args.Result = mserverContactsWS.SettingsErrors.NO_ERROR) Then
                settingsErrorCode = CType(args.Result, mserverSettingsWS.SettingsErrors)
            End If
        Catch Exp As Exception
            settingsErrorCode = mserverSettingsWS.SettingsErrors.EXCEPTION
        Finally
            NotifyObserversForErrors()
        End Try
    End Sub

    ' Add or remove observers that want to update the display
    ' when the settings change.
    '
    Public Sub AddObserver(ByVal NewObserver As ISettingsView)
        ' List.Add accepts duplicates, so a view added twice is notified twice. RemoveObserver
        ' drops only the first match.
        Observers.Add(NewObserver)
    End Sub

    Public Sub RemoveObserver(ByVal ToRemove As ISettingsView)
        Observers.Remove(ToRemove)
    End Sub

    '
    ' Update each observer when the settings change.
    '
    Private Sub NotifyObservers()
        Dim ViewShownEntity As ISettingsView
        ' Settings go out only while no error is recorded. NotifyObserversForErrors then runs, so
        ' every notification also refreshes the error display.
        For Each ViewShownEntity In Observers
            If Not ViewShownEntity Is Nothing Then
                '
                ' update only if no error
                '
                If settingsErrorCode = mserverSettingsWS.SettingsErrors.NO_ERROR Then
                    ViewShownEntity.UpdateSettings(Setups)
                End If
            End If
        Next
        '
        ' Display any error status
        '
        NotifyObserversForErrors()
    End Sub

    ''' <summary>
    ''' NO_ERROR sends an empty string, which clears a shown error. A code with no Case here sends
    ''' nothing, so views keep their previous message.
    ''' </summary>
    Private Sub NotifyObserversForErrors()
        Dim ViewShowEntity As ISettingsView
        For Each ViewShowEntity In Observers
            If Not ViewShowEntity Is Nothing Then
                Select Case settingsErrorCode
                    Case mserverSettingsWS.SettingsErrors.NO_ERROR
                        ViewShowEntity.DisplayError(String.Empty)
                    Case mserverSettingsWS.SettingsErrors.WRONG_USER_PASS
                        ViewShowEntity.DisplayError("Wrong username or password!")
                    Case mserverSettingsWS.SettingsErrors.NOT_ACTIVATED
                        ViewShowEntity.DisplayError("The account is not activated!")
                    Case mserverSettingsWS.SettingsErrors.EXCEPTION
                        ViewShowEntity.DisplayError("Could not connect to server!")
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Called only from the VersionMode setter, and only when the value actually changes.
    ''' </summary>
    Private Sub NotifyObserversForVersionChange()

        Dim ViewShownEntity As ISettingsView
        For Each ViewShownEntity In Observers
            If Not ViewShownEntity Is Nothing Then
                ViewShownEntity.ChangeVersion(mVersionMode)
            End If
        Next
    End Sub

    '
    ' Update the settings
    '
    Public Sub SetNewSettings(ByVal settings As mySetups)
        ' Structure assignment keeps a copy of the old field values for the rollback below.
        Dim originalSettings As mySetups
        originalSettings = Setups
        Try
            Setups = settings
            UpdateLocalSettings()
        Catch Exp As Exception
            ' Only an exception that escapes UpdateLocalSettings reaches this point. Failures the
            ' table writers catch themselves leave the new settings in place.
            Setups = originalSettings
        End Try

        ' Runs after both success and rollback.
        NotifyObservers()
        '
        ' if the Web is not disabled then update on the Web
        '
        If Setups.DisableWeb = False Then
            ' The proxy is set first, so the upload goes through the new one.
            If Setups.UsingProxy Then
                SetProxy(Setups.PUserName, Setups.PPassword, Setups.HostName, Setups.PortNumber)
            Else
                RemoveProxy()
            End If
            UpdateWebSettings()
        End If
    End Sub

    '
    ' Properties for the setups
    '
    Public Property ReceiveList() As String()
        Get
            ' Returns the array itself, so a caller's edits change Setups directly. The setter
            ' replaces the array without saving or notifying views.
            Return Setups.receiveList
        End Get
        Set(ByVal stringArray As String())
            Setups.receiveList = stringArray
        End Set
    End Property

    ''' <summary>
    ''' True after any web completion has recorded a code other than NO_ERROR. It is cleared only
    ''' when a later settings completion stores NO_ERROR.
    ''' </summary>
    Public ReadOnly Property HasErrors() As Boolean
        Get
            Return (Not (settingsErrorCode = mserverSettingsWS.SettingsErrors.NO_ERROR))
        End Get
    End Property

    Public Property VersionMode() As Byte
        Get
            Return mVersionMode
        End Get
        Set(ByVal Value As Byte)
            ' Observers hear of a version change only when the value differs; setting the same
            ' value does nothing.
            If mVersionMode <> Value Then
                mVersionMode = Value
                NotifyObserversForVersionChange()
            End If
        End Set
    End Property
End Class
End Namespace
