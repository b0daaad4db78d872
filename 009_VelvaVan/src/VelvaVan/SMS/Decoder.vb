Namespace VelvaVan.SMS.Decoder
''' <summary>
''' Reads a PDU-mode message as the modem gives it (+CMGR): the SMSC header first, then the TPDU.
''' A line that is no PDU, or whose lengths do not add up, throws.
''' </summary>
Public Class SMSBase

    Public Enum SMSType
        SMS_RECEIVED = 0
        SMS_SUBMIT = 1
        SMS_STATUS_REPORT = 2
        EMS_RECEIVED = 3
        EMS_SUBMIT = 4
    End Enum

    Protected mOctets() As Byte
    Protected mPosition As Integer

    Public TP_MTI As Byte
    Public TP_DCS As Byte
    Public TP_UDL As Byte
    Public TP_UDHL As Byte
    Public TP_UD As String = String.Empty

    Protected Sub New(ByVal PDU As String)
        mOctets = ToOctets(PDU)
        mPosition = 1 + mOctets(0)
        TP_MTI = ReadOctet()
    End Sub

    Public Shared Function GetSMSType(ByVal PDU As String) As SMSType
        Dim octets() As Byte = ToOctets(PDU)
        Dim firstOctet As Byte = octets(1 + octets(0))
        Dim withHeader As Boolean = (firstOctet And &H40) <> 0
        Select Case firstOctet And 3
            Case 0
                Return If(withHeader, SMSType.EMS_RECEIVED, SMSType.SMS_RECEIVED)
            Case 1
                Return If(withHeader, SMSType.EMS_SUBMIT, SMSType.SMS_SUBMIT)
            Case 2
                Return SMSType.SMS_STATUS_REPORT
        End Select
        Throw New FormatException("Unknown message type: " & PDU)
    End Function

    ''' <summary>
    ''' Unpacks septets of the GSM 7-bit alphabet from the hex user data.
    ''' </summary>
    Public Shared Function Decode7Bit(ByVal UD As String, ByVal Septets As Integer) As String
        Dim octets() As Byte = ToOctets(UD)
        Dim text As New System.Text.StringBuilder
        For i As Integer = 0 To Septets - 1
            Dim bit As Integer = i * 7
            Dim value As Integer = octets(bit \ 8) >> (bit Mod 8)
            If bit Mod 8 > 1 Then value = value Or (CInt(octets(bit \ 8 + 1)) << (8 - bit Mod 8))
            text.Append(GsmAlphabet(value And &H7F))
        Next
        Return text.ToString()
    End Function

    ''' <summary>
    ''' Reads the hex user data as UCS2, two octets a character.
    ''' </summary>
    Public Shared Function DecodeUnicode(ByVal UD As String) As String
        Return System.Text.Encoding.BigEndianUnicode.GetString(ToOctets(UD))
    End Function

    Protected Function ReadOctet() As Byte
        If mPosition >= mOctets.Length Then Throw New FormatException("The PDU ends early.")
        mPosition += 1
        Return mOctets(mPosition - 1)
    End Function

    ''' <summary>
    ''' Reads an address (TP-OA, TP-DA, TP-RA): its length in digits, its type and the digits, or
    ''' an alphanumeric name in 7-bit.
    ''' </summary>
    Protected Function ReadAddress() As String
        Dim digits As Integer = ReadOctet()
        Dim addressType As Byte = ReadOctet()
        Dim length As Integer = (digits + 1) \ 2
        Dim value As String = ReadHex(length)
        If (addressType And &H70) = &H50 Then Return Decode7Bit(value, digits * 4 \ 7)
        Dim number As New System.Text.StringBuilder()
        For i As Integer = 0 To digits - 1
            number.Append(value.Chars(i Xor 1))
        Next
        Return number.ToString()
    End Function

    ''' <summary>
    ''' Reads a time stamp of seven semi-octet pairs: year, month, day, hour, minute, second, zone.
    ''' </summary>
    Protected Function ReadTimeStamp() As DateTime
        Dim parts(5) As Integer
        For i As Integer = 0 To 5
            Dim octet As Byte = ReadOctet()
            parts(i) = (octet And &HF) * 10 + (octet >> 4)
        Next
        ReadOctet()
        Return New DateTime(2000 + parts(0), parts(1), parts(2), parts(3), parts(4), parts(5))
    End Function

    ''' <summary>
    ''' Takes TP-DCS, reads TP-UDL and the user data, which must end the PDU. With a header (EMS),
    ''' the header is left out of TP_UD, and 7-bit text is moved back to the start of TP_UD.
    ''' </summary>
    Protected Sub ReadUserData(ByVal DCS As Byte)
        Dim withHeader As Boolean = (TP_MTI And &H40) <> 0
        TP_DCS = DCS
        TP_UDL = ReadOctet()
        Dim sevenBit As Boolean = (TP_DCS And &HC) = 0
        Dim length As Integer = If(sevenBit, (TP_UDL * 7 + 7) \ 8, TP_UDL)
        If mPosition + length <> mOctets.Length Then Throw New FormatException("The user data length does not match.")
        Dim data() As Byte = New Byte(length - 1) {}
        Array.Copy(mOctets, mPosition, data, 0, length)
        mPosition += length
        Dim skip As Integer = 0
        If withHeader Then
            TP_UDHL = data(0)
            skip = 1 + TP_UDHL
        End If
        If sevenBit AndAlso skip > 0 Then
            Dim fillBits As Integer = (7 - (skip * 8) Mod 7) Mod 7
            Dim shifted As New List(Of Byte)
            For bit As Integer = skip * 8 + fillBits To length * 8 - 1 Step 8
                Dim value As Integer = data(bit \ 8) >> (bit Mod 8)
                If bit Mod 8 > 0 AndAlso bit \ 8 + 1 < length Then value = value Or (CInt(data(bit \ 8 + 1)) << (8 - bit Mod 8))
                shifted.Add(CByte(value And &HFF))
            Next
            data = shifted.ToArray()
            skip = 0
        End If
        TP_UD = BitConverter.ToString(data, skip).Replace("-", "")
    End Sub

    Private Function ReadHex(ByVal length As Integer) As String
        If mPosition + length > mOctets.Length Then Throw New FormatException("The PDU ends early.")
        mPosition += length
        Return BitConverter.ToString(mOctets, mPosition - length, length).Replace("-", "")
    End Function

    Private Shared Function ToOctets(ByVal hex As String) As Byte()
        hex = hex.Trim()
        If hex.Length Mod 2 <> 0 Then Throw New FormatException("Odd number of hex digits: " & hex)
        Dim octets(hex.Length \ 2 - 1) As Byte
        For i As Integer = 0 To octets.Length - 1
            octets(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
        Next
        Return octets
    End Function

    Private Const GSM_ALPHABET As String = "@£$¥èéùìòÇ" & vbLf & "Øø" & vbCr & "ÅåΔ_ΦΓΛΩΠΨΣΘΞ" & ChrW(27) & "ÆæßÉ !""#¤%&'()*+,-./0123456789:;<=>?¡ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÑÜ§¿abcdefghijklmnopqrstuvwxyzäöñüà"

    Private Shared Function GsmAlphabet(ByVal septet As Integer) As Char
        Return GSM_ALPHABET.Chars(septet)
    End Function

End Class

''' <summary>
''' SMS-DELIVER: a message the phone received.
''' </summary>
Public Class SMS_RECEIVED
    Inherits SMSBase

    Public SrcAddressValue As String
    Public TP_PID As Byte
    Public TP_SCTS As DateTime

    Public Sub New(ByVal PDU As String)
        MyBase.New(PDU)
        SrcAddressValue = ReadAddress()
        TP_PID = ReadOctet()
        Dim dcs As Byte = ReadOctet()
        TP_SCTS = ReadTimeStamp()
        ReadUserData(dcs)
    End Sub
