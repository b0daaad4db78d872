' Handles the settings form's PBX forward list, connection, proxy and web-account controls. The
' five PBX name and phone rows are checked by ValidatePBXPhones and then copied, without gaps,
' into mModel.Setups.ForwardList by ApplyForwardList. Most other handlers only enable btnApply, so
' any edit makes Apply available. The form shares one model, set through SetModel, which must be
' assigned before the forward list, device-connect or web-settings code runs.
' LoadConnectionSettings fills the audio and serial combos that btnDeviceConnect_Click later
' reads.
Namespace VelvaVan
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form
    Implements ISettingsView

    ''' <summary>
    ''' Checks rows 1 to 5 in order and stops at the first fault, so at most one error marker shows
    ''' at a time. It returns True only when every row is either fully blank or has a name and a
    ''' valid phone.
    ''' </summary>
    Private Function ValidatePBXPhones() As Boolean

        Dim myPhone As TextBox
        Dim myName As TextBox

        ' Markers from an earlier check are removed first, so a row the user has corrected no
        ' longer keeps its old error.
        ClearAllPBXErrors()

        For i As Integer = 1 To 5

            ' Each control is found by a name built from the index, so i = 3 gives "tbPBXPhone3".
            ' If a designer control is renamed, the lookup yields Nothing and the later .Text
            ' access throws.
            myPhone = CType(panelPBXMode.Controls("tbPBXPhone" & i.ToString), TextBox)
            myName = CType(panelPBXMode.Controls("tbPBXName" & i.ToString), TextBox)

            ' A row with both fields blank, or holding only spaces, is an unused slot and is
            ' allowed.
            If myName.Text.Trim = String.Empty AndAlso myPhone.Text.Trim = String.Empty Then
                Continue For
            End If

            If myName.Text.Trim = String.Empty Then
                epPhone.SetError(myName, "Please specify Name!")
                Return False
            End If

            If myPhone.Text.Trim = String.Empty Then
                epPhone.SetError(myPhone, "Please specify Phone!")
                Return False
            End If

            If IsPhoneValid(myPhone.Text) = False Then
                epPhone.SetError(myPhone, "Invalid Phone!")
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Adds tb_TextChanged to all ten PBX text boxes. Each call adds another subscription, so
    ''' calling this more than once makes the handler run several times per edit.
    ''' </summary>
    Private Sub InitPBXFields()

        For i As Integer = 1 To 5
            AddHandler CType(panelPBXMode.Controls("tbPBXName" & i.ToString), TextBox).TextChanged, AddressOf tb_TextChanged
            AddHandler CType(panelPBXMode.Controls("tbPBXPhone" & i.ToString), TextBox).TextChanged, AddressOf tb_TextChanged
        Next

    End Sub

    Private Sub ApplyForwardList()

        Dim i As Integer
        Dim j As Integer

        ' While the PBX panel is disabled, nothing is written and stale error markers are cleared.
        If panelPBXMode.Enabled = False Then
            ClearAllPBXErrors()
            Exit Sub
        End If

        ' If validation fails, the model's list is left untouched and the first faulty box keeps
        ' its marker.
        If ValidatePBXPhones() = False Then
            Exit Sub
        End If

        j = 0
        ' ReDim without Preserve discards the earlier list. An upper bound of 5 gives indices 0 to
        ' 5, and only the indices below the final j are filled.
        ReDim mModel.Setups.ForwardList(5)

        For i = 1 To 5

            ' Filled rows are packed from index 0 while SpeedDial keeps the row number. For
            ' example, if only rows 2 and 4 are filled, index 0 gets row 2 with SpeedDial 2 and
            ' index 1 gets row 4 with SpeedDial 4. The stored text is not trimmed.
            If panelPBXMode.Controls("tbPBXName" & i.ToString).Text.Trim <> "" AndAlso panelPBXMode.Controls("tbPBXPhone" & i.ToString).Text.Trim <> "" Then

                mModel.Setups.ForwardList(j).Name = panelPBXMode.Controls("tbPBXName" & i.ToString).Text
                mModel.Setups.ForwardList(j).Phone = panelPBXMode.Controls("tbPBXPhone" & i.ToString).Text
                mModel.Setups.ForwardList(j).SkypeToPhoneSmartPhone = CType(panelPBXMode.Controls("chbMyPhoneIsSmart" & i.ToString), CheckBox).Checked
                mModel.Setups.ForwardList(j).SpeedDial = i
                j = j + 1

            Else

                'updating empty cells
                panelPBXMode.Controls("tbPBXPhone" & i.ToString).Text = ""
                ' A row that held only spaces is reset to truly blank. This raises TextChanged on
                ' those boxes through the handlers added in InitPBXFields.
                panelPBXMode.Controls("tbPBXName" & i.ToString).Text = ""

            End If

        Next i

    End Sub

    Private Sub btnPlusMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlusMessage.Click
        frmPlusMessage.ShowDialog()
    End Sub

    Private Sub btnProMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProMessage.Click
        frmPBXMessage.ShowDialog()
    End Sub

    ''' <summary>
    ''' Must be called before ApplyForwardList, btnDeviceConnect_Click or btnGetWebSettings_Click,
    ''' because all of them use mModel directly.
    ''' </summary>
    Public Sub SetModel(ByVal Model As ProgramInits)

        mModel = Model

    End Sub

    Private Sub cbDisableWeb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDisableWeb.CheckedChanged
        ' The web credential fields and the fetch button are usable only while web access is not
        ' disabled.
        txtWEBUserName.Enabled = (cbDisableWeb.Checked = False)
        txtWEBPassword.Enabled = (cbDisableWeb.Checked = False)
        btnGetWebSettings.Enabled = (cbDisableWeb.Checked = False)

        btnApply.Enabled = True
    End Sub

    Private Sub txtHost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHost.TextChanged
        btnApply.Enabled = True
    End Sub

    Private Sub txtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this radio becomes checked and when it is unchecked by
    ''' another radio in its group, so the Else branch is the one that turns the proxy fields on.
    ''' </summary>
    Private Sub rbNotUsingProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNotUsingProxy.CheckedChanged

        If rbNotUsingProxy.Checked Then

            btnApply.Enabled = True

            txtHost.Enabled = False
            txtPort.Enabled = False
            txtPUserName.Enabled = False
            txtPPassword.Enabled = False

        Else

            btnApply.Enabled = True

            txtHost.Enabled = True
            txtPort.Enabled = True
            txtPUserName.Enabled = True
            txtPPassword.Enabled = True

        End If

        btnApply.Enabled = True

    End Sub

    Private Sub txtPUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPUserName.TextChanged
        btnApply.Enabled = True
    End Sub

    Private Sub txtPPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPPassword.TextChanged
        btnApply.Enabled = True
    End Sub

    Private Sub frmSettings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The redraw on close happens only when RedrawMySettings was set during the session.
        If RedrawMySettings Then
            ActualUpdate(SettingsToRedraw)
        End If
    End Sub

    Private Sub LoadConnectionSettings()

        Dim lstDevices As List(Of String) = Audio.GetAudioDevices()

        cbAudioDevices.Items.Clear()
        For Each lstDevice As String In lstDevices
            cbAudioDevices.Items.Add(lstDevice)
        Next
        ' A placeholder item keeps the list non-empty, so setting SelectedIndex to 0 does not
        ' throw on a machine with no devices.
        If cbAudioDevices.Items.Count = 0 Then
            cbAudioDevices.Items.Add("No Audio Found")
        End If
        ' Moving from index -1 after Clear to 0 raises SelectedIndexChanged, which also enables
        ' Apply.
        cbAudioDevices.SelectedIndex = 0
        lstDevices = Nothing
        cbSerialPorts.Items.Clear()
        cbSerialPorts.Items.AddRange(System.IO.Ports.SerialPort.GetPortNames())
        If cbSerialPorts.Items.Count = 0 Then
            cbSerialPorts.Items.Add("No Devices")
        End If
        cbSerialPorts.SelectedIndex = 0
    End Sub

    Private Sub btnSoundRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundRefresh.Click
        LoadConnectionSettings()
    End Sub

    Private Sub rbAutodetect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAutodetect.CheckedChanged
        btnApply.Enabled = True
        gbManualConnect.Enabled = False
    End Sub

    Private Sub rbManualDetect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbManualDetect.CheckedChanged
        btnApply.Enabled = True
        gbManualConnect.Enabled = True
    End Sub

    Private Sub cbSerialPorts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSerialPorts.SelectedIndexChanged
        btnApply.Enabled = True
    End Sub
    Private Sub cbAudioDevices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAudioDevices.SelectedIndexChanged
        btnApply.Enabled = True
    End Sub
    Private Sub btnDeviceConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceConnect.Click
        Try
            ' The choice is stored in the model before connecting, so it is kept even if
            ' ConnectVelvavan throws. Any exception is shown in full.
            mModel.UpdateManualConnection(cbSerialPorts.SelectedItem.ToString, cbAudioDevices.SelectedItem.ToString)
            ' The selected texts, including a placeholder such as "No Devices", are passed
            ' unchanged. A Nothing selection makes ToString throw, and the Catch below reports it.
            MainForm.ConnectVelvavan(cbSerialPorts.SelectedItem.ToString, cbAudioDevices.SelectedItem.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnGetWebSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetWebSettings.Click
        ' The plain user name is kept next to its encrypted form. Both are encrypted as UTF-16
        ' text with the public key from the resources.
        mModel.Setups.MyWEBPlainUserName = txtWEBUserName.Text

        mModel.Setups.MyWEBUserName = ServiceEncryptor.EncryptData(txtWEBUserName.Text, New System.Text.UnicodeEncoding(), My.Resources.PublicKey)
        ' The mask text means the stored password is unchanged. Only newly typed text is
        ' encrypted, and the box then shows the mask again, so pressing the button again does not
        ' re-encrypt the mask itself.
        If txtWEBPassword.Text <> "********" Then
            mModel.Setups.MyWEBPassword = ServiceEncryptor.EncryptData(txtWEBPassword.Text, New System.Text.UnicodeEncoding(), My.Resources.PublicKey)
            txtWEBPassword.Text = "********"
        End If
        ' The redraw flag is set before the web settings are fetched into the model.
        EnforceRedraw = True
        mModel.PopulateWebSettings()
    End Sub

    Private Sub txtRedirectSkypeName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRedirectSkypeName.TextChanged
        btnApply.Enabled = True
    End Sub

    Private Sub btnReorderContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReorderContacts.Click
        MainForm.CompactContacts()
    End Sub


    Private Sub chbAuthoAddToContacts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbAuthoAddToContacts.CheckedChanged
        btnApply.Enabled = True
    End Sub

    Private Sub chbSMSAccesDisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbSMSAccesDisable.CheckedChanged
        btnApply.Enabled = True
    End Sub

    Private Sub chbSkypeAccesDisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbSkypeAccesDisable.CheckedChanged
        btnApply.Enabled = True
    End Sub

    Private Sub btnSetAuthorizationMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
End Namespace
