Imports VelvaVan.SMS.Decoder

''' <summary>
''' PDU lines as Modem hands them to the decoder: the SMSC header first.
''' </summary>
Public Class SMSDecoderTests

    <Fact>
    Public Sub SevenBitDeliverGivesSenderTimeAndText()
        Dim line As String = "07911326040000F0040B911346610089F60000208062917314080CC8F71D14969741F977FD07"
        ' GetSMSType reads the PDU line as given, SMSC header included.
        Assert.Equal(SMSBase.SMSType.SMS_RECEIVED, SMSBase.GetSMSType(line))
        Dim sms As New SMS_RECEIVED(line)
        Assert.Equal("31641600986", sms.SrcAddressValue)
        Assert.Equal(New DateTime(2002, 8, 26, 19, 37, 41), sms.TP_SCTS)
        Assert.Equal(0, sms.TP_DCS)
        ' TP_UDL here counts septets, so it tells Decode7Bit how many characters to unpack.
        Assert.Equal("How are you?", SMSBase.Decode7Bit(sms.TP_UD, sms.TP_UDL))
    End Sub

    <Fact>
    Public Sub UcsTwoDeliverGivesUnicodeText()
        Dim line As String = "0791448720003023040C914497123456780008" & "99010112000000" & "08" & "0416043F04380442"
        Dim sms As New SMS_RECEIVED(line)
        Assert.Equal("447921436587", sms.SrcAddressValue)
        Assert.Equal(8, sms.TP_DCS)
        ' TP_DCS 8 marks UCS-2 data, so the text goes through DecodeUnicode rather than
        ' Decode7Bit.
        Assert.Equal("Жпит", SMSBase.DecodeUnicode(sms.TP_UD))
    End Sub

    <Fact>
    Public Sub ConcatenatedDeliverLeavesTheHeaderOut()
        ' UDH 05 00 03 2A 02 01, then "Hi" after one fill bit.
        Dim line As String = "0791448720003023440C914497123456780000" & "99010112000000" & "09" & "0500032A0201" & "9069"
        Assert.Equal(SMSBase.SMSType.EMS_RECEIVED, SMSBase.GetSMSType(line))
        Dim sms As New EMS_RECEIVED(line)
        Assert.Equal(5, sms.TP_UDHL)
        ' With TP_UDL 9 and TP_UDHL 5, the header with its length octet takes 8*6 = 48 bits, and
        ' 48/7 is about 6.86, which CType rounds to 7 septets; 9 - 7 leaves 2 characters.
        Assert.Equal("Hi", SMSBase.Decode7Bit(sms.TP_UD, CType(sms.TP_UDL - 8 * (1 + sms.TP_UDHL) / 7, Integer)))
    End Sub

    <Theory>
    <InlineData("OK")>
    <InlineData("+CSQ: 20,0")>
    <InlineData("351234567890123")>
    <InlineData("07911326040000F0040B911346610089F6000020806291731408")>
    Public Sub LineThatIsNoPDUIsNoSMS(ByVal line As String)
        ' Any exception type passes: modem replies, a bare digit string and the first PDU with its
        ' end cut off must all fail to decode.
        Assert.ThrowsAny(Of Exception)(Sub()
                                           Dim sms As New SMS_RECEIVED(line)
                                       End Sub)
    End Sub

End Class
