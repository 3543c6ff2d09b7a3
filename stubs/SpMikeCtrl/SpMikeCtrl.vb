' Stand-in for the SpeechMike dictation device SDK (SpMikeCtrl), which can't be had here. It is a
' plain stand-in for a device: by default no device is attached, so FormAudio runs as on a machine
' without the microphone. A test's own call attaches devices, presses a button (raising
' SPMEventButton on the controls that are active) and reads the LED state last set.

Namespace SpMikeCtrl

    Public Enum ProductID
        spmPRODUCTID_SpeechMike_Air_LFH3500
        spmPRODUCTID_SpeechMike_Pro_DictationMode
        spmPRODUCTID_SpeechMike_Premium_LFH3200
        spmPRODUCTID_SpeechMike_Premium_LFH3300
        spmPRODUCTID_SpeechMike_LFH3100
        spmPRODUCTID_SpeechMike_LFH3110
        spmPRODUCTID_SpeechMike_LFH3210
        spmPRODUCTID_FootControl_LFH9300
        spmPRODUCTID_FootControl_USB
    End Enum

    Public Enum spmControlDeviceEvent
        spmEVENT_SPEECHMIKE_BUTTON_DOWN
        spmEVENT_SPEECHMIKE_BUTTON_UP
        spmEVENT_SPEECHMIKE_MIDDLE_BUTTON
        spmEVENT_SPEECHMIKE_REWIND_BUTTON_DOWN
        spmEVENT_SPEECHMIKE_REWIND_BUTTON_UP
        spmEVENT_SPEECHMIKE_FF_BUTTON_DOWN
        spmEVENT_SPEECHMIKE_FF_BUTTON_UP
        spmEVENT_SPEECHMIKE_NEW_RECORD_BUTTON
        spmEVENT_SPEECHMIKE_REWIND_MIDDLE_BUTTON
        spmEVENT_SPEECHMIKE_NEW_RECORD_LONG_BUTTON
        spmEVENT_SPEECHMIKE_REWIND_LONG_BUTTON
    End Enum

    Public Enum spmLEDColor
        spmLED_GREEN
        spmLED_RED
    End Enum

    Public Enum spmLEDState
        spmLED_STATE_QUICKFLASH
        spmLED_STATE_FLASHSLOW
        spmLED_STATE_FLASH
    End Enum

    Public Enum spmDisplayState
        spmDISPLAY_STATE_RESET = 0
    End Enum

    Public Class CSpmDeviceInfo
        Public Property ProductID As ProductID
        Public Property InstanceID As Integer
    End Class

    Public Interface SpeechMikeControl
        Event SPMEventButton(ByVal lDeviceID As Integer, ByVal EventId As spmControlDeviceEvent)
        Sub Initialize(ByVal bExclusive As Boolean)
        Sub Activate()
        Sub Deactivate()
        Sub Deinitialize()
        Function NumberOfDevices() As Integer
        Function DeviceInfo(ByVal nIndex As Integer) As CSpmDeviceInfo
        Sub DisplayState(ByVal lDeviceID As Integer, ByVal eState As spmDisplayState)
        Sub SetLED(ByVal lDeviceID As Integer, ByVal nLED As Integer, ByVal eColor As spmLEDColor, ByVal eState As spmLEDState)
    End Interface

    Public Class SpeechMikeControlClass
        Implements SpeechMikeControl

        ' The devices attached to this machine (none by default); a device's InstanceID is its
        ' place in this list plus 1, as 0 means none.
        Private Shared ReadOnly s_devices As New List(Of ProductID)
        ' The controls that are active now; a button press reaches each of them.
        Private Shared ReadOnly s_active As New List(Of SpeechMikeControlClass)
        ' The LED last set on each device, by InstanceID.
        Private Shared ReadOnly s_leds As New Dictionary(Of Integer, KeyValuePair(Of spmLEDColor, spmLEDState))

        Public Event SPMEventButton(ByVal lDeviceID As Integer, ByVal EventId As spmControlDeviceEvent) Implements SpeechMikeControl.SPMEventButton

        ' Test's call: plugs in a device and gives its InstanceID.
        Public Shared Function AttachDevice(ByVal eProduct As ProductID) As Integer
            s_devices.Add(eProduct)
            Return s_devices.Count
        End Function

        ' Test's call: unplugs every device and forgets their LEDs.
        Public Shared Sub DetachAll()
            s_devices.Clear()
            s_leds.Clear()
        End Sub

        ' Test's call: a button of that device is pressed.
        Public Shared Sub PressButton(ByVal lDeviceID As Integer, ByVal EventId As spmControlDeviceEvent)
            For Each ctrl As SpeechMikeControlClass In s_active.ToArray()
                ctrl.RaiseButton(lDeviceID, EventId)
            Next
        End Sub

        Private Sub RaiseButton(ByVal lDeviceID As Integer, ByVal EventId As spmControlDeviceEvent)
            RaiseEvent SPMEventButton(lDeviceID, EventId)
        End Sub

        ' Test's call: the LED last set on that device; False when none was set.
        Public Shared Function GetLED(ByVal lDeviceID As Integer, ByRef eColor As spmLEDColor, ByRef eState As spmLEDState) As Boolean
            If Not s_leds.ContainsKey(lDeviceID) Then Return False
            eColor = s_leds(lDeviceID).Key
            eState = s_leds(lDeviceID).Value
            Return True
        End Function

        Public Sub Initialize(ByVal bExclusive As Boolean) Implements SpeechMikeControl.Initialize
        End Sub

        Public Sub Activate() Implements SpeechMikeControl.Activate
            If Not s_active.Contains(Me) Then s_active.Add(Me)
        End Sub

        Public Sub Deactivate() Implements SpeechMikeControl.Deactivate
            s_active.Remove(Me)
        End Sub

        Public Sub Deinitialize() Implements SpeechMikeControl.Deinitialize
        End Sub

        Public Function NumberOfDevices() As Integer Implements SpeechMikeControl.NumberOfDevices
            Return s_devices.Count
        End Function

        Public Function DeviceInfo(ByVal nIndex As Integer) As CSpmDeviceInfo Implements SpeechMikeControl.DeviceInfo
            Return New CSpmDeviceInfo With {.ProductID = s_devices(nIndex), .InstanceID = nIndex + 1}
        End Function

        Public Sub DisplayState(ByVal lDeviceID As Integer, ByVal eState As spmDisplayState) Implements SpeechMikeControl.DisplayState
        End Sub

        Public Sub SetLED(ByVal lDeviceID As Integer, ByVal nLED As Integer, ByVal eColor As spmLEDColor, ByVal eState As spmLEDState) Implements SpeechMikeControl.SetLED
            s_leds(lDeviceID) = New KeyValuePair(Of spmLEDColor, spmLEDState)(eColor, eState)
        End Sub
    End Class

End Namespace
