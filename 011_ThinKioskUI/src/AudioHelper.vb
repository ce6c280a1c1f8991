' Keeps one form's audio controls in step with the system audio devices exposed by AudioDevices,
' in both directions. Initialize binds the class to a window, fills the device combo, wires the
' form's ribbon and status-bar controls and the AudioDevices events, and selects the default
' device. LoadFromProfile then chooses which controls show. User actions and hotkeys write volume,
' mute, role and selection to the selected device, and device events write back through
' SyncControlsToSelectedDevice. All state is shared, and every entry point first checks hostWindow
' and marshals to the form's thread before touching controls.
Imports DevExpress.XtraBars
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.Common.Hardware

Friend NotInheritable Class AudioHelper

    ''' <summary>
    ''' The one form whose controls are driven. Nothing means not initialized or already disposed,
    ''' and every handler returns early in that case.
    ''' </summary>
    Private Shared hostWindow As frmWindow = Nothing
    ''' <summary>
    ''' Set by LoadFromProfile. When True, SyncControlsToSelectedDevice replaces the volume ribbon
    ''' group's caption with the device description and type.
    ''' </summary>
    Private Shared useGroupName As Boolean = False

#Region " Initialize / Dispose "

    Public Shared Sub Initialize(ByVal owner As frmWindow)

        ' Calling again with the window already bound does nothing, so handlers are never attached
        ' twice to the same form.
        If owner Is Nothing OrElse owner.Equals(hostWindow) Then Return

        ' Detaches every handler from any previously bound window before switching to the new one.
        Dispose()

        hostWindow = owner

        hostWindow.repoComboAudioDevice.Items.Clear()

        ' Outputs are added first and inputs after, so the combo lists every Out device ahead of
        ' every In device. AudioDevices_DeviceAdded keeps this order when inserting.
        For Each dev In AudioDevices.Devices
            If dev.Type = AudioDeviceType.Out Then
                hostWindow.repoComboAudioDevice.Items.Add(dev)
            End If
        Next

        For Each dev In AudioDevices.Devices
            If dev.Type = AudioDeviceType.In Then
                hostWindow.repoComboAudioDevice.Items.Add(dev)
            End If
        Next

        AddHandler hostWindow.FormClosed, AddressOf OnHostWindowClosed
        AddHandler hostWindow.bbiAudioDeviceSettings.ItemClick, AddressOf OnButtonDeviceSettingsClick
        AddHandler hostWindow.beiAudioDevice.EditValueChanged, AddressOf OnRibbonComboBoxValueChanged
        AddHandler hostWindow.bbiMuteVolume.ItemClick, AddressOf OnButtonMuteClick
        AddHandler hostWindow.beiVolume.EditValueChanged, AddressOf OnRibbonTrackBarValueChanged
        AddHandler hostWindow.bbiAudioDeviceStatus.EditValueChanged, AddressOf OnStatusComboBoxValueChanged
        AddHandler hostWindow.bbiStatusSound.EditValueChanged, AddressOf OnStatusTrackBarValueChanged
        AddHandler hostWindow.menuVolumeSetSystemDefault.ItemClick, AddressOf OnMenuSetDefaultRoleClick
        AddHandler hostWindow.menuVolumeSetCommDefault.ItemClick, AddressOf OnMenuSetCommunicationsRoleClick

        AddHandler AudioDevices.SelectedDeviceChanged, AddressOf AudioDevices_SelectedDeviceChanged
        AddHandler AudioDevices.VolumeChanged, AddressOf AudioDevices_VolumeChanged
        AddHandler AudioDevices.DeviceAdded, AddressOf AudioDevices_DeviceAdded
        AddHandler AudioDevices.DeviceChanged, AddressOf AudioDevices_DeviceChanged
        AddHandler AudioDevices.DeviceRemoved, AddressOf AudioDevices_DeviceRemoved
        AddHandler AudioDevices.DeviceError, AddressOf AudioDevices_DeviceError

        ' Runs after all handlers are attached, so any SelectedDeviceChanged this raises already
        ' reaches this class and fills the controls.
        AudioDevices.SelectDefaultDevice()

    End Sub

    ''' <summary>
    ''' Does nothing before Initialize. setVolume lets a caller reapply appearance without
    ''' overwriting the device volume.
    ''' </summary>
    Public Shared Sub LoadFromProfile(ByVal profile As TKProfile, ByVal setVolume As Boolean)

        If hostWindow Is Nothing Then Return

        ' Ribbon and status-bar volume are exclusive. With HideVolume False, HideRibbon False
        ' shows the ribbon trackbar and HideRibbon True shows the status trackbar. With HideVolume
        ' True, neither is shown.
        Dim showRibbonVolume As Boolean = Not profile.Appearance.RibbonStatusBar.HideRibbon And Not profile.Appearance.RibbonStatusBar.HideVolume
        Dim showStatusVolume As Boolean = profile.Appearance.RibbonStatusBar.HideRibbon And Not profile.Appearance.RibbonStatusBar.HideVolume

        If profile.Appearance.RibbonStatusBar.ShowAudioSelection Then
            hostWindow.bbiAudioDeviceSettings.Visibility = BarItemVisibility.Always
            hostWindow.beiAudioDevice.Visibility = BarItemVisibility.Always
        Else
            hostWindow.bbiAudioDeviceSettings.Visibility = BarItemVisibility.Never
            hostWindow.beiAudioDevice.Visibility = BarItemVisibility.Never
        End If

        hostWindow.beiVolume.Visibility = IIf(showRibbonVolume, BarItemVisibility.Always, BarItemVisibility.Never)
        hostWindow.beiVolume.Enabled = showRibbonVolume
        hostWindow.bbiMuteVolume.Visibility = IIf(showRibbonVolume, BarItemVisibility.Always, BarItemVisibility.Never)
        hostWindow.bbiMuteVolume.Enabled = showRibbonVolume
        hostWindow.rpgVolume.Visible = showRibbonVolume

        ' When the status sound item is about to be hidden while it still has visible links, it is
        ' clicked first, before its Visibility becomes Never.
        If Not showStatusVolume And hostWindow.bsiStatusSound.GetVisibleLinks.Count > 0 Then
            hostWindow.bsiStatusSound.PerformClick()
        End If

        hostWindow.bsiStatusSound.Visibility = IIf(showStatusVolume, BarItemVisibility.Always, BarItemVisibility.Never)

        ' Assigned before the sync call below, so the group caption reflects the new setting on
        ' this same load.
        useGroupName = profile.Appearance.RibbonStatusBar.ShowAudioGroupName

        ' Applies the profile's volume and mute only when that setting is enabled and the caller
        ' asked for it, and only if a device is selected.
        If profile.ComputerSettings.SessionSettings.SetLocalVolume.Enabled And setVolume Then
            If AudioDevices.SelectedDevice IsNot Nothing Then
                AudioDevices.SelectedDevice.Volume = profile.ComputerSettings.SessionSettings.SetLocalVolume.Data
                AudioDevices.SelectedDevice.IsMuted = profile.ComputerSettings.SessionSettings.VolumeMuted
            End If
        Else
            ' With no volume to apply, the controls are still refreshed from the current device,
            ' so the new visibility and caption settings take effect.
            AudioDevices_SelectedDeviceChanged()
        End If

    End Sub

    ''' <summary>
    ''' Also called by Initialize and on FormClosed. hostWindow is cleared last, so any event
    ''' arriving afterwards hits the Nothing guard and is ignored.
    ''' </summary>
    Public Shared Sub Dispose()

        If hostWindow Is Nothing Then Return

        RemoveHandler AudioDevices.SelectedDeviceChanged, AddressOf AudioDevices_SelectedDeviceChanged
        RemoveHandler AudioDevices.VolumeChanged, AddressOf AudioDevices_VolumeChanged
        RemoveHandler AudioDevices.DeviceAdded, AddressOf AudioDevices_DeviceAdded
        RemoveHandler AudioDevices.DeviceChanged, AddressOf AudioDevices_DeviceChanged
        RemoveHandler AudioDevices.DeviceRemoved, AddressOf AudioDevices_DeviceRemoved
        RemoveHandler AudioDevices.DeviceError, AddressOf AudioDevices_DeviceError

        RemoveHandler hostWindow.FormClosed, AddressOf OnHostWindowClosed
        RemoveHandler hostWindow.bbiAudioDeviceSettings.ItemClick, AddressOf OnButtonDeviceSettingsClick
        RemoveHandler hostWindow.beiAudioDevice.EditValueChanged, AddressOf OnRibbonComboBoxValueChanged
        RemoveHandler hostWindow.bbiMuteVolume.ItemClick, AddressOf OnButtonMuteClick
        RemoveHandler hostWindow.beiVolume.EditValueChanged, AddressOf OnRibbonTrackBarValueChanged
        RemoveHandler hostWindow.bbiAudioDeviceStatus.EditValueChanged, AddressOf OnStatusComboBoxValueChanged
        RemoveHandler hostWindow.bbiStatusSound.EditValueChanged, AddressOf OnStatusTrackBarValueChanged
        RemoveHandler hostWindow.menuVolumeSetSystemDefault.ItemClick, AddressOf OnMenuSetDefaultRoleClick
        RemoveHandler hostWindow.menuVolumeSetCommDefault.ItemClick, AddressOf OnMenuSetCommunicationsRoleClick

        hostWindow = Nothing

    End Sub

