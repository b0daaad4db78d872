' Builds a list of wave-in device names from wec, checking each index from zero to WaveInNumDevs
' minus one and keeping only names that contain "C-Media USB", ignoring case.
Namespace VelvaVan
Public Class AudioDevForm

    Public ReadOnly Property GetAudioDevices() As List(Of String)
        Get
            Dim AudioDevices As New List(Of String)
            For index As Integer = 0 To wec.WaveInNumDevs - 1
                If (InStr(wec.WaveInGetDeviceName(index), "C-Media USB", CompareMethod.Text)) Then
                    AudioDevices.Add(wec.WaveInGetDeviceName(index))
                End If
            Next
            Return AudioDevices
        End Get
    End Property

End Class


End Namespace
