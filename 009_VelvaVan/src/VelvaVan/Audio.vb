Imports System.ComponentModel

Namespace VelvaVan
''' <summary>
''' Plays the program's WAV messages into the sound device, on a BackgroundWorker so that a new
''' message can cancel the one playing.
''' </summary>
Public Class Audio

    ''' <summary>
    ''' Plays the file to its end, or until the worker is asked to cancel.
    ''' </summary>
    Public Sub PlaySound(ByVal args As AudioParams)
        Using player As New System.Media.SoundPlayer(args.FileName)
            player.Load()
            player.Play()
            Dim playEnds As DateTime = DateTime.Now.Add(WaveLength(args.FileName))
            Do While DateTime.Now < playEnds
                If args.worker.CancellationPending Then
                    args.e.Cancel = True
                    Exit Do
                End If
                Threading.Thread.Sleep(20)
            Loop
            player.Stop()
        End Using
    End Sub

    ''' <summary>
    ''' The capture devices, as the audio device form lists them.
    ''' </summary>
    Public Shared Function GetAudioDevices() As List(Of String)
        Using devices As New AudioDevForm
            Return devices.GetAudioDevices
        End Using
    End Function

    ''' <summary>
    ''' The playing time of a PCM WAV: its data length over the byte rate of its header.
    ''' </summary>
    Private Shared Function WaveLength(ByVal fileName As String) As TimeSpan
        Using reader As New IO.BinaryReader(IO.File.OpenRead(fileName))
            reader.BaseStream.Seek(28, IO.SeekOrigin.Begin)
            Dim byteRate As Integer = reader.ReadInt32()
            Return TimeSpan.FromSeconds((reader.BaseStream.Length - 44) / Math.Max(1, byteRate))
        End Using
    End Function

End Class

Public Class AudioParams
    Public FileName As String
    Public Handler As Integer
    Public worker As BackgroundWorker
    Public e As DoWorkEventArgs
End Class
End Namespace
