Namespace VelvaVan.Skype
    ''' <summary>
    ''' Asks Skype for the signed-in user's profile and reads the PROFILE and CURRENTUSERHANDLE
    ''' replies. ProfileLoaded is raised once all four parts have arrived; a later PSTN_BALANCE
    ''' that differs raises SkypeOutCreditChanged.
    ''' </summary>
    Public Class ProfileManager
        Private Const PROFILE_PARTS As Integer = 4

        Private mCommunicator As ICommunicator
        Private mProfile As New SkypeProfile
        Private mPartsMissing As Integer = PROFILE_PARTS

        Public Event ProfileLoaded(ByVal Sender As Object, ByVal e As EventArgs)
        Public Event SkypeOutCreditChanged(ByVal Sender As Object, ByVal e As EventArgs)

        Public Sub New(ByVal Communicator As ICommunicator)
            mCommunicator = Communicator
        End Sub

        Public ReadOnly Property Profile() As SkypeProfile
            Get
                Return mProfile
            End Get
        End Property

        Public Sub GetProfile()
            mPartsMissing = PROFILE_PARTS
            mCommunicator.Send("GET CURRENTUSERHANDLE")
            mCommunicator.Send("GET PROFILE FULLNAME")
            mCommunicator.Send("GET PROFILE PSTN_BALANCE")
            mCommunicator.Send("GET PROFILE PSTN_BALANCE_CURRENCY")
        End Sub

        ''' <summary>
        ''' Reads "CURRENTUSERHANDLE handle" and "PROFILE property value".
        ''' </summary>
        Public Sub ReadProfile(ByVal message As String)
            ' Split into at most three parts so a value containing spaces stays whole in parts(2);
            ' "PROFILE FULLNAME Ann Lee" gives parts(2) = "Ann Lee".
            Dim parts() As String = message.Split(New Char() {" "c}, 3)
            If parts(0) = "CURRENTUSERHANDLE" Then
                ' The handle is everything after the keyword, trimmed; a bare "CURRENTUSERHANDLE"
                ' stores an empty handle and still counts as a reply.
                mProfile.Handle = message.Substring(parts(0).Length).Trim()
            ElseIf parts.Length >= 2 Then
                Dim value As String = If(parts.Length = 3, parts(2), String.Empty)
                Select Case parts(1)
                    Case "FULLNAME"
                        mProfile.FullName = value
                    Case "PSTN_BALANCE_CURRENCY"
                        mProfile.PSTNBalanceCurrency = value
                    Case "PSTN_BALANCE"
                        Dim balance As Double
                        ' Invariant culture makes "12.50" parse the same in any locale; if parsing
                        ' fails, TryParse leaves balance at 0, and 0 is stored.
                        Double.TryParse(value, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, balance)
                        ' A change is reported only once loading has finished: a stored 100
                        ' followed by a reply of 150 raises SkypeOutCreditChanged, while the first
                        ' balance reply during loading never does.
                        Dim changed As Boolean = mPartsMissing = 0 AndAlso balance <> mProfile.PSTNBalance
                        mProfile.PSTNBalance = balance
                        If changed Then RaiseEvent SkypeOutCreditChanged(Me, EventArgs.Empty)
                    Case Else
                        Exit Sub
                End Select
            Else
                Exit Sub
            End If
            ' Only recognised replies reach this point. Counting stops at zero, so later updates
            ' never raise ProfileLoaded again, and a repeated reply counts twice toward the four.
            If mPartsMissing > 0 Then
                mPartsMissing -= 1
                If mPartsMissing = 0 Then RaiseEvent ProfileLoaded(Me, EventArgs.Empty)
            End If
        End Sub
    End Class
End Namespace
