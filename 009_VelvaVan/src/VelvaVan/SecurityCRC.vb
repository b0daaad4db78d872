Imports System.Math
Imports Microsoft.VisualBasic

Namespace VelvaVan
Public Class SecurityCRC
    ''' <summary>
    ''' Integer buffer with indices 0 to 10, filled by validateCRC and read by calculateAlgorithm;
    ''' the formulas read only indices 0 to 5.
    ''' </summary>
    Private bytes() As Integer = New Integer(10) {}

    Public Function validateCRC(ByVal input() As Byte, ByVal CRC As Integer) As Boolean
        ' Each byte widens to an Integer. Input longer than eleven bytes throws here, before the
        ' Try.
        Array.Copy(input, bytes, input.Length)
        ' If any formula throws, control leaves the function without a Return, so it yields the
        ' Boolean default, False.
        Try
            ' Tries all nine formulas in order, and the first one that equals CRC accepts the
            ' input.
            For i As Byte = 0 To 8
                If calculateAlgorithm(i) = CRC Then Return True
            Next
            Return False
        Catch ex As Exception

        End Try
    End Function

    Private Function calculateAlgorithm(ByVal algN As Byte) As Integer
        Select Case algN
            Case 0
                ' Asc of the decimal text takes the code of its first digit: bytes(3)=57 gives
                ' "57" and then 53.
                Return Abs((bytes(0) + bytes(2)) * bytes(5) - Asc(bytes(3).ToString))
            Case 1
                Return Abs(bytes(1) * bytes(3) + bytes(0) * bytes(5) - Asc(bytes(2).ToString))
            Case 2
                Return Abs(bytes(2) * bytes(4) - bytes(5) * bytes(5) + bytes(0) * bytes(1))
            Case 3
                Return Abs((bytes(4) - bytes(5)) * bytes(3) + (bytes(2) - bytes(0)) * bytes(4) + bytes(1))
            Case 4
                Return Abs(bytes(1) * bytes(1) - bytes(0) * bytes(0) + bytes(4) * bytes(5) - bytes(2))
            Case 5
                Return Abs((bytes(2) - bytes(1)) * (bytes(0) + bytes(4)) + bytes(3) + bytes(4))
            Case 6
                Return Abs((bytes(5) - bytes(4) - bytes(3)) * (bytes(0) - bytes(1)) + bytes(3))
            Case 7
                Return Abs(bytes(0) * bytes(3) + bytes(2) * bytes(5) - bytes(1))
            Case 8
                Return Abs(bytes(2) + (bytes(4) - bytes(1)) * (bytes(3) - bytes(0)))
        End Select
    End Function
End Class
End Namespace
