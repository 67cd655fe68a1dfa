''' <summary>
''' Converts between the shared TXMESSAGEPARAMETERS record and byte packets for the conventional
''' radio link. SerialTxPmrFormat fills a fixed 257-byte buffer. Byte 0 holds the index of the last
''' byte used, followed by the command, a two-byte big-endian address, a format code and the
''' payload. SerialRxPmrFormat reads a received packet with the same address and format layout back
''' into a record of strings. Both functions keep no state and read no global variables, so they can
''' be called in any order.
''' </summary>
Module FormatPmr
    ' +++++++++++++++++++++++++++ Constants +++++++++++++++++++++++++++++

    Private Const CMD_STATE_REPORT As Integer = &H9B
    ''' <summary>
    ''' Received at index 2, with index 1 zero, as the delivery acknowledgement; it carries no
    ''' address.
    ''' </summary>
    Private Const CMD_DATA_SEND_ACK As Integer = &HB2
    ''' <summary>
    ''' Command byte placed at index 2 of every outgoing packet, after the zero at index 1.
    ''' </summary>
    Private Const CMD_SEND_PMR_DATA As Integer = &HB3
    ''' <summary>
    ''' Received data packet: indices 3 and 4 hold the sender address, index 5 a format code, and
    ''' the payload follows from index 6.
    ''' </summary>
    Private Const CMD_RX_PMR_DATA As Integer = &HB4
    Private Const CMD_CONSOLE_TYPE As Integer = &HB5
    Private Const CMD_REPORT_STATE As Integer = &HB9
    ''' <summary>
    ''' Error packet; index 3 holds a code, and only codes 0 to 10 produce a message text.
    ''' </summary>
    Private Const CMD_ERROR_REPORT As Integer = &HC7
    Private Const CMD_SEND_DATA_MSG As Byte = &HB3

    ' ++++++++++++++++++++++++++++ Functions ++++++++++++++++++++++++++++++

    Public Function SerialTxPmrFormat(ByVal MsgParams As [Global].TXMESSAGEPARAMETERS) As Byte()
        ' Visual Basic array bounds are inclusive, so this is 257 bytes. Only indices 0 through
        ' Buffer(0) form the packet and the rest stay zero; the 250-character cap keeps the last
        ' text byte at index 255 at most.
        Dim Buffer(256) As Byte
        Dim MyEncoder As New System.Text.ASCIIEncoding()
        Dim LSB As Integer
        Dim Length As Integer
        Dim MSB As Integer

        ' Index 0 is overwritten below with the packet length once the format is known.
        Buffer(0) = &H0                             'Enable
        Buffer(1) = &H0                             'Enable
        Buffer(2) = CMD_SEND_PMR_DATA               '&HB3

        ' Destination Address
        MSB = CInt(MsgParams.Destination) >> 8    ' High Byte
        ' Destination must be numeric text; it is split big-endian, e.g. "300" gives 1 and 44.
        ' CInt throws on non-numeric text, and CByte throws if the value is negative or above
        ' 65535.
        Buffer(3) = CByte(MSB)
        LSB = CInt(MsgParams.Destination) Mod 256   ' Low Byte
        Buffer(4) = CByte(LSB)


        ' In every branch byte 0 equals the index of the last byte written, which is the count of
        ' bytes after it: 6 here, Length + 5 for text and 7 for a poll.
        If MsgParams.MessageFormat = "STA" Then
            Buffer(5) = &HA                         'Message Format
            ' Status must convert to 0 to 255 or CByte throws.
            Buffer(6) = CByte(MsgParams.Status)     'Status Message
            Buffer(0) = &H6                         'Length of Pkt (Bytes)
        ElseIf MsgParams.MessageFormat = "DM" Then
            Buffer(5) = &H2                         'Message Format
            Length = MsgParams.Message.Length
            ' Capping at 250 characters keeps Length + 5 within one byte. ASCIIEncoding writes one
            ' byte per character, replacing non-ASCII characters with '?'. A Message of Nothing
            ' throws on .Length.
            If Length > 250 Then Length = 250
            MyEncoder.GetBytes(MsgParams.Message, 0, Length, Buffer, 6)
            Buffer(0) = CByte(Length + 5)           'Length of Pkt (Bytes)
        ElseIf MsgParams.MessageFormat = "PR" Then
            Buffer(5) = &H8                         'Message Format `8' = RADIO UPDATE
            Buffer(6) = &HFF                        'Data Byte Not Important
            Buffer(7) = &HFF                        'Data Byte Not Important
            Buffer(0) = &H7                         'Length of Pkt (Bytes)
        Else
            ' Any other format, including Nothing, is sent exactly like "DM" text.
            Buffer(5) = &H2
            Length = MsgParams.Message.Length
            If Length > 250 Then Length = 250
            MyEncoder.GetBytes(MsgParams.Message, 0, Length, Buffer, 6)
            Buffer(0) = CByte(Length + 5)
        End If


        ' The whole 257-byte array is returned; the packet length is carried only in Buffer(0).
        Return Buffer
    End Function

    Public Function SerialRxPmrFormat(ByVal MessagePkt() As Byte) As [Global].TXMESSAGEPARAMETERS
        ' Same meaning as on transmit, the index of the last byte; it bounds the text read for
        ' format codes 0 to 7.
        Dim PacketLength As Integer = MessagePkt(0)
        Dim MyEncoder As New System.Text.ASCIIEncoding()
        Dim Count As Integer, MSB As Integer, LSB As Integer
        Dim MsgParams As New [Global].TXMESSAGEPARAMETERS()

        ' Byte 1 selects the packet family and only 0 is decoded; for any other value every field
        ' of the returned record stays Nothing.
        Dim FormatType As Byte = MessagePkt(1)
        Select Case FormatType
            Case &H0
                Select Case MessagePkt(2)
                    Case CMD_DATA_SEND_ACK
                        MsgParams.Destination = ""
                        MsgParams.MessageFormat = "ACK"
                        MsgParams.AlertTone = ""
                        MsgParams.JobNumber = ""
                        MsgParams.Status = ""
                        MsgParams.Message = "Message Delivered"
                    Case CMD_RX_PMR_DATA
                        MSB = MessagePkt(3)
                        LSB = MessagePkt(4)
                        ' Rebuilt big-endian, the inverse of the transmit split: bytes 1 and 44
                        ' give "300".
                        Count = (MSB * 256) + LSB
                        MsgParams.Destination = CStr(Count)
                        Count = MessagePkt(5)
                        ' Format codes 0 through 7 carry ASCII text.
                        If Count <= 7 Then
                            MsgParams.MessageFormat = "Data " & CStr(Count)
                            MsgParams.AlertTone = ""
                            MsgParams.JobNumber = ""
                            MsgParams.Status = ""
                            ' Text runs from index 6 for PacketLength - 5 bytes, clipped to what
                            ' the array holds and never negative; e.g. PacketLength 10 reads 5
                            ' bytes, indices 6 to 10.
                            MsgParams.Message = MyEncoder.GetString(MessagePkt, 6, Math.Max(0, Math.Min(PacketLength - 5, MessagePkt.Length - 6)))
                        ElseIf Count = 10 Then
                            ' The format becomes "STA" plus the code, i.e. "STA10", not the plain
                            ' "STA" used on transmit.
                            MsgParams.MessageFormat = "STA" & CStr(Count)
                            MsgParams.AlertTone = ""
                            MsgParams.JobNumber = ""
                            MsgParams.Status = CStr(MessagePkt(6))
                            MsgParams.Message = "Status Message Received"
                        ElseIf Count = 11 Then
                        ElseIf Count = 12 Then
                            MsgParams.MessageFormat = "Data " & CStr(Count)
                            MsgParams.AlertTone = ""
                            ' Format 12 carries a status byte at index 6 and an 8-character job
                            ' number at indices 7 to 14; a shorter packet makes GetString throw.
                            MsgParams.JobNumber = MyEncoder.GetString(MessagePkt, 7, 8)
                            MsgParams.Status = CStr(MessagePkt(6))
                            MsgParams.Message = "Status + Job Number"
                        ElseIf Count = 13 Then
                        ElseIf Count = 14 Then
                        ElseIf Count = 15 Then
                        Else
                            ' Codes 11, 13, 14 and 15 set nothing beyond Destination; every other
                            ' code above 7 lands here.
                            MsgParams.MessageFormat = "Data " & CStr(Count)
                            MsgParams.AlertTone = ""
                            MsgParams.JobNumber = ""
                            MsgParams.Status = ""
                            MsgParams.Message = "Unknown Data Message Format"
                        End If
                    Case CMD_ERROR_REPORT
                        MsgParams.Destination = ""
                        MsgParams.MessageFormat = "Error"
                        MsgParams.AlertTone = ""
                        MsgParams.JobNumber = ""
                        MsgParams.Status = ""
                        ' Codes outside 0 to 10 leave Message as Nothing.
                        Select Case MessagePkt(3)
                            Case 0
                                MsgParams.Message = "Invaild Message: Unknown Command"
                            Case 1
                                MsgParams.Message = "Invalid Message: Bad Length"
                            Case 2
                                MsgParams.Message = "Transmit not allowed on current radio channel"
                            Case 3, 4, 5, 6, 7, 8, 9
                                MsgParams.Message = "Cannot Transmit"
                            Case 10
                                MsgParams.Message = "No response from called radio"
                        End Select
                End Select

            Case &H8                                                    ' Error Msg /Sender UNKNOWN
                Select Case MessagePkt(2)
                    Case &H0
                    Case &H1
                End Select

        End Select

        Return MsgParams
    End Function

End Module
