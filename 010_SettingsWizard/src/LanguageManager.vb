' Loads the wizard's localized interface text from XML documents stored as string resources in the
' assembly's "SettingsWizard.Resources". GetInstance creates the single instance on first use, and
' its constructor builds the supported-language list from those resources. Load, by list index or
' by resource key, then parses that language's XML and copies each node's text into structure
' fields, which read-only properties expose. Load must be called before the step, button, error or
' other properties are read; until then their string fields are Nothing. The structures are value
' types, so each property returns a copy, and editing a returned field leaves the stored text
' unchanged.
Imports System.IO
Imports System.Resources
Imports System.Xml
Imports System.Reflection

''' <summary>
''' A single shared instance is enforced by the private constructor plus GetInstance, and
''' NotInheritable stops a subclass from adding another public constructor.
''' </summary>
Public NotInheritable Class LanguageManager
#Region "Members"

    ''' <summary>
    ''' One document is reused by every Load call, and LoadXml replaces its whole content each time.
    ''' </summary>
    Dim LanguageXML As New XmlDocument

    ''' <summary>
    ''' Holds the list index passed to Load, converted to the Language enum. It matches the English
    ''' or Bulgarian members only if the resources enumerate in that same order.
    ''' </summary>
    Dim mSelectedLanguage As Language
    ''' <summary>
    ''' Button captions, filled from the children of root/Buttons.
    ''' </summary>
    Structure Buttons
        Dim Back As String
        ''' <summary>
        ''' Brackets are needed because Next is a Visual Basic keyword.
        ''' </summary>
        Dim [Next] As String

        Dim Skip As String
        Dim Add As String
        Dim Delete As String
        Dim Edit As String
        Dim Finish As String
    End Structure
    ''' <summary>
    ''' Validation and settings messages, filled from root/Errors.
    ''' </summary>
    Structure Errors
        Dim ErrorString As String
        Dim NumberInvalid As String
        Dim NumberEmpty As String
        Dim PINNotConfirmed As String
        Dim PINInvalid As String
        Dim SettingsLoading As String
        Dim SettingsCorrupted As String
    End Structure
    Enum Language
        English = 0
        Bulgarian
    End Enum

    ''' <summary>
    ''' WindowsLanguageName holds the three-character resource key used to fetch the XML.
    ''' LanguageName holds the root/Language/Name text from that XML.
    ''' </summary>
    Structure LanguageInfo
        Dim WindowsLanguageName As String
        Dim LanguageName As String

    End Structure
    Structure Other
        Dim DirectForward As String
        Dim Rings As String
        Dim YourPhone As String
    End Structure
    ''' <summary>
    ''' Title and info text shared by every step, embedded as Base in each step structure.
    ''' </summary>
    Structure StepBase
        Dim Title As String
        Dim Info As String
    End Structure
    Structure StepConfirmation
        Dim Base As StepBase
        Dim FinalConfirmation As String
    End Structure
    Structure StepForwardAfter
        Dim Base As StepBase
        Dim ForwardAfter As String
    End Structure
    Structure StepLanguageSelect
        Dim Base As StepBase
        Dim SelectLanguage As String
    End Structure
    Structure StepPINCode
        Dim Base As StepBase
        Dim PINEnter As String
        Dim PINConfirm As String
    End Structure
    Structure StepPhoneToSkype
        Dim Base As StepBase
        Dim ReceiveAny As String
        Dim ReceiveOnly As String
    End Structure
    Structure StepReceiveList
        Dim Base As StepBase
    End Structure
    Structure StepSkypeToPhone
        Dim Base As StepBase
        Dim ForwardNumber As String
    End Structure
    Structure StepWelcome
        Dim Base As StepBase
    End Structure
    Dim mWButtons As Buttons
    Dim mWErrors As Errors
    Dim mWStepLanguageSelect As StepLanguageSelect
    Dim mWStepWelcome As StepWelcome
    Dim mWStepPINCode As StepPINCode
    Dim mWStepSkypeToPhone As StepSkypeToPhone
    Dim mWStepForwardAfter As StepForwardAfter
    Dim mWStepPhoneToSkype As StepPhoneToSkype
    Dim mWStepReceiveList As StepReceiveList
    Dim mWStepConfirmation As StepConfirmation
    Dim mWOther As Other
    ''' <summary>
    ''' Filled once in the constructor, in the order the resource set enumerates its entries.
    ''' Load(Index) indexes straight into this list.
    ''' </summary>
    Dim mSupportedLanguages As New List(Of LanguageInfo)
    ''' <summary>
    ''' Created lazily on the first GetInstance call and kept for the life of the process.
    ''' </summary>
    Private Shared Instance As LanguageManager = Nothing