End Class

''' <summary>
''' SMS-DELIVER with a user data header (concatenated or extended message).
''' </summary>
Public Class EMS_RECEIVED
    Inherits SMS_RECEIVED

    Public Sub New(ByVal PDU As String)
        MyBase.New(PDU)
    End Sub
End Class

''' <summary>
''' SMS-SUBMIT: a message the phone sends.
''' </summary>
Public Class SMS_SUBMIT
    Inherits SMSBase

    Public TP_MR As Byte
    Public DesAddressValue As String
    Public TP_PID As Byte

    Public Sub New(ByVal PDU As String)
        MyBase.New(PDU)
        TP_MR = ReadOctet()
        DesAddressValue = ReadAddress()
        TP_PID = ReadOctet()
        Dim dcs As Byte = ReadOctet()
        ' TP-VPF: no validity period, a relative one octet, or an absolute or enhanced seven.
        mPosition += New Integer() {0, 7, 1, 7}((TP_MTI >> 3) And 3)
        ReadUserData(dcs)
    End Sub
End Class

''' <summary>
''' SMS-SUBMIT with a user data header.
''' </summary>
Public Class EMS_SUBMIT
    Inherits SMS_SUBMIT

    Public Sub New(ByVal PDU As String)
        MyBase.New(PDU)
    End Sub
End Class

''' <summary>
''' SMS-STATUS-REPORT: when the message was sent (TP_SCTS), when it was delivered (TP_DP) and
''' its status.
''' </summary>
Public Class SMS_STATUS_REPORT
    Inherits SMSBase

    Public TP_MR As Byte
    Public RecipientAddressValue As String
    Public TP_SCTS As DateTime
    Public TP_DP As DateTime
    Public Status As Byte

    Public Sub New(ByVal PDU As String)
        MyBase.New(PDU)
        TP_MR = ReadOctet()
        RecipientAddressValue = ReadAddress()
        TP_SCTS = ReadTimeStamp()
        TP_DP = ReadTimeStamp()
        Status = ReadOctet()
    End Sub
End Class
End Namespace