#End Region

#Region " HotKey Handlers "

    ''' <summary>
    ''' Called by the hotkey code with a signed step. Volume hotkeys always unmute first, then add
    ''' the offset to the current volume, e.g. 40 with offset -5 becomes 35.
    ''' </summary>
    Public Shared Sub HandleHotKeyVolumeAction(ByVal offset As Integer)

        If hostWindow Is Nothing Then Return

        ' Re-enters itself on the form's thread through Invoke and returns, so the body only ever
        ' runs on the UI thread. Every handler below uses the same pattern.
        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() HandleHotKeyVolumeAction(offset))
            Return
        End If

        If AudioDevices.SelectedDevice IsNot Nothing Then
            AudioDevices.SelectedDevice.IsMuted = False
            AudioDevices.SelectedDevice.Volume += offset
        End If

    End Sub

    Public Shared Sub HandleHotKeyMuteAction()

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() HandleHotKeyMuteAction())
            Return
        End If

        If AudioDevices.SelectedDevice IsNot Nothing Then
            ' Toggles rather than sets, so repeated presses alternate between muted and unmuted.
            AudioDevices.SelectedDevice.IsMuted = Not AudioDevices.SelectedDevice.IsMuted
        End If

    End Sub

#End Region

#Region " UI Control Events "

    Private Shared Sub OnHostWindowClosed(ByVal sender As Object, ByVal e As EventArgs)
        Dispose()
    End Sub

    Private Shared Sub OnMenuSetDefaultRoleClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnMenuSetDefaultRoleClick(sender, e))
            Return
        End If

        If AudioDevices.SelectedDevice IsNot Nothing Then
            ' Both means the device becomes default for the system and communications roles
            ' together.
            AudioDevices.SelectedDevice.SetRole(AudioDeviceRole.Both)
        End If

    End Sub

    Private Shared Sub OnMenuSetCommunicationsRoleClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnMenuSetCommunicationsRoleClick(sender, e))
            Return
        End If

        If AudioDevices.SelectedDevice IsNot Nothing Then
            AudioDevices.SelectedDevice.SetRole(AudioDeviceRole.Communications)
        End If

    End Sub

    Private Shared Sub OnButtonDeviceSettingsClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnButtonDeviceSettingsClick(sender, e))
            Return
        End If

        If AudioDevices.SelectedDevice IsNot Nothing Then

            ' Prepares the two role menu items from the device's current role before showing the
            ' popup.
            Dim currentRole As AudioDeviceRole = AudioDevices.SelectedDevice.Device.Role

            ' Examples: role Both marks the system item down and disables the communications item,
            ' so its Down is False. Role Communications leaves the system item up and the
            ' communications item enabled and down.
            hostWindow.menuVolumeSetSystemDefault.Down = currentRole = AudioDeviceRole.Both
            hostWindow.menuVolumeSetCommDefault.Enabled = Not hostWindow.menuVolumeSetSystemDefault.Down
            hostWindow.menuVolumeSetCommDefault.Down = currentRole.HasFlag(AudioDeviceRole.Communications) And hostWindow.menuVolumeSetCommDefault.Enabled

            ' Reads the first link of the settings button, so that button must be placed on at
            ' least one bar. The popup opens 2 pixels to the right of it, aligned with its top.
            Dim anchor As Rectangle = hostWindow.bbiAudioDeviceSettings.Links(0).ScreenBounds
            Dim menuPnt As Point = New Point(anchor.Right + 2, anchor.Top)

            hostWindow.menuContextVolume.ShowPopup(menuPnt)

        End If

    End Sub

    Private Shared Sub OnButtonMuteClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnButtonMuteClick(sender, e))
            Return
        End If

        If AudioDevices.SelectedDevice IsNot Nothing Then
            AudioDevices.SelectedDevice.IsMuted = Not AudioDevices.SelectedDevice.IsMuted
        End If

    End Sub

    Private Shared Sub OnRibbonComboBoxValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnRibbonComboBoxValueChanged(sender, e))
            Return
        End If

        ' Only an AudioDevice value selects a device, so clearing the combo to Nothing does
        ' nothing here.
        If TypeOf hostWindow.beiAudioDevice.EditValue Is AudioDevice Then
            DirectCast(hostWindow.beiAudioDevice.EditValue, AudioDevice).Select()
        End If

    End Sub

    Private Shared Sub OnStatusComboBoxValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnStatusComboBoxValueChanged(sender, e))
            Return
        End If

        If TypeOf hostWindow.bbiAudioDeviceStatus.EditValue Is AudioDevice Then
            DirectCast(hostWindow.bbiAudioDeviceStatus.EditValue, AudioDevice).Select()
        End If

    End Sub

    Private Shared Sub OnRibbonTrackBarValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnRibbonTrackBarValueChanged(sender, e))
            Return
        End If

        ' The value is written to the device only when it differs. Programmatic updates from
        ' SyncControlsToSelectedDevice raise this event too, and the comparison keeps them from
        ' echoing back to the device.
        Dim barValue As Integer = hostWindow.beiVolume.EditValue

        If AudioDevices.SelectedDevice IsNot Nothing AndAlso AudioDevices.SelectedDevice.Volume <> barValue Then
            AudioDevices.SelectedDevice.Volume = barValue
        End If

        ' Caption shows the trackbar value as a percentage, e.g. 65 becomes "65%". The status
        ' trackbar handler below updates no caption.
        hostWindow.beiVolume.Caption = String.Format("{0}%", hostWindow.beiVolume.EditValue)

    End Sub

    Private Shared Sub OnStatusTrackBarValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() OnStatusTrackBarValueChanged(sender, e))
            Return
        End If

        Dim barValue As Integer = hostWindow.bbiStatusSound.EditValue

        If AudioDevices.SelectedDevice IsNot Nothing AndAlso AudioDevices.SelectedDevice.Volume <> barValue Then
            AudioDevices.SelectedDevice.Volume = barValue
        End If

    End Sub

