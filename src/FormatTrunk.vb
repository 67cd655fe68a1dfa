''' <summary>
''' Converts between TXMESSAGEPARAMETERS records and packets for a trunked radio network,
''' translating the user's short radio numbers to and from network addresses. SerialTxTrunkFormat
''' maps a destination into the individual or group range using OwnIBI, OwnGBI and OwnFleetSize,
''' then lays out a packet whose byte 0 is the index of its last byte. SerialRxTrunkFormat
''' dispatches on byte 1 and turns addresses back into short numbers with the same globals. For
''' numbering-information and operating-condition packets it also updates the shared Own* fields and
''' Trunk*Indicator flags. Until a numbering-information packet has been decoded those fields are
''' zero, so both directions translate as a small fleet with base 0.
''' </summary>
Module FormatTrunk
    ' +++++++++++++++++++++++++++++++++++++++++++ Constants +++++++++++++++++++++++++++++++++++++++++++++++++++++


    Private Const CMD_RX_STATUS As Integer = &H80
    ''' <summary>
    ''' Each of the positive, queuing and negative acknowledgements shares its decode path with the
    ''' matching setup-progress code.
    ''' </summary>
    Private Const CMD_ACK_POSITIVE As Integer = &HC0
    Private Const CMD_ACK_QUEUING As Integer = &HD0
    Private Const CMD_ACK_NEGATIVE As Integer = &HE0
    Private Const CMD_RECEIVE_SST As Integer = &H81
    Private Const CMD_RECEIVE_MST As Integer = &H82
    ''' <summary>
    ''' Numbering-information packet; decoding it rewrites the Own* globals that address translation
    ''' depends on.
    ''' </summary>
    Private Const CMD_NUMBERING_INFO As Integer = &HB1
    ''' <summary>
    ''' Byte 2 of this packet carries the service, busy and transmit flags in bits 2, 1 and 0.
    ''' </summary>
    Private Const CMD_OPERATING_CONDITION As Integer = &HB2
    Private Const CMD_SETUP_PROGRESS_POS As Integer = &HC4
    Private Const CMD_SETUP_PROGRESS_QUE As Integer = &HD4
    Private Const CMD_SETUP_PROGRESS_NEG As Integer = &HE4
    Private Const CMD_CALL_CLEARED As Integer = &HA6
    Private Const CMD_SEND_STATUS As Byte = &H80
    Private Const CMD_SEND_DATA As Byte = &H82
    Private Const CMD_START_NPD_CALL As Integer = &HA4
    Private Const CMD_END_NPD_CALL As Integer = &H86
    Private Const CMD_MODEM_DATA As Byte = &HA3
    ''' <summary>
    ''' A zero byte 1 marks packets in the FormatPmr layout. "MD" sends one, and received ones are
    ''' decoded as delivery acknowledgements or error reports.
    ''' </summary>
    Private Const CMD_SRM9000_SERIAL As Byte = &H0
    Private Const CMD_SEND_DATA_MSG As Byte = &HB3
    Private Const CMD_DATA_SEND_ACK As Byte = &HB2
    Private Const CMD_ERROR_REPORT As Byte = &HC7

    ' ++++++++++++++++++++++++++++++++++++++++++++++++++ Format Routine +++++++++++++++++++++++++++++++++++++++++++

    ' PACKS DATA FROM USER INTO SRM9000 SERIAL FORMAT
    Public Function SerialTxTrunkFormat(ByVal MsgParams As [Global].TXMESSAGEPARAMETERS) As Byte()
        ' 257 bytes. For an unrecognised MessageFormat nothing is written, so the returned packet
        ' is all zeros with length byte 0.
        Dim Buffer(256) As Byte
        Dim MyEncoder As New System.Text.ASCIIEncoding()
        Dim Destination, MSB, LSB As Integer
        Dim Length As Integer, Prefix As Integer

        ' Work out correct IBI based on destination Ident
        ' Assume all messages are to PMR Radios using PMR Prefix
        If OwnFleetSize = LARGE_FLEET Then
            ' Both fleet sizes use OwnPrefix; only the number ranges differ.
            Prefix = OwnPrefix                                          ' Large Fleet
            ' Destination must be numeric text or CInt throws.
            Destination = CInt(MsgParams.Destination)
            ' 200 to 899 map onto individual addresses from OwnIBI and 900 to 998 onto group
            ' addresses from OwnGBI; anything else becomes address 0. E.g. OwnIBI 1000 and "205"
            ' give 1005, sent as MSB 3 and LSB 237.
            If (Destination >= 200) And (Destination <= 899) Then
                Destination = Destination + OwnIBI - 200
            ElseIf (Destination >= 900) And (Destination <= 998) Then
                Destination = Destination + OwnGBI - 900
            Else : Destination = 0
            End If
            MSB = Destination >> 8
            LSB = Destination Mod 256
        Else
            Prefix = OwnPrefix                                          ' Small Fleet
            Destination = CInt(MsgParams.Destination)
            ' Same scheme with 20 to 89 for individuals and 90 to 99 for groups; e.g. OwnIBI 1000
            ' and "25" give 1005.
            If (Destination >= 20) And (Destination <= 89) Then
                Destination = Destination + OwnIBI - 20
            ElseIf (Destination >= 90) And (Destination <= 99) Then
                Destination = Destination + OwnGBI - 90
            Else : Destination = 0
            End If
            MSB = Destination >> 8
            LSB = Destination Mod 256
        End If


        ' Write message into correct format for SRM9000
        If MsgParams.MessageFormat = "STA" Then                         ' Need to send a STATUS
            ' Every fixed-size packet here has length byte 6, the index of its last byte.
            Buffer(0) = CByte(&H6)
            Buffer(1) = CByte(CMD_RX_STATUS)                            ' &H80
            Buffer(2) = CByte(Prefix)
            Buffer(3) = CByte(MSB)
            Buffer(4) = CByte(LSB)
            ' SerialRxTrunkFormat skips this many bytes before the status, so 0 puts the status at
            ' index 6.
            Buffer(5) = CByte(&H0)
            ' Status must convert to 0 to 255 or CByte throws.
            Buffer(6) = CByte(MsgParams.Status)

        ElseIf MsgParams.MessageFormat = "DM" Then                      ' Need to send DATA. ASCII Text !
            Length = MsgParams.Message.Length
            ' Text is capped at 100 characters, so the length byte is at most 106 and the last
            ' character lands at index 6 + Length.
            If Length > 100 Then Length = 100
            Buffer(0) = CByte(Length + 6)
            Buffer(1) = CByte(CMD_RECEIVE_MST)
            Buffer(2) = CByte(Prefix)
            Buffer(3) = CByte(MSB)
            Buffer(4) = CByte(LSB)
            Buffer(5) = CByte(&H0)                                        ' Data Byte 1 (First Byte = Enumeration bytes)
            ' SerialRxTrunkFormat reads this byte as low nibble 7 and high nibble 11. It treats
            ' enumeration count 11 as plain text starting at index 7.
            Buffer(6) = CByte(&HB7)
            MyEncoder.GetBytes(MsgParams.Message, 0, Length, Buffer, 7)  ' Data Remaining Bytes = Length

        ElseIf MsgParams.MessageFormat = "PR" Then                      ' POLL REQUEST MSG
            Buffer(0) = CByte(&H6)
            Buffer(1) = CByte(CMD_RX_STATUS)                            ' &H80
            Buffer(2) = CByte(Prefix)
            Buffer(3) = CByte(MSB)
            Buffer(4) = CByte(LSB)
            Buffer(5) = CByte(&H0)
            ' The status sent is one more than the configured poll-request status, e.g. 0 is sent
            ' as 1; a configured value outside 0 to 254 makes CByte throw.
            Buffer(6) = CByte(SetupOptions.PollRequestStatus + 1)

        ElseIf MsgParams.MessageFormat = "NPD_On" Then                  ' Need to make a call
            Buffer(0) = CByte(&H6)
            Buffer(1) = CByte(CMD_START_NPD_CALL)                       ' &HA4 
            Buffer(2) = CByte(Prefix)
            Buffer(3) = CByte(MSB)
            Buffer(4) = CByte(LSB)
            Buffer(5) = CByte(&H0)                                        ' VOICE CALL MODE
            Buffer(6) = CByte(&H18)

        ElseIf MsgParams.MessageFormat = "MD" Then                      ' MODEM DATA
            Length = MsgParams.Message.Length
            If Length > 250 Then Length = 250
            Buffer(0) = CByte(Length + 5)
            ' Same layout as a SerialTxPmrFormat text packet: zero, command, address, format 2,
            ' text from index 6. It uses the translated network address instead, and the
            ' 250-character cap keeps the length byte at most 255.
            Buffer(1) = CByte(CMD_SRM9000_SERIAL)
            Buffer(2) = CByte(CMD_SEND_DATA_MSG)
            Buffer(3) = CByte(MSB)
            Buffer(4) = CByte(LSB)
            Buffer(5) = CByte(&H2)
            MyEncoder.GetBytes(MsgParams.Message, 0, Length, Buffer, 6)

        ElseIf MsgParams.MessageFormat = "NPD_Off" Then                 ' FINISH NPD CALL
            Buffer(0) = CByte(&H6)
            Buffer(1) = CByte(CMD_END_NPD_CALL)                         ' &H86 
            Buffer(2) = CByte(Prefix)
            Buffer(3) = CByte(MSB)
            Buffer(4) = CByte(LSB)
            Buffer(5) = CByte(&H0)
            Buffer(6) = CByte(&H7)
        End If

        Return Buffer
    End Function

    ' UNPACKS DATA FROM SRM9000 SERIAL FORMAT TO FORMAT REQUIRED BY USER
    Public Function SerialRxTrunkFormat(ByVal MessagePkt() As Byte) As [Global].TXMESSAGEPARAMETERS
        Dim PacketLength As Integer = MessagePkt(0)
        ' Stays empty when a code has no text, so those packets return an empty Message rather
        ' than Nothing.
        Dim ResultText As String = ""
        Dim MyEncoder As New System.Text.ASCIIEncoding()
        Dim Count As Integer, MSB As Integer, LSB As Integer, Num As Integer
        Dim NoOfDataBytes As Integer, NoOfEnumBytes As Integer, Ptr As Integer
        Dim FleetSize As String, temp(7) As String
        Dim NewIBI As Integer, TransFlags As Byte

        Dim MsgParams As New [Global].TXMESSAGEPARAMETERS()
        ' Byte 1 selects the packet type; for any value not listed below every field of the
        ' returned record stays Nothing.
        Dim FormatType As Byte = MessagePkt(1)

        Select Case FormatType
            Case CMD_RX_STATUS ' &H80

                Num = MessagePkt(2)                             '   Sender
                MSB = MessagePkt(3)
                LSB = MessagePkt(4)
                ' Work out correct destination
                If OwnFleetSize = LARGE_FLEET Then
                    ' Inverse of the individual mapping on transmit: with OwnIBI 1000, address
                    ' 1005 gives 205 in a large fleet or 25 in a small one. Queuing and negative
                    ' acknowledgements repeat this step.
                    NewIBI = (MSB * 256) + LSB - OwnIBI + 200
                Else : NewIBI = ((MSB * 256) + LSB - OwnIBI + 20)
                End If
                ' Byte 5 counts extra bytes to skip, so the status is at 6 + Count; a transmitted
                ' status packet writes 0 there, giving index 6.
                Count = MessagePkt(5)
                Num = MessagePkt(6 + Count)


                MsgParams.Destination = CStr(NewIBI)
                MsgParams.MessageFormat = "STA"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = CStr(Num)
                MsgParams.Message = "Status Message Received"

            Case CMD_RECEIVE_SST, CMD_RECEIVE_MST ' 129,130
                Num = MessagePkt(2)                              '   Sender
                MSB = MessagePkt(3)
                LSB = MessagePkt(4)
                ' Work out correct destination
                If OwnFleetSize = LARGE_FLEET Then
                    NewIBI = (MSB * 256) + LSB - OwnIBI + 200
                Else : NewIBI = ((MSB * 256) + LSB - OwnIBI + 20)
                End If
                ' The low nibble of byte 5 counts bytes to skip. The byte after them packs a data
                ' count in its low nibble and an enumeration count in its high nibble, and data
                ' starts one byte later. E.g. byte 5 = 0 and byte 6 = &HB7 give Ptr 7 and
                ' enumeration count 11.
                Count = MessagePkt(5) Mod 16                     '   Data Byte 1
                NoOfDataBytes = MessagePkt(5 + Count + 1) Mod 16
                NoOfEnumBytes = MessagePkt(5 + Count + 1) >> 4
                Ptr = 5 + Count + 2

                ' Strip Message Padding (made of 0x00 Bytes)
                NoOfDataBytes = 0
                ' The low-nibble count above is replaced. The data length is the run of nonzero
                ' bytes from Ptr to the first 0x00 or the end of the array, so zero padding is
                ' dropped.
                While (Ptr + NoOfDataBytes < MessagePkt.Length) AndAlso (MessagePkt(Ptr + NoOfDataBytes) <> &H0)
                    NoOfDataBytes = NoOfDataBytes + 1
                End While

                MsgParams.MessageFormat = "Data"
                ' Count 11, and any count other than 8, decodes as ASCII text; Status and
                ' JobNumber then stay Nothing.
                If NoOfEnumBytes = 11 Then
                    MsgParams.Message = MyEncoder.GetString(MessagePkt, Ptr, NoOfDataBytes)
                ElseIf NoOfEnumBytes = 8 Then
                    ' With count 8 the byte at Ptr is a subtype; only 2 is decoded, and other
                    ' subtypes leave Message as Nothing.
                    Num = MessagePkt(Ptr)
                    If MessagePkt(Ptr) = &H1 Then               ' SDS Message

                    ElseIf MessagePkt(Ptr) = &H2 Then           ' Status Message
                        MsgParams.MessageFormat = "Data " & CStr(Num)
                        MsgParams.AlertTone = ""
                        ' Status is at Ptr + 1 and an 8-character job number starts at Ptr + 2;
                        ' MessageFormat becomes "Data 2".
                        MsgParams.JobNumber = MyEncoder.GetString(MessagePkt, Ptr + 2, 8)
                        MsgParams.Status = CStr(MessagePkt(Ptr + 1))
                        MsgParams.Message = "Status + Job Number"

                    ElseIf MessagePkt(Ptr) = &H3 Then
                    ElseIf MessagePkt(Ptr) = &HE Then
                    ElseIf MessagePkt(Ptr) = &HF Then
                    End If
                Else
                    MsgParams.Message = MyEncoder.GetString(MessagePkt, Ptr, NoOfDataBytes)
                End If

                MsgParams.Destination = CStr(NewIBI)
                MsgParams.AlertTone = ""

            ' No address is decoded; both codes report delivery.
            Case CMD_ACK_POSITIVE, CMD_SETUP_PROGRESS_POS ' 192,196
                MsgParams.Destination = ""
                MsgParams.MessageFormat = "ACKP"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = ""
                MsgParams.Message = "Message Delivered"

            Case CMD_ACK_QUEUING, CMD_SETUP_PROGRESS_QUE
                Num = MessagePkt(2)                             '   Sender
                MSB = MessagePkt(3)
                LSB = MessagePkt(4)
                ' Work out correct destination
                If OwnFleetSize = LARGE_FLEET Then
                    NewIBI = (MSB * 256) + LSB - OwnIBI + 200
                Else : NewIBI = ((MSB * 256) + LSB - OwnIBI + 20)
                End If
                ' Byte 5 counts bytes to skip before the reason code at 6 + Num. If the packet
                ' ends first, the code is 0 and falls to the unknown reason. E.g. byte 5 = 1 and
                ' byte 7 = &HA give "Called Unit Engaged".
                Num = MessagePkt(5)
                If 6 + Num < MessagePkt.Length Then
                    Count = MessagePkt(6 + Num)
                Else : Count = 0
                End If

                If Count = &H1 Then
                    ResultText = "Called Unit Ringing"
                ElseIf Count = &H2 Then
                    ResultText = "Call Queued - System Busy"
                ElseIf Count = &HA Then
                    ResultText = "Called Unit Engaged"
                ElseIf Count = &H26 Then
                    ResultText = "Called Unit Diverted"
                ElseIf Count = &H22 Then
                    ResultText = "TSC doesnt support Data"
                Else
                    ResultText = "Call Queued - Reason Unknown"
                End If

                MsgParams.Destination = CStr(NewIBI)
                MsgParams.MessageFormat = "TNM_QUE"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = ""
                MsgParams.Message = ResultText

            Case CMD_ACK_NEGATIVE, CMD_SETUP_PROGRESS_NEG   ' 224,228
                Num = MessagePkt(2)                             '   Sender
                MSB = MessagePkt(3)
                LSB = MessagePkt(4)
                ' Work out correct destination
                If OwnFleetSize = LARGE_FLEET Then
                    NewIBI = (MSB * 256) + LSB - OwnIBI + 200
                Else : NewIBI = ((MSB * 256) + LSB - OwnIBI + 20)
                End If
                Num = MessagePkt(5)
                If 6 + Num < MessagePkt.Length Then
                    Count = MessagePkt(6 + Num)
                Else : Count = 0
                End If

                ' Codes are matched after subtracting 3, so &H3 is case 0 and &HC is case 9. A
                ' missing code (0) gives -3 and the generic "Call Failed".
                Select Case Count - &H3
                    Case 0
                        ResultText = "Call Failed - Invalid Call"
                    Case 1
                        ResultText = "Called Radio Out Of Reach"
                    Case 3
                        ResultText = "Called Unit Diverted"
                    Case 4
                        ResultText = "Emergency Call - Please Wait"
                    Case 5
                        ResultText = "Transaction Aborted"
                    Case 8
                        ResultText = "Call Failed - System Overload"
                    Case 9
                        ResultText = "Called Unit Engaged"
                    Case 11
                        ResultText = "Called Radio Diverted to Unknown Address"
                    Case 19
                        ResultText = "Called Radio Diverted to Unknown Group"
                    Case Else
                        ResultText = "Call Failed"
                End Select

                MsgParams.Destination = CStr(NewIBI)
                MsgParams.MessageFormat = "ACKN"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = ""
                MsgParams.Message = ResultText

            ' Reported in the same "ACKP" format as a positive acknowledgement, but with an empty
            ' message.
            Case CMD_CALL_CLEARED, CMD_END_NPD_CALL     ' 166,134
                MsgParams.Destination = ""
                MsgParams.MessageFormat = "ACKP"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = ""
                MsgParams.Message = ""

            Case CMD_NUMBERING_INFO                     '   Txs Every 30 Minutes
                ' Rewrites the shared numbering globals, so bytes 2 to 15 must be present. Byte 5
                ' bit 7 is the fleet-size flag, and its low 7 bits with byte 6 form the IBI; e.g.
                ' &H83 and &HE8 give a large fleet with IBI 1000. Bytes 9 to 12 repeat that layout
                ' for the group.
                OwnPrefix = MessagePkt(2)
                OwnIdent = (MessagePkt(3) * 256) + MessagePkt(4)
                OwnIBI = ((MessagePkt(5) Mod 128) * 256) + MessagePkt(6)
                OwnFleetSize = MessagePkt(5) >> 7
                OwnHighestIdent = (MessagePkt(7) * 256) + MessagePkt(8)
                OwnGrpPrefix = MessagePkt(13)
                OwnGrpIdent = (MessagePkt(14) * 256) + MessagePkt(15)
                OwnGBI = ((MessagePkt(9) Mod 128) * 256) + MessagePkt(10)
                OwnGrpFleetSize = MessagePkt(9) >> 7
                OwnGrpHighestIdent = (MessagePkt(11) * 256) + MessagePkt(12)

                ' The flag is bit 7 of a byte, so it can only be 0 or 1.
                If OwnFleetSize > 0 Then
                    FleetSize = "Large"
                Else : FleetSize = "Small"
                End If

                MsgParams.Destination = CStr(NewIBI)
                MsgParams.MessageFormat = "TNM"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = ""
                temp(0) = "Dispatcher: "
                temp(1) = CStr(OwnPrefix)
                temp(2) = "/"
                temp(3) = CStr(OwnIdent)
                temp(4) = "  IBI: "
                temp(5) = CStr(OwnIBI)
                temp(6) = "  FleetSize: "
                temp(7) = FleetSize
                ' Produces e.g. "Dispatcher: 1/50  IBI: 1000  FleetSize: Large".
                MsgParams.Message = String.Concat(temp)

            Case CMD_OPERATING_CONDITION            ' &HB2 - Txs Every 10 seconds
                ' Bits 2, 1 and 0 of byte 2 set the service, busy and transmit indicators; e.g.
                ' &H5 means in service, not busy, transmitting. The returned record carries only
                ' the "TNM_OP" tag.
                TransFlags = MessagePkt(2) And 4
                If TransFlags = 4 Then
                    TrunkServiceIndicator = True
                Else : TrunkServiceIndicator = False
                End If
                TransFlags = MessagePkt(2) And 2
                If TransFlags = 2 Then
                    TrunkBusyIndicator = True
                Else : TrunkBusyIndicator = False
                End If
                TransFlags = MessagePkt(2) And 1
                If TransFlags = 1 Then
                    TrunkTransmitIndicator = True
                Else : TrunkTransmitIndicator = False
                End If
                MsgParams.Destination = ""
                MsgParams.MessageFormat = "TNM_OP"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = ""
                MsgParams.Message = ""


            Case CMD_SRM9000_SERIAL
                ' Byte 2 separates a delivery acknowledgement from an error report with its code
                ' in byte 3. Any other byte 2, or a code outside 0 to 10, leaves the message
                ' empty.
                If MessagePkt(2) = CMD_DATA_SEND_ACK Then
                    ResultText = "Message Delivered"
                ElseIf MessagePkt(2) = CMD_ERROR_REPORT Then
                    Select Case MessagePkt(3)
                        Case 0
                            ResultText = "Error: Unknown command byte"
                        Case 1
                            ResultText = "Error: Unable to execute. Invalid parameter or radio busy"
                        Case 2
                            ResultText = "Error: Bad length"
                        Case 3, 4, 5, 6, 7, 8, 9
                            ResultText = "Error: Cannot Transmit"
                        Case 10
                            ResultText = "No acknowledge from called radio"
                    End Select
                End If
                MsgParams.Destination = CStr(NewIBI)
                MsgParams.MessageFormat = "NPD"
                MsgParams.AlertTone = ""
                MsgParams.JobNumber = ""
                MsgParams.Status = ""
                MsgParams.Message = ResultText

        End Select

        Return MsgParams

    End Function
End Module
