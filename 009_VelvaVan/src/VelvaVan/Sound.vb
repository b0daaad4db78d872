' Sets the playback volume, the microphone recording level and the microphone mute of an audio
' device through the winmm mixer API. Each public setter first calls DetectUSBAudio. It scans
' mixer indexes for a line whose target product name contains AudioDeviceToFind, and it stores
' that device's name and ID in fields. The setter then opens the mixer that was found and lets
' GetVolumeControl fetch one control of a given type on a line of a given component type.
' SetVolumeControl writes one value to that control, and the mixer is closed. GetUSBAudioName and
' GetUSBAudioID only report what the latest successful detection stored.
Imports System.Runtime.InteropServices

Namespace VelvaVan
Public Class Sound

#Region " Private Declarations "
#Region " Constants "
    '#######################################################################
    '## Windows Mixer API Constants
    '#######################################################################
    Const MMSYSERR_NOERROR As Integer = 0
    ''' <summary>
    ''' These are fixed character counts for the ByValTStr strings below; under CharSet.Ansi each
    ''' character takes one byte in the native struct.
    ''' </summary>
    Const MAXPNAMELEN As Integer = 32
    Const MIXER_LONG_NAME_CHARS As Integer = 64
    Const MIXER_SHORT_NAME_CHARS As Integer = 16

    'Mixer Line Component Types
    Const MIXERCONTROL_CT_CLASS_FADER As Integer = &H50000000
    Const MIXERCONTROL_CT_UNITS_UNSIGNED As Integer = &H30000

    Const MIXERCONTROL_CT_UNITS_BOOLEAN As Integer = &H10000
    Const MIXERCONTROL_CT_CLASS_SWITCH As Integer = &H20000000

    Const MIXERLINE_COMPONENTTYPE_DST_FIRST As Integer = &H0
    Const MIXERLINE_COMPONENTTYPE_SRC_FIRST As Integer = &H1000

    Const MIXERLINE_COMPONENTTYPE_DST_DIGITAL As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 1
    Const MIXERLINE_COMPONENTTYPE_DST_LINE As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 2
    Const MIXERLINE_COMPONENTTYPE_DST_MONITOR As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 3
    ''' <summary>
    ''' Value 4: the destination whose volume SetVolume changes, and the line both SetVolume and
    ''' SetMicVolume use to find the device.
    ''' </summary>
    Const MIXERLINE_COMPONENTTYPE_DST_SPEAKERS As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 4
    Const MIXERLINE_COMPONENTTYPE_DST_HEADPHONES As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 5
    Const MIXERLINE_COMPONENTTYPE_DST_TELEPHONE As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 6
    ''' <summary>
    ''' Value 7: GetVolumeControl treats this destination specially by walking its source lines.
    ''' </summary>
    Const MIXERLINE_COMPONENTTYPE_DST_WAVEIN As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 7
    Const MIXERLINE_COMPONENTTYPE_DST_VOICEIN As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 8
    Const MIXERLINE_COMPONENTTYPE_DST_LAST As Integer = MIXERLINE_COMPONENTTYPE_DST_FIRST + 8

    Const MIXERLINE_COMPONENTTYPE_SRC_DIGITAL As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 1
    Const MIXERLINE_COMPONENTTYPE_SRC_LINE As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 2
    ''' <summary>
    ''' Value &amp;H1003: SetSound looks this line up directly, and GetVolumeControl stops on this
    ''' source type under the wave-in destination.
    ''' </summary>
    Const MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 3
    Const MIXERLINE_COMPONENTTYPE_SRC_SYNTHESIZER As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 4
    Const MIXERLINE_COMPONENTTYPE_SRC_COMPACTDISC As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 5
    Const MIXERLINE_COMPONENTTYPE_SRC_TELEPHONE As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 6
    Const MIXERLINE_COMPONENTTYPE_SRC_PCSPEAKER As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 7
    Const MIXERLINE_COMPONENTTYPE_SRC_WAVEOUT As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 8
    Const MIXERLINE_COMPONENTTYPE_SRC_AUXILIARY As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 9
    Const MIXERLINE_COMPONENTTYPE_SRC_ANALOG As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 10
    Const MIXERLINE_COMPONENTTYPE_SRC_LAST As Integer = MIXERLINE_COMPONENTTYPE_SRC_FIRST + 10

    'Mixer Control Types
    Const MIXERCONTROL_CONTROLTYPE_FADER As Integer = MIXERCONTROL_CT_CLASS_FADER Or _
                 MIXERCONTROL_CT_UNITS_UNSIGNED

    ''' <summary>
    ''' This works out to &amp;H50030001: the fader class &amp;H50000000 Or unsigned units
    ''' &amp;H30000 gives &amp;H50030000, plus one.
    ''' </summary>
    Const MIXERCONTROL_CONTROLTYPE_VOLUME As Integer = MIXERCONTROL_CONTROLTYPE_FADER + 1

    ''' <summary>
    ''' Tells mixerGetLineInfo to find the line by the dwComponentType already set in the MIXERLINE.
    ''' </summary>
    Const MIXER_GETLINEINFOF_COMPONENTTYPE As Integer = &H3
    ''' <summary>
    ''' Tells mixerGetLineInfo to read the line at dwDestination and dwSource, which
    ''' GetVolumeControl sets before each call.
    ''' </summary>
    Const MIXER_GETLINEINFOF_SOURCE As Integer = &H1&
    ''' <summary>
    ''' Tells mixerGetLineControls to return the single control whose type is in dwControl.
    ''' </summary>
    Const MIXER_GETLINECONTROLSF_ONEBYTYPE As Integer = &H2&
#End Region


#Region " Miscelaneous Constants "
    '###################################################################################
    '## Windows multimedia API constants used in the UDT declarations
    '## and parameters passed to the various functions to identify
    '## particular windows and controls.
    '###################################################################################

    Const MIXERCONTROL_CONTROLTYPE_BASS As Integer = MIXERCONTROL_CONTROLTYPE_FADER + 2
    Const MIXERCONTROL_CONTROLTYPE_TREBLE As Integer = MIXERCONTROL_CONTROLTYPE_FADER + 3
    Const MIXERCONTROL_CONTROLTYPE_EQUALIZER As Integer = MIXERCONTROL_CONTROLTYPE_FADER + 4

    'Boolean Control Types
    Const MIXERCONTROL_CONTROLTYPE_BOOLEAN As Integer = MIXERCONTROL_CT_CLASS_SWITCH Or _
                 MIXERCONTROL_CT_UNITS_BOOLEAN
    ''' <summary>
    ''' This works out to &amp;H20010002: switch class &amp;H20000000 Or boolean units &amp;H10000,
    ''' plus two.
    ''' </summary>
    Const MIXERCONTROL_CONTROLTYPE_MUTE As Integer = MIXERCONTROL_CONTROLTYPE_BOOLEAN + 2
#End Region
#End Region


#Region " Public Storage "
#Region " Enumerations "
    ''' <summary>
    ''' These are object-type flags for the mixer functions; HANDLE marks a value as an open handle
    ''' rather than a device ID.
    ''' </summary>
    Public Enum MIXER_OBJECTFLAG As Integer
        HANDLE = &H80000000
        MIXER = &H0
        HMIXER = (HANDLE Or MIXER)
        WAVEOUT = &H10000000
        HWAVEOUT = (HANDLE Or WAVEOUT)
        WAVEIN = &H20000000
        HWAVEIN = (HANDLE Or WAVEIN)
        MIDIOUT = &H30000000
        HMIDIOUT = (HANDLE Or MIDIOUT)
        MIDIIN = &H40000000
        HMIDIIN = (HANDLE Or MIDIIN)
        AUX = &H50000000
    End Enum


    ''' <summary>
    ''' These are flags for reading control details; VALUE is zero, the same number SetVolumeControl
    ''' passes to mixerSetControlDetails.
    ''' </summary>
    Public Enum MIXER_GETCONTROLDETAILSFLAG As Integer
        VALUE = &H0
        LISTTEXT = &H1
        QUERYMASK = &HF
    End Enum
#End Region

#Region " Public User Defined Types "
    ''' <summary>
    ''' Fields follow the Win32 WAVEFORMATEX order; within this class, only the waveInOpen
    ''' declaration refers to it.
    ''' </summary>
    Public Structure WaveFormatEx
        Public wFormatTag As Short
        Public nChannels As Short
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Short
        Public wBitsPerSample As Short
        Public cbSize As Short
    End Structure
#End Region
#End Region


#Region " Private Storage "
#Region " Private User Defined Types "

    ''' <summary>
    ''' Laid out in order as winmm's are, on 4-byte packing, so they marshal the same in a 32-bit
    ''' and a 64-bit process.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, Pack:=4)> _
    Private Structure MIXERCONTROLDETAILS
        Public cbStruct As Integer          '/* size in Byte of MIXERCONTROLDETAILS */
        Public dwControlID As Integer       '/* control id to get/set details on */
        Public cChannels As Integer         '/* number of channels in paDetails array */
        ''' <summary>
        ''' SetVolumeControl sets this to zero, which fits a control that is not multiple-item.
        ''' </summary>
        Public item As Integer
        Public cbDetails As Integer            '/* size of _one_ details_XX struct */
        Public paDetails As IntPtr            '/* pointer to array of details_XX structs */
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, Pack:=4)> _
    Private Structure MIXERCONTROLDETAILS_UNSIGNED
        Public dwValue As Integer   '/* value of the control */
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, Pack:=4)> _
    Private Structure MIXERLINECONTROLS
        Public cbStruct As Integer         '/* size in Byte of MIXERLINECONTROLS */
        Public dwLineID As Integer         '/* line id (from MIXERLINE.dwLineID) */
        Public dwControl As Integer        '/* MIXER_GETLINECONTROLSONE_XX */
        Public cControls As Integer        '/* count of controls pmxctrl points to */
        Public cbmxctrl As Integer         '/* size in Byte of _one_ MIXERCONTROL */
        Public pamxctrl As IntPtr            '/* pointer to first MIXERCONTROL array */
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, Pack:=4)> _
    Private Structure MIXERLINE
        Public cbStruct As Integer              '/* size of MIXERLINE structure */
        Public dwDestination As Integer         '/* zero based destination index */
        Public dwSource As Integer              '/* zero based source index (if source) */
        Public dwLineID As Integer              '/* unique line id for mixer device */
        Public fdwLine As Integer               '/* state/information about line */
        Public dwUser As Integer                '/* driver specific information */
        Public dwComponentType As Integer       '/* component type line connects to */
        Public cChannels As Integer             '/* number of channels line supports */
        Public cConnections As Integer          '/* number of connections (possible) */
        Public cControls As Integer             '/* number of controls at this line */
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MIXER_SHORT_NAME_CHARS)> _
        Public szShortName As String               '/* shortr name of the line */
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MIXER_LONG_NAME_CHARS)> _
        Public szName As String                    '/* Full name of the line */
        ''' <summary>
        ''' Target is nested inline, so its fields follow szName directly; DetectUSBAudio matches on
        ''' its szPname and records its dwDeviceID.
        ''' </summary>
        Public Target As MIXERLINETARGET        '/* target information */
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, Pack:=4)> _
    Private Structure MIXERLINETARGET
        Public dwType As UInteger
        Public dwDeviceID As UInteger
        Public wMid As UShort
        Public wPid As UShort
        Public vDriverVersion As UInteger
        ''' <summary>
        ''' This is the product name DetectUSBAudio searches for AudioDeviceToFind.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> _
        Public szPname As String
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, Pack:=4)> _
    Private Structure MIXERCONTROL
        Public cbStruct As Integer       '/* size of MIXERCONTROL */
        Public dwControlID As Integer    '/* unique control id for mixer device */
        Public dwControlType As Integer  '/* MIXERCONTROL_CONTROLTYPE_XXX */
        Public fdwControl As Integer     '/* MIXERCONTROL_CONTROLF_XXX */
        Public cMultipleItems As Integer 'if MIXERCONTROL_CONTROLF_MULTIPLE set */
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MIXER_SHORT_NAME_CHARS)> _
        Public szShortName As String        '/* short name of control */
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MIXER_LONG_NAME_CHARS)> _
        Public szName As String             '/* Full name of control */
        Public lMinimum As Integer          '/* Min value */
        Public lMaximum As Integer          '/* Max value */
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10 + 1)> _
        Public reserved As Integer() '/* reserved structure space */
    End Structure

#End Region

#Region " DLL Declarations "

    ''' <summary>
    ''' Opens mixer uMxId with no callback and returns the handle in phmx. Because fdwOpen is zero,
    ''' the ID is read as a mixer index, and U4 passes it as an unsigned 32-bit value.
    ''' </summary>
    Private Declare Function mixerOpen Lib "winmm.dll" (ByRef phmx As Integer, _
                <MarshalAs(UnmanagedType.U4)> ByVal uMxId As Integer, ByVal dwCallback As Integer, _
                ByVal dwInstance As Integer, ByVal fdwOpen As Integer) As Integer

    Private Declare Function mixerClose Lib "winmm.dll" (<MarshalAs(UnmanagedType.I4)> ByVal hmx As Integer) As Integer

    Declare Function waveInOpen Lib "winmm.dll" (ByRef lphWaveIn As IntPtr, uDeviceID As IntPtr, ByRef lpFormat As WaveFormatEx, dwCallback As IntPtr, dwInstance As IntPtr, dwFlags As Integer) As Integer

    ''' <summary>
    ''' The Ansi entry point is bound so that the ByValTStr strings in MIXERLINE marshal as
    ''' single-byte text, matching CharSet.Ansi.
    ''' </summary>
    Private Declare Function mixerGetLineInfo Lib "winmm.dll" Alias "mixerGetLineInfoA" (<MarshalAs(UnmanagedType.I4)> ByVal hmxobj As Integer, ByRef pmxl As MIXERLINE, ByVal fdwInfo As Integer) As Integer

    Private Declare Function mixerGetLineControls Lib "winmm.dll" Alias "mixerGetLineControlsA" (<MarshalAs(UnmanagedType.I4)> ByVal hmxobj As Integer, ByRef pmxlc As MIXERLINECONTROLS, ByVal fdwControls As Integer) As Integer

    ''' <summary>
    ''' This has no A or W alias because the details block carries no strings.
    ''' </summary>
    Private Declare Function mixerSetControlDetails Lib "winmm.dll" (<MarshalAs(UnmanagedType.I4)> ByVal hmxobj As Integer, ByRef pmxcd As MIXERCONTROLDETAILS, ByVal fdwDetails As Integer) As Integer

    Private Declare Function mixerGetID Lib "winmm.dll" _
                    ( _
                    ByVal hmxobj As Integer, _
                    ByVal pumxID As Integer, _
                    ByVal fdwId As Integer _
                    ) As Integer


    Private Declare Function mixerGetControlDetailsA Lib "winmm.dll" ( _
                    ByVal hmxobj As Integer, _
                    ByRef pmxcd As MIXERCONTROLDETAILS, _
                    ByVal fdwDetails As Integer _
                    ) As Integer