#End Region

#Region " AudioDevices Ctrls Events "

    Private Shared Sub AudioDevices_SelectedDeviceChanged()

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() AudioDevices_SelectedDeviceChanged())
            Return
        End If

        SyncControlsToSelectedDevice()

    End Sub

    ''' <summary>
    ''' isExternal True means the volume changed outside these controls, so both trackbars are
    ''' updated from the device. Otherwise the change came from a trackbar, whose value is already
    ''' current.
    ''' </summary>
    Private Shared Sub AudioDevices_VolumeChanged(ByVal isExternal As Boolean)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() AudioDevices_VolumeChanged(isExternal))
            Return
        End If

        If AudioDevices.SelectedDevice IsNot Nothing Then

            Dim isMuted As Boolean = AudioDevices.SelectedDevice.IsMuted
            Dim newVolume As Integer

            If isExternal Then
                newVolume = AudioDevices.SelectedDevice.Volume
                ' Each bar is compared before assigning, so unchanged bars raise no
                ' EditValueChanged.
                If CInt(hostWindow.beiVolume.EditValue) <> newVolume Then hostWindow.beiVolume.EditValue = newVolume
                If CInt(hostWindow.bbiStatusSound.EditValue) <> newVolume Then hostWindow.bbiStatusSound.EditValue = newVolume
            End If

            ' Both trackbars are locked while muted, and the mute button switches between image
            ' index 59 when muted and 51 otherwise.
            hostWindow.beiVolume.Enabled = Not isMuted
            hostWindow.bbiStatusSound.Enabled = Not isMuted

            If isMuted Then
                hostWindow.bbiMuteVolume.ImageIndex = 59
            Else
                hostWindow.bbiMuteVolume.ImageIndex = 51
            End If

        End If

    End Sub

    Private Shared Sub AudioDevices_DeviceAdded(ByVal device As AudioDevice)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() AudioDevices_DeviceAdded(device))
            Return
        End If

        ' Device ids are matched case-insensitively. If the device is already listed, its entry is
        ' replaced in place instead of duplicated.
        Dim index As Integer = GetActiveDeviceComboIndex(device.DeviceId)

        If index >= 0 Then

            hostWindow.repoComboAudioDevice.Items(index) = device

        ElseIf device.Type = AudioDeviceType.Out Then

            ' A new output goes just before the first input so the outputs stay grouped first.
            ' Example: [Speakers Out, Mic In] plus Headset Out gives index 1 and [Speakers,
            ' Headset, Mic].
            For i = 0 To hostWindow.repoComboAudioDevice.Items.Count - 1
                If DirectCast(hostWindow.repoComboAudioDevice.Items(i), AudioDevice).Type = AudioDeviceType.In Then
                    index = i
                    Exit For
                End If
            Next

            If index >= 0 Then hostWindow.repoComboAudioDevice.Items.Insert(index, device)

        End If

        ' Appends when the device is an input, or an output with no input listed yet.
        If index < 0 Then hostWindow.repoComboAudioDevice.Items.Add(device)

        ' A newly arrived device is always selected, then the controls are refreshed.
        device.Select()

        SyncControlsToSelectedDevice()

    End Sub

    Private Shared Sub AudioDevices_DeviceChanged(ByVal device As AudioDevice)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() AudioDevices_DeviceChanged(device))
            Return
        End If

        ' Devices not in the combo are ignored here, but the controls are still resynced.
        Dim index As Integer = GetActiveDeviceComboIndex(device.DeviceId)

        If index >= 0 Then
            hostWindow.repoComboAudioDevice.Items(index) = device
        End If

        SyncControlsToSelectedDevice()

    End Sub

    Private Shared Sub AudioDevices_DeviceRemoved(ByVal device As AudioDevice)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() AudioDevices_DeviceRemoved(device))
            Return
        End If

        Dim index As Integer

        index = GetActiveDeviceComboIndex(device.DeviceId)

        If index >= 0 Then

            Dim removedIsCurrent As Boolean = False

            ' Whether the removed device is the one shown in the ribbon combo is decided before
            ' RemoveAt, comparing ids case-insensitively.
            If TypeOf hostWindow.beiAudioDevice.EditValue Is AudioDevice Then
                removedIsCurrent = DirectCast(hostWindow.beiAudioDevice.EditValue, AudioDevice)?.DeviceId.Equals(device.DeviceId, StringComparison.OrdinalIgnoreCase)
            End If

            hostWindow.repoComboAudioDevice.Items.RemoveAt(index)

            ' Losing the current device falls back to the system default.
            If removedIsCurrent Then
                AudioDevices.SelectDefaultDevice()
            End If

        End If

        SyncControlsToSelectedDevice()

    End Sub

    ''' <summary>
    ''' message and frames are only passed along when re-entering on the UI thread.
    ''' </summary>
    Private Shared Sub AudioDevices_DeviceError(ByVal message As String, ByVal frames As String)

        If hostWindow Is Nothing Then Return

        If hostWindow.InvokeRequired Then
            hostWindow.Invoke(Sub() AudioDevices_DeviceError(message, frames))
            Return
        End If

        ' Recovery first tries the default device. If that or the sync throws, the device combos
        ' are cleared and the volume, mute and settings controls are disabled. Only the two device
        ' selectors stay enabled, so the user can pick another device.
        Try
            AudioDevices.SelectDefaultDevice()
            SyncControlsToSelectedDevice()
        Catch
            hostWindow.beiAudioDevice.EditValue = Nothing
            hostWindow.bbiAudioDeviceStatus.EditValue = Nothing
            hostWindow.bbiAudioDeviceSettings.Enabled = False
            hostWindow.bbiMuteVolume.Enabled = False
            hostWindow.beiVolume.Enabled = False
            hostWindow.beiAudioDevice.Enabled = True
            hostWindow.bbiAudioDeviceStatus.Enabled = True
            hostWindow.bbiStatusSound.Enabled = False
        End Try

    End Sub

