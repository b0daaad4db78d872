' Appends text logs to two files named relative to the current working directory: SMS_LOG for
' messages and SEC_LOG for security records. The first write creates each file with a header line.
' Every entry then reopens the file in append mode, so entries build up across runs. Errors are
' shown in a message box rather than rethrown. Tracer and ExeptionLogger have empty bodies, so
' calls to them do nothing.
Imports System.IO

Namespace VelvaVan
Friend Module DebugLogger

    Friend Sub Tracer()
    End Sub



    Friend Sub ExeptionLogger(ByVal aMessage As String)
    End Sub


    Friend Sub SMSLogger(ByVal SMS As String)
        Const FILE_NAME As String = "SMS_LOG"
        Tracer()
        Dim objWriter As IO.StreamWriter
        Try
            ' The Using block closes the creating writer before AppendText reopens the same file,
            ' so the two writers never hold it at once.
            If File.Exists(FILE_NAME) = False Then
                objWriter = File.CreateText(FILE_NAME)
                Using (objWriter)
                    objWriter.Write("SMS Log " + Format(Now, "") + vbCr & vbCr)
                    objWriter.Flush()
                End Using
            End If
            objWriter = File.AppendText(FILE_NAME)
            Using (objWriter)

                objWriter.Flush()
                objWriter.WriteLine(SMS)

                objWriter.Flush()

            End Using
        Catch e As Exception
            MsgBox(e.ToString)
        Finally
            If Not objWriter Is Nothing Then
                objWriter.Close()
            End If
        End Try
    End Sub

    Friend Sub SecurityLogger(ByVal Numbers As Byte(), ByVal ModemCRC As Integer, ByVal Message As String)
        Const FILE_NAME As String = "SEC_LOG"
        Dim objWriter As IO.StreamWriter
        Try
            If File.Exists(FILE_NAME) = False Then
                objWriter = File.CreateText(FILE_NAME)
                Using (objWriter)
                    objWriter.WriteLine("Security Log " + Format(Now, "") + vbCr & vbCr)
                    objWriter.Flush()
                End Using
            End If


            objWriter = File.AppendText(FILE_NAME)
            Using (objWriter)
                objWriter.Write(DateTime.Now.ToString + " ")
                objWriter.Flush()
                objWriter.WriteLine(Message)
                objWriter.Flush()
                ' Writes the first six bytes as decimal values with no separator, so Numbers must
                ' hold at least six elements. A shorter array throws an IndexOutOfRangeException,
                ' which the Catch shows in a message box.
                For i As Integer = 0 To 5
                    objWriter.Write(Numbers(i))
                    objWriter.Flush()
                Next

                ' No newline follows the bytes, so this text continues on the same line as them.
                objWriter.WriteLine("Modem Responded: " + ModemCRC.ToString)
                objWriter.Flush()
            End Using
        Catch e As Exception
            MsgBox(e.ToString)
        Finally
            If Not objWriter Is Nothing Then
                objWriter.Close()
            End If
        End Try

    End Sub

End Module
End Namespace