#End Region

    ''' <summary>
    ''' These two are set only by DetectUSBAudio on a match, so they keep the last match even after
    ''' a later search finds nothing; GetUSBAudioName and GetUSBAudioID read them.
    ''' </summary>
    Dim USBAudioName As String
    Dim USBAudioID As Integer
    ''' <summary>
    ''' This is the substring looked for in each line target's product name, compared without regard
    ''' to case; DeviceToSearch changes it.
    ''' </summary>
    Dim AudioDeviceToFind As String
    ''' <summary>
    ''' This is the default search text, restored by the constructor and by assigning an empty value
    ''' to DeviceToSearch.
    ''' </summary>
    Dim VELVAVAN_AUDIO_DEVICE_NAME As String = "C-Media"

#End Region

    ''' <summary>
    ''' Starts with the default search text so that detection works before DeviceToSearch is set.
    ''' </summary>
    Sub New()
        AudioDeviceToFind = VELVAVAN_AUDIO_DEVICE_NAME
    End Sub

#Region " Public Methods "

    ''' <summary>
    ''' Sets the microphone recording level to Level percent of the control's maximum. The device is
    ''' found through its speakers destination, but the control comes from the wave-in destination,
    ''' where GetVolumeControl moves to the microphone source. Nothing about success or failure
    ''' reaches the caller.
    ''' </summary>
    Sub SetMicVolume(ByVal Level As Integer)

        Dim hmixer As Integer

        Dim USBId As Integer

        Dim mxc As New MIXERCONTROL

        Dim hstatus As Integer


        Dim volume As Integer

        ' USBId comes back as the matching mixer index, or -1 when no mixer matched.
        DetectUSBAudio(MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, USBId)

        ' Only this status is checked before the handle is used, and every later exit closes the
        ' handle.
        hstatus = mixerOpen(hmixer, USBId, 0, 0, 0)

        If hstatus <> MMSYSERR_NOERROR Then
            Exit Sub
        End If

        ' For the wave-in destination, GetVolumeControl moves to that destination's microphone
        ' source line, so this sets the microphone's recording level.
        ' Without the control nothing is set.
        If Not GetVolumeControl(hmixer, MIXERLINE_COMPONENTTYPE_DST_WAVEIN, _
                        MIXERCONTROL_CONTROLTYPE_VOLUME, mxc) Then mixerClose(hmixer) : Exit Sub

        ' Level becomes a percentage of lMaximum, using floating-point division and CInt's
        ' round-half-to-even: lMaximum 65535 and Level 50 give 32767.5, stored as 32768. Level is
        ' not clamped and lMinimum is not used, so the scale starts at zero.
        volume = CInt(mxc.lMaximum * (Level / 100))

        ' The Boolean result is not checked; the mixer is closed either way.
        SetVolumeControl(hmixer, mxc, volume)
        mixerClose(hmixer)

    End Sub

    ''' <summary>
    ''' Follows the same steps as SetMicVolume, but both detection and the control use the speakers
    ''' destination, so this changes the playback volume.
    ''' </summary>
    Sub SetVolume(ByVal Level As Integer)

        Dim hmixer As Integer

        Dim USBId As Integer

        Dim mxc As New MIXERCONTROL

        Dim hstatus As Integer

        Dim volume As Integer

        DetectUSBAudio(MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, USBId)

        hstatus = mixerOpen(hmixer, USBId, 0, 0, 0)

        If hstatus <> MMSYSERR_NOERROR Then
            Exit Sub
        End If

        If Not GetVolumeControl(hmixer, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, _
                        MIXERCONTROL_CONTROLTYPE_VOLUME, mxc) Then mixerClose(hmixer) : Exit Sub

        ' This uses the same scaling as SetMicVolume: Level 25 with lMaximum 65535 gives 16383.75,
        ' stored as 16384.
        volume = CInt(mxc.lMaximum * (Level / 100))

        SetVolumeControl(hmixer, mxc, volume)
        mixerClose(hmixer)

    End Sub

    ''' <summary>
    ''' Mutes (True) or unmutes (False) the microphone line of the device found by its microphone
    ''' component; any failure ends the method silently.
    ''' </summary>
    Sub SetSound(ByVal boolMute As Boolean)

        Dim hmixer As Integer

        Dim USBId As Integer

        Dim mxc As New MIXERCONTROL

        Dim hstatus As Integer


        Dim volume As Integer

        DetectUSBAudio(MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE, USBId)

        hstatus = mixerOpen(hmixer, USBId, 0, 0, 0)

        If hstatus <> MMSYSERR_NOERROR Then
            Exit Sub
        End If

        ' Asks for the mute switch on the microphone line rather than a fader.
        If Not GetVolumeControl(hmixer, MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE, _
                        MIXERCONTROL_CONTROLTYPE_MUTE, mxc) Then mixerClose(hmixer) : Exit Sub

        ' The mute control takes 1 for muted and 0 for not muted, written through the same
        ' unsigned details block as a volume.
        If boolMute = True Then
            volume = 1
        Else
            volume = 0
        End If
        SetVolumeControl(hmixer, mxc, volume)
        mixerClose(hmixer)


    End Sub

#End Region

#Region " Private Implementation "
    ''' <summary>
    ''' Tries mixer indexes 0 through 10 in order and stops at the first whose componentType line
    ''' has a target product name containing AudioDeviceToFind. On a match it stores the name and
    ''' the target device ID in fields and returns the index. With no match it returns -1 and leaves
    ''' the fields unchanged. An exception is shown in a message box and leaves USBSoundID as the
    ''' caller passed it.
    ''' </summary>
    Private Sub DetectUSBAudio(ByVal componentType As Integer, ByRef USBSoundID As Integer)


        Dim hmixer As Integer

        Dim index As Integer

        Dim hstatus As Integer

        Dim mxl As New MIXERLINE

        Try


            For index = 0 To 10

                hstatus = mixerOpen(hmixer, index, 0, 0, 0)
                ' cbStruct and the component type are set again on each pass because
                ' mixerGetLineInfo writes back into mxl.
                mxl.cbStruct = Marshal.SizeOf(mxl)
                mxl.dwComponentType = componentType
                hstatus = mixerGetLineInfo(hmixer, mxl, MIXER_GETLINEINFOF_COMPONENTTYPE)
                ' The mixer is closed before the name is checked, so no mixer stays open whether
                ' or not this index matches.
                mixerClose(hmixer)

                ' InStr gives a 1-based position, so any found text yields a nonzero result that
                ' converts to True; CompareMethod.Text ignores case.
                If (InStr(mxl.Target.szPname, AudioDeviceToFind, CompareMethod.Text)) Then
                    USBAudioName = mxl.Target.szPname
                    USBSoundID = index
                    ' dwDeviceID is a UInteger, so CInt throws OverflowException above
                    ' Integer.MaxValue, and the Catch below would show that.
                    USBAudioID = CInt(mxl.Target.dwDeviceID)
                    Exit Sub
                End If
            Next
            USBSoundID = -1
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the componentType line on an open mixer and copies the control of type ctrlType on
    ''' that line into mxc. It returns True only when both the line and the control are found. If
    ''' the control lookup fails, it frees the buffer and falls through to the function's default
    ''' False.
    ''' </summary>
    Private Function GetVolumeControl( _
   ByVal hmixer As Integer, _
   ByVal componentType As Integer, _
   ByVal ctrlType As Integer, _
   ByRef mxc As MIXERCONTROL) As Boolean

        Dim mlc As New MIXERLINECONTROLS
        Dim mxl As New MIXERLINE
        Dim hmem As IntPtr
        Dim rc As Integer
        mxl.cbStruct = Marshal.SizeOf(mxl)
        mxl.dwComponentType = componentType
        rc = mixerGetLineInfo(hmixer, mxl, MIXER_GETLINEINFOF_COMPONENTTYPE)
        If MMSYSERR_NOERROR = rc Then
            Dim nConnections As Integer
            Dim nDestination As Integer
            Dim i As Integer

            ' Under the wave-in destination the wanted control belongs to a source line, so each
            ' source index is read in turn until one is a microphone. If none is, mxl ends on the
            ' last source read; with no connections, it stays on the destination line.
            If (componentType = MIXERLINE_COMPONENTTYPE_DST_WAVEIN) Then

                nConnections = mxl.cConnections
                nDestination = mxl.dwDestination
                For i = 0 To nConnections - 1

                    ' These are set on each pass because the source lookup overwrites mxl,
                    ' including dwDestination.
                    mxl.dwDestination = nDestination
                    mxl.dwSource = i

                    rc = mixerGetLineInfo(hmixer, mxl, MIXER_GETLINEINFOF_SOURCE)

                    If mxl.dwComponentType = MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE Then
                        Exit For
                    End If
                Next

            End If

            mlc.cbStruct = Marshal.SizeOf(mlc)
            ' dwLineID is whichever line mxl now holds: the destination itself or the microphone
            ' source chosen above.
            mlc.dwLineID = mxl.dwLineID
            mlc.dwControl = ctrlType
            mlc.cControls = 1
            mlc.cbmxctrl = Marshal.SizeOf(mxc)
            ' The buffer has room for exactly one MIXERCONTROL, matching cControls 1 and cbmxctrl;
            ' winmm writes the control here, not into mxc.
            hmem = Marshal.AllocHGlobal(Marshal.SizeOf(mxc))
            mlc.pamxctrl = hmem
            mxc.cbStruct = Marshal.SizeOf(mxc)
            rc = mixerGetLineControls(hmixer, mlc, MIXER_GETLINECONTROLSF_ONEBYTYPE)

            If MMSYSERR_NOERROR = rc Then

                ' The returned control is copied out before the buffer is freed below.
                mxc = CType(Marshal.PtrToStructure(mlc.pamxctrl, GetType(MIXERCONTROL)), MIXERCONTROL)

                Marshal.FreeHGlobal(hmem)

                Return True

            Else
                Marshal.FreeHGlobal(hmem)
            End If

        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes one unsigned value to the control mxc identifies, passing it through an unmanaged
    ''' buffer that holds a single MIXERCONTROLDETAILS_UNSIGNED. Returns True when
    ''' mixerSetControlDetails reports success, and the buffer is freed in either case.
    ''' </summary>
    Private Function SetVolumeControl( _
      ByVal hmixer As Integer, _
      ByVal mxc As MIXERCONTROL, _
      ByVal volume As Integer) As Boolean

        Dim mxcd As MIXERCONTROLDETAILS
        Dim vol As MIXERCONTROLDETAILS_UNSIGNED
        Dim hmem As IntPtr
        Dim rc As Integer

        mxcd.item = 0
        mxcd.dwControlID = mxc.dwControlID
        mxcd.cbStruct = Marshal.SizeOf(mxcd)

        mxcd.cbDetails = Marshal.SizeOf(vol)
        hmem = Marshal.AllocHGlobal(Marshal.SizeOf(vol))
        mxcd.paDetails = hmem
        ' With one channel, the single value in the buffer is the only one written.
        mxcd.cChannels = 1
        vol.dwValue = volume

        ' False is passed because the newly allocated buffer holds no earlier structure to
        ' release.
        Marshal.StructureToPtr(vol, hmem, False)

        ' Flags 0 asks for the plain value form, the same zero as
        ' MIXER_GETCONTROLDETAILSFLAG.VALUE.
        rc = mixerSetControlDetails(hmixer, mxcd, 0)

        Marshal.FreeHGlobal(hmem)

        If MMSYSERR_NOERROR = rc Then
            Return True
        End If

        Return False

    End Function
#End Region

#Region " Public Accessors "

    ''' <summary>
    ''' Runs a detection against microphone lines and returns True when a mixer matched; on a match
    ''' it also refreshes the stored name and ID.
    ''' </summary>
    Public Function HasUSBAudion() As Boolean
        Dim USBId As Integer
        DetectUSBAudio(MIXERLINE_COMPONENTTYPE_SRC_MICROPHONE, USBId)
        If USBId <> -1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Hands back the name from the latest match; it is Nothing until a detection has matched.
    ''' </summary>
    Sub GetUSBAudioName(ByRef name As String)
        name = USBAudioName
    End Sub
    ''' <summary>
    ''' Hands back the target device ID from the latest match, or 0 until then. This is the line
    ''' target's device ID, not the mixer index used to open the mixer.
    ''' </summary>
    Sub GetUSBAudioID(ByRef ID As Integer)
        ID = USBAudioID
    End Sub

    Public Property DeviceToSearch() As String
        Get
            Return AudioDeviceToFind
        End Get
        Set(ByVal value As String)
            ' VB treats Nothing as equal to String.Empty here, so either an empty value or Nothing
            ' restores the default.
            If value <> String.Empty Then
                AudioDeviceToFind = value
            Else
                AudioDeviceToFind = VELVAVAN_AUDIO_DEVICE_NAME
            End If
        End Set
    End Property

#End Region
End Class


End Namespace