#End Region

#Region " Control Sync "

    ''' <summary>
    ''' Pushes the selected device's state into every audio control, or a no-device state when none
    ''' is selected. Callers must have checked hostWindow, since this method does not.
    ''' </summary>
    Private Shared Sub SyncControlsToSelectedDevice()

        ' No-device defaults: caption "Volume", volume 0, muted, controls disabled. They stay in
        ' effect if reading the device throws in the first Try.
        Dim groupName As String = "Volume"
        Dim volume As Integer = 0
        Dim isMuted As Boolean = True
        Dim selectEnabled As Boolean = False

        Try
            If AudioDevices.SelectedDevice IsNot Nothing Then
                ' Example: a device described as "Speakers" with type Out gives "Speakers (Out)".
                groupName = String.Format("{0} ({1})", AudioDevices.SelectedDevice.Device.Description, AudioDevices.SelectedDevice.Device.Type)
                volume = AudioDevices.SelectedDevice.Volume
                isMuted = AudioDevices.SelectedDevice.IsMuted
                selectEnabled = True
                hostWindow.beiAudioDevice.EditValue = AudioDevices.SelectedDevice.Device
                hostWindow.bbiAudioDeviceStatus.EditValue = AudioDevices.SelectedDevice.Device
            Else
                hostWindow.beiAudioDevice.EditValue = Nothing
                hostWindow.bbiAudioDeviceStatus.EditValue = Nothing
            End If
        Catch
        End Try

        Try
            ' Both bars are compared before assigning. The resulting EditValueChanged only writes
            ' to the device when the values differ, so a refresh does not feed the same volume
            ' back.
            If CInt(hostWindow.beiVolume.EditValue) <> volume Then hostWindow.beiVolume.EditValue = volume
            If CInt(hostWindow.bbiStatusSound.EditValue) <> volume Then hostWindow.bbiStatusSound.EditValue = volume
            If isMuted Then
                hostWindow.bbiMuteVolume.ImageIndex = 59
            Else
                hostWindow.bbiMuteVolume.ImageIndex = 51
            End If
            ' When group names are off, the ribbon group's caption is left as it already is.
            If useGroupName Then
                hostWindow.rpgVolume.Text = groupName
            End If
        Catch
        End Try

        ' The enable rules run outside both Try blocks, so they apply even if an earlier update
        ' threw. Volume bars need a device and no mute, while the device selectors always stay
        ' enabled.
        hostWindow.bbiAudioDeviceSettings.Enabled = selectEnabled
        hostWindow.bbiMuteVolume.Enabled = selectEnabled
        hostWindow.beiVolume.Enabled = (selectEnabled And Not isMuted)
        hostWindow.beiAudioDevice.Enabled = True
        hostWindow.bbiAudioDeviceStatus.Enabled = True
        hostWindow.bbiStatusSound.Enabled = (selectEnabled And Not isMuted)

    End Sub

#End Region

#Region " Utility Functions "

    ''' <summary>
    ''' Returns the position of the first combo entry whose DeviceId matches case-insensitively, or
    ''' -1 when absent. Every item must be an AudioDevice and deviceId must not be Nothing, since
    ''' Equals is called on it.
    ''' </summary>
    Private Shared Function GetActiveDeviceComboIndex(ByVal deviceId As String) As Integer

        For i = 0 To hostWindow.repoComboAudioDevice.Items.Count - 1
            Dim combo = DirectCast(hostWindow.repoComboAudioDevice.Items(i), AudioDevice)
            If deviceId.Equals(combo.DeviceId, StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next

        Return -1

    End Function

#End Region

End Class
