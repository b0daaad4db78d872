Namespace VelvaVan.Skype
    ''' <summary>
    ''' Keeps the Skype contact list: asks Skype for the friends and their details, reads the USERS
    ''' and USER replies, and gives every contact a speed dial. New speed dials go above the
    ''' highest one used (AscendingAssign); CompactContacts renumbers all from the first free one
    ''' (CompactAssign). Speed dials are numbered from 100 and fit in a byte.
    ''' </summary>
    Public Class ContactManager
        Private Const SPEED_DIALS As Integer = 256
        Private Shared ReadOnly ContactProperties() As String = {"FULLNAME", "DISPLAYNAME", "ONLINESTATUS", "SPEEDDIAL"}

        Private mCommunicator As ICommunicator
        Private mContacts As New List(Of SkypeUser)
        Private mPropertiesMissing As New Dictionary(Of String, Integer)
        Private mChangedSpeedDials As New List(Of SkypeUser)
        Private mFilling As Boolean

        Public CurrentHandle As String = String.Empty

        Public Event ContactAdded As ContactEventHandler
        Public Event ContactChanged As ContactEventHandler
        Public Event ContactRemoved As ContactEventHandler
        Public Event ContactsLoaded(ByVal Sender As Object, ByVal e As EventArgs)

        Public Sub New(ByVal Communicator As ICommunicator)
            mCommunicator = Communicator
        End Sub

        ''' <summary>
        ''' The contacts in the order Skype listed them; a removed contact leaves Nothing.
        ''' </summary>
        Public ReadOnly Property SkypeContacts() As SkypeUser()
            Get
                Return mContacts.ToArray()
            End Get
        End Property

        ''' <summary>
        ''' Reads the list again, so every contact is added anew, also after a reconnect.
        ''' </summary>
        Public Sub StartFill()
            mContacts.Clear()
            mPropertiesMissing.Clear()
            mFilling = True
            mCommunicator.Send("SEARCH FRIENDS")
        End Sub

        Public Function GetHandle(ByVal SpeedDial As Int32) As String
            Dim contact As SkypeUser = Find(Function(u) u.SpeedDial = SpeedDial.ToString())
            If contact Is Nothing Then Return String.Empty
            Return contact.Handle
        End Function

        ''' <summary>
        ''' Writes the speed dials given since the last save to Skype.
        ''' </summary>
        Public Sub Save()
            For Each contact As SkypeUser In mChangedSpeedDials
                mCommunicator.Send("SET USER " & contact.Handle & " SPEEDDIAL " & contact.SpeedDial)
            Next
            mChangedSpeedDials.Clear()
        End Sub

        ''' <summary>
        ''' Numbers all contacts again from the first free speed dial, and adds each anew.
        ''' </summary>
        Public Sub CompactContacts()
            Dim numbering As New CompactAssign(New BitArray(SPEED_DIALS))
            For Each contact As SkypeUser In mContacts
                If contact Is Nothing Then Continue For
                GiveSpeedDial(contact, numbering)
                RaiseEvent ContactAdded(Me, New ContactEventArgs(contact))
            Next
            Save()
        End Sub

        ''' <summary>
        ''' Reads "USERS handle1, handle2, ..." and asks for the details of each new contact.
        ''' </summary>
        Public Sub ReadContactList(ByVal message As String)
            For Each listed As String In message.Substring("USERS ".Length).Split(","c)
                Dim handle As String = listed.Trim()
                If handle <> String.Empty AndAlso Find(Function(u) u.Handle = handle) Is Nothing Then
                    AskDetails(handle)
                End If
            Next
            CheckLoaded()
        End Sub

        ''' <summary>
        ''' Reads "USER handle PROPERTY value". A contact is added once all its details have
        ''' arrived; later changes raise ContactChanged. BUDDYSTATUS 3 makes a user a contact and 1
        ''' removes one; with AutoAdd, a user asking to be added (BUDDYSTATUS 2) is added.
        ''' </summary>
        Public Sub ReadContact(ByVal message As String, ByVal AutoAdd As Boolean)
            Dim parts() As String = message.Split(New Char() {" "c}, 4)
            If parts.Length < 3 Then Exit Sub
            Dim handle As String = parts(1)
            Dim value As String = If(parts.Length = 4, parts(3), String.Empty)
            Dim contact As SkypeUser = Find(Function(u) u.Handle = handle)

            If parts(2) = "BUDDYSTATUS" Then
                If value = "3" AndAlso contact Is Nothing AndAlso Not mPropertiesMissing.ContainsKey(handle) Then
                    AskDetails(handle)
                ElseIf value = "1" AndAlso contact IsNot Nothing Then
                    mContacts(mContacts.IndexOf(contact)) = Nothing
                    RaiseEvent ContactRemoved(Me, New ContactEventArgs(contact))
                ElseIf value = "2" AndAlso contact Is Nothing AndAlso AutoAdd Then
                    mCommunicator.Send("SET USER " & handle & " BUDDYSTATUS 2")
                End If
                Exit Sub
            End If
            If contact Is Nothing Then Exit Sub

            Select Case parts(2)
                Case "FULLNAME"
                    contact.FullName = value
                Case "DISPLAYNAME"
                    contact.DisplayName = value
                Case "ONLINESTATUS"
                    contact.OnlineStatus = ParseStatus(value)
                Case "SPEEDDIAL"
                    contact.SpeedDial = value
                Case Else
                    Exit Sub
            End Select
            If mPropertiesMissing.ContainsKey(handle) Then
                mPropertiesMissing(handle) -= 1
                If mPropertiesMissing(handle) = 0 Then
                    mPropertiesMissing.Remove(handle)
                    If Not mFilling AndAlso contact.SpeedDial = String.Empty Then
                        GiveSpeedDial(contact, UsedNumbering())
                        Save()
                    End If
                    RaiseEvent ContactAdded(Me, New ContactEventArgs(contact))
                    CheckLoaded()
                End If
            Else
                RaiseEvent ContactChanged(Me, New ContactEventArgs(contact))
            End If
        End Sub

        Private Sub AskDetails(ByVal handle As String)
            Dim contact As New SkypeUser
            contact.Handle = handle
            mContacts.Add(contact)
            mPropertiesMissing(handle) = ContactProperties.Length
            For Each contactProperty As String In ContactProperties
                mCommunicator.Send("GET USER " & handle & " " & contactProperty)
            Next
        End Sub

        ''' <summary>
        ''' Once every contact's details have arrived, the contacts without a speed dial get one
        ''' above those used, and the list is loaded.
        ''' </summary>
        Private Sub CheckLoaded()
            If Not mFilling OrElse mPropertiesMissing.Count > 0 Then Exit Sub
            mFilling = False
            Dim numbering As AscendingAssign = UsedNumbering()
            For Each contact As SkypeUser In mContacts
                If contact IsNot Nothing AndAlso contact.SpeedDial = String.Empty Then
                    GiveSpeedDial(contact, numbering)
                    RaiseEvent ContactChanged(Me, New ContactEventArgs(contact))
                End If
            Next
            Save()
            RaiseEvent ContactsLoaded(Me, EventArgs.Empty)
        End Sub

        Private Function UsedNumbering() As AscendingAssign
            Dim numbering As New AscendingAssign(New BitArray(SPEED_DIALS))
            For Each contact As SkypeUser In mContacts
                Dim used As Integer
                If contact IsNot Nothing AndAlso Integer.TryParse(contact.SpeedDial, used) AndAlso used >= 100 AndAlso used < SPEED_DIALS Then
                    numbering.Item(used) = True
                End If
            Next
            Return numbering
        End Function

        Private Sub GiveSpeedDial(ByVal contact As SkypeUser, ByVal numbering As Object)
            Dim number As Integer = numbering.NextFree()
            numbering.Item(number) = True
            contact.SpeedDial = number.ToString()
            mChangedSpeedDials.Add(contact)
        End Sub

        Private Function Find(ByVal match As Predicate(Of SkypeUser)) As SkypeUser
            For Each contact As SkypeUser In mContacts
                If contact IsNot Nothing AndAlso match(contact) Then Return contact
            Next
            Return Nothing
        End Function

        Private Shared Function ParseStatus(ByVal status As String) As SkypeOnlineStatus
            Select Case status
                Case "ONLINE" : Return SkypeOnlineStatus.osOnline
                Case "SKYPEME" : Return SkypeOnlineStatus.osSkypeMe
                Case "AWAY" : Return SkypeOnlineStatus.osAway
                Case "NA" : Return SkypeOnlineStatus.osNotAvaliable
                Case "DND" : Return SkypeOnlineStatus.osDoNotDisturb
                Case "INVISIBLE" : Return SkypeOnlineStatus.osInvisible
                Case "SKYPEOUT" : Return SkypeOnlineStatus.osSkypeOut
                Case "OFFLINE" : Return SkypeOnlineStatus.osOffline
                Case Else : Return SkypeOnlineStatus.osUnknown
            End Select
        End Function
    End Class
End Namespace