#End Region

#Region "Constructor and Singleton"
    Private Sub New()
        GetSupportedLanguages()
    End Sub

    ''' <summary>
    ''' The first call runs the constructor, and with it the full resource scan. Later calls return
    ''' the same object.
    ''' </summary>
    Public Shared Function GetInstance() As LanguageManager
        If Instance Is Nothing Then
            Instance = New LanguageManager()
        End If
        Return Instance
    End Function

#End Region
    ''' <summary>
    ''' Builds a new ResourceManager on each call. GetString returns Nothing for an unknown name and
    ''' throws if the named resource is not a string.
    ''' </summary>
    Private Function GetResource(ByVal Name As String) As String
        Dim rm As New Resources.ResourceManager("SettingsWizard.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Return rm.GetString(Name)
    End Function
    ''' <summary>
    ''' Same resource base as GetResource, but returns the entry as a stream.
    ''' </summary>
    Private Function GetResourceStream(ByVal Name As String) As Stream
        Dim rm As New Resources.ResourceManager("SettingsWizard.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Return rm.GetStream(Name)
    End Function
    ''' <summary>
    ''' Returns an empty string whenever the resource cannot be read, is not well-formed XML, or
    ''' lacks root/Language/Name. A missing node makes InnerText throw, and that exception is caught
    ''' here. GetSupportedLanguages reads the empty result as "not a language resource".
    ''' </summary>
    Private Function GetLanguageName(ByVal Key As String) As String
        Dim XML As New XmlDocument
        ' With no resolver, external DTDs and entities are not fetched while parsing.
        XML.XmlResolver = Nothing
        Dim res As String = String.Empty
        Try
            XML.LoadXml(GetResource(Key))
            res = XML.SelectSingleNode("root/Language/Name").InnerText

        Catch ex As Exception
        End Try
        Return res
    End Function
    ''' <summary>
    ''' An Index outside mSupportedLanguages throws from the list indexer before any XML is read. A
    ''' successful call overwrites every string field, so it can be repeated to switch language.
    ''' </summary>
    Public Sub Load(ByVal Index As Integer)
        mSelectedLanguage = Index

        Dim value As String = mSupportedLanguages(Index).WindowsLanguageName
        Dim LanguageXMLString As String = GetResource(value)
        Try
            LanguageXML.XmlResolver = Nothing
            LanguageXML.LoadXml(LanguageXMLString)
        Catch ex As Exception
            ' A resource that does not parse as XML asks the application to exit instead of
            ' raising the exception.
            System.Windows.Forms.Application.Exit()
        End Try

        ' Every element read below must exist under root/Steps, root/Buttons, root/Errors and
        ' root/Other. SelectSingleNode returns Nothing for a missing one, and reading its
        ' InnerText then throws.
        Dim WizardData As XmlNode = LanguageXML.SelectSingleNode("root/Steps")

        mWStepLanguageSelect.Base.Title = WizardData.SelectSingleNode("LanguageTitle").InnerText
        mWStepLanguageSelect.Base.Info = WizardData.SelectSingleNode("LanguageInfo").InnerText
        mWStepLanguageSelect.SelectLanguage = WizardData.SelectSingleNode("LanguageSelect").InnerText

        mWStepWelcome.Base.Title = WizardData.SelectSingleNode("WelcomeTitle").InnerText
        mWStepWelcome.Base.Info = WizardData.SelectSingleNode("WelcomeInfo").InnerText

        mWStepPINCode.Base.Title = WizardData.SelectSingleNode("PINCodeSetTitle").InnerText
        mWStepPINCode.Base.Info = WizardData.SelectSingleNode("PINCodeSetInfo").InnerText
        mWStepPINCode.PINEnter = WizardData.SelectSingleNode("PINCodeEnterPin").InnerText
        mWStepPINCode.PINConfirm = WizardData.SelectSingleNode("PINCodeConfirmPin").InnerText

        mWStepSkypeToPhone.Base.Title = WizardData.SelectSingleNode("SkypeToPhoneSetTitle").InnerText
        mWStepSkypeToPhone.Base.Info = WizardData.SelectSingleNode("SkypeToPhoneSetInfo").InnerText
        mWStepSkypeToPhone.ForwardNumber = WizardData.SelectSingleNode("SkypeToPhoneForwardLabel").InnerText

        mWStepForwardAfter.Base.Title = WizardData.SelectSingleNode("ForwardAfterSetTitle").InnerText
        mWStepForwardAfter.Base.Info = WizardData.SelectSingleNode("ForwardAfterSetInfo").InnerText
        mWStepForwardAfter.ForwardAfter = WizardData.SelectSingleNode("ForwardAfterLabel").InnerText

        mWStepPhoneToSkype.Base.Title = WizardData.SelectSingleNode("PhoneToSkypeTitle").InnerText
        mWStepPhoneToSkype.Base.Info = WizardData.SelectSingleNode("PhoneToSkypeInfo").InnerText
        mWStepPhoneToSkype.ReceiveAny = WizardData.SelectSingleNode("PhoneToSkypeReceiveAny").InnerText
        mWStepPhoneToSkype.ReceiveOnly = WizardData.SelectSingleNode("PhoneToSkypeReceiveOnly").InnerText

        mWStepReceiveList.Base.Title = WizardData.SelectSingleNode("AddReceiveNumberTitle").InnerText
        mWStepReceiveList.Base.Info = WizardData.SelectSingleNode("AddReceiveNumberInfo").InnerText

        mWStepConfirmation.Base.Title = WizardData.SelectSingleNode("FinalConfirmationTitle").InnerText
        mWStepConfirmation.Base.Info = WizardData.SelectSingleNode("FinalConfirmationInfo").InnerText
        mWStepConfirmation.FinalConfirmation = WizardData.SelectSingleNode("FinalConfirmationMessage").InnerText

        ' This local shadows the Buttons structure name only within this method.
        Dim Buttons As XmlNode = LanguageXML.SelectSingleNode("root/Buttons")

        mWButtons.Back = Buttons.SelectSingleNode("Back").InnerText
        mWButtons.[Next] = Buttons.SelectSingleNode("Next").InnerText
        mWButtons.Skip = Buttons.SelectSingleNode("Skip").InnerText
        mWButtons.Add = Buttons.SelectSingleNode("Add").InnerText
        mWButtons.Delete = Buttons.SelectSingleNode("Delete").InnerText
        mWButtons.Edit = Buttons.SelectSingleNode("Edit").InnerText
        mWButtons.Finish = Buttons.SelectSingleNode("Finish").InnerText

        Dim Errors As XmlNode = LanguageXML.SelectSingleNode("root/Errors")

        mWErrors.ErrorString = Errors.SelectSingleNode("ErrorString").InnerText
        mWErrors.NumberInvalid = Errors.SelectSingleNode("NumberInvalid").InnerText
        mWErrors.NumberEmpty = Errors.SelectSingleNode("NumberEmpty").InnerText
        mWErrors.PINNotConfirmed = Errors.SelectSingleNode("PINNotConfirmed").InnerText
        mWErrors.PINInvalid = Errors.SelectSingleNode("PINInvalid").InnerText
        mWErrors.SettingsLoading = Errors.SelectSingleNode("SettingsLoading").InnerText
        mWErrors.SettingsCorrupted = Errors.SelectSingleNode("SettingsCorrupted").InnerText

        Dim Other As XmlNode = LanguageXML.SelectSingleNode("root/Other")

        mWOther.DirectForward = Other.SelectSingleNode("DirectForward").InnerText
        mWOther.Rings = Other.SelectSingleNode("Rings").InnerText
        mWOther.YourPhone = Other.SelectSingleNode("YourPhone").InnerText


    End Sub
    ''' <summary>
    ''' Linear search for the first entry whose key equals the argument exactly (case-sensitive).
    ''' For example, if the list holds key A at 0 and key B at 1, Load("B") calls Load(1) and
    ''' returns True. An unmatched key returns False and leaves the previously loaded text in place.
    ''' </summary>
    Public Function Load(ByVal WindowsLanguageName As String) As Boolean
        For i As Integer = 0 To mSupportedLanguages.Count - 1
            If mSupportedLanguages(i).WindowsLanguageName = WindowsLanguageName Then
                Load(i)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Enumerates the resource set for the current UI culture, passing True to create it if not yet
    ''' loaded and True to fall back to parent cultures. Only keys exactly three characters long are
    ''' candidates. Each candidate is fully parsed by GetLanguageName and kept only if it yields a
    ''' non-empty display name, so non-string or non-language three-character resources are dropped.
    ''' </summary>
    Private Sub GetSupportedLanguages()
        Dim ResourceName As String
        Dim Manager As ResourceManager = New ResourceManager("SettingsWizard.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Dim ResourceSet As System.Resources.ResourceSet = Manager.GetResourceSet(System.Windows.Forms.Application.CurrentCulture, True, True)
        Dim resourceReader As System.Collections.IDictionaryEnumerator = ResourceSet.GetEnumerator()
        Dim i As Integer = 0
        While resourceReader.MoveNext()
            ResourceName = resourceReader.Key
            If ResourceName.Length = 3 Then
                Dim LangName As String = GetLanguageName(ResourceName)
                If LangName <> String.Empty Then
                    Dim LangDetail As New LanguageInfo
                    LangDetail.LanguageName = LangName
                    LangDetail.WindowsLanguageName = ResourceName
                    mSupportedLanguages.Add(LangDetail)
                End If
            End If
        End While

    End Sub
#Region "Properties"
    ''' <summary>
    ''' Returns the stored index as an Integer, 0 before any Load.
    ''' </summary>
    Public ReadOnly Property SelectedLanguage() As Integer
        Get
            Return mSelectedLanguage
        End Get
    End Property
    ''' <summary>
    ''' Each W property returns a copy of its structure as filled by the last Load.
    ''' </summary>
    Public ReadOnly Property WStepLanguageSelect() As StepLanguageSelect
        Get
            Return mWStepLanguageSelect
        End Get
    End Property
    Public ReadOnly Property WStepWelcome() As StepWelcome
        Get
            Return mWStepWelcome
        End Get
    End Property
    Public ReadOnly Property WStepPinCode() As StepPINCode
        Get
            Return mWStepPINCode
        End Get
    End Property
    Public ReadOnly Property WStepSkypeToPhone() As StepSkypeToPhone
        Get
            Return mWStepSkypeToPhone
        End Get
    End Property
    Public ReadOnly Property WStepForwardAfter() As StepForwardAfter
        Get
            Return mWStepForwardAfter
        End Get
    End Property
    Public ReadOnly Property WStepPhoneToSkype() As StepPhoneToSkype
        Get
            Return mWStepPhoneToSkype
        End Get
    End Property
    Public ReadOnly Property WStepReceiveList() As StepReceiveList
        Get
            Return mWStepReceiveList
        End Get
    End Property
    Public ReadOnly Property WStepConfirmation() As StepConfirmation
        Get
            Return mWStepConfirmation
        End Get
    End Property

    Public ReadOnly Property WButtons() As Buttons
        Get
            Return mWButtons
        End Get
    End Property
    Public ReadOnly Property WErrors() As Errors
        Get
            Return mWErrors
        End Get
    End Property
    Public ReadOnly Property WOther() As Other
        Get
            Return mWOther
        End Get
    End Property
    ''' <summary>
    ''' Returns the live list, not a copy. Adding, removing or reordering entries changes what
    ''' Load(Index) and Load(String) resolve to.
    ''' </summary>
    Public ReadOnly Property SupportedLanguages() As List(Of LanguageInfo)
        Get
            Return mSupportedLanguages
        End Get
    End Property
#End Region


End Class
