''' <summary>
''' Checks the byte-level packing and unpacking of radio messages in the PMR and the trunked
''' formats, with TXMESSAGEPARAMETERS on both sides. In every packet shown the first byte counts the
''' bytes after it, capped at 255 for long text. Trunked results depend on fleet values held outside
''' the tests (OwnPrefix, OwnIBI, OwnGBI, OwnFleetSize), which the trunked cases set before use, and
''' decoding numbering information rewrites them.
''' </summary>
Public Class CodecTests

    Private Shared Function Message(ByVal format As String, ByVal destination As String, Optional ByVal status As String = "", Optional ByVal text As String = "") As TXMESSAGEPARAMETERS
        Return New TXMESSAGEPARAMETERS With {.MessageFormat = format, .Destination = destination, .Status = status, .Message = text}
    End Function

    ''' <summary>
    ''' Only the leading bytes are compared, so anything appended past them is not pinned down.
    ''' </summary>
    Private Shared Function Head(ByVal packet As Byte(), ByVal count As Integer) As Byte()
        Return packet.Take(count).ToArray()
    End Function

    <Fact>
    Public Sub PmrMessagesArePackedByteForByte()
        ' Status 5 to unit 300: 300 is &H012C, sent high byte first as 1, &H2C, then type &HA and
        ' the status; 6 counts the bytes after it.
        Assert.Equal(New Byte() {6, 0, &HB3, 1, &H2C, &HA, 5}, Head(SerialTxPmrFormat(Message("STA", "300", "5")), 7))
        Assert.Equal(New Byte() {7, 0, &HB3, 0, 10, 2, AscW("H"c), AscW("I"c)}, Head(SerialTxPmrFormat(Message("DM", "10", text:="HI")), 8))
        Assert.Equal(New Byte() {7, 0, &HB3, 0, 10, 8, &HFF, &HFF}, Head(SerialTxPmrFormat(Message("PR", "10")), 8))
        ' Three hundred characters cannot be counted in one byte, and the count is expected to
        ' stop at 255.
        Assert.Equal(255, SerialTxPmrFormat(Message("DM", "10", text:=New String("A"c, 300)))(0))
    End Sub

    <Fact>
    Public Sub TrunkMessagesMapTheIdentThroughTheFleetsBaseIdent()
        OwnPrefix = 5
        OwnIBI = 100
        OwnGBI = 400
        OwnFleetSize = SMALL_FLEET
        SetupOptions.PollRequestStatus = 2
        ' Small fleet, IBI 100: fleet number 25 is expected as ident 0, 105, that is 100 + 25 -
        ' 20; 5 is the prefix byte.
        Assert.Equal(New Byte() {6, &H80, 5, 0, 105, 0, 3}, Head(SerialTxTrunkFormat(Message("STA", "25", "3")), 7))
        ' 92 maps to the group side: 1, &H92 is 402, OwnGBI 400 plus 2.
        Assert.Equal(New Byte() {6, &H80, 5, 1, &H92, 0, 3}, Head(SerialTxTrunkFormat(Message("PR", "92")), 7))
        Assert.Equal(New Byte() {6, &H80, 5, 0, 0, 0, 3}, Head(SerialTxTrunkFormat(Message("STA", "5", "3")), 7))

        OwnFleetSize = LARGE_FLEET
        OwnIBI = 1000
        ' Large fleet, IBI 1000: 250 becomes 4, 26, that is 4 × 256 + 26 = 1050 = 1000 + 250 -
        ' 200.
        Assert.Equal(New Byte() {8, &H82, 5, 4, 26, 0, &HB7, AscW("H"c), AscW("I"c)}, Head(SerialTxTrunkFormat(Message("DM", "250", text:="HI")), 9))
        Assert.Equal(New Byte() {6, &H80, 5, 1, &H90 + 5, 0, 3}, Head(SerialTxTrunkFormat(Message("PR", "905")), 7))
        Dim modem As Byte() = SerialTxTrunkFormat(Message("MD", "250", text:=New String("A"c, 300)))
        ' Modem data is framed like a PMR data packet (0, &HB3, ident, type 2) but carries the
        ' mapped ident 4, 26.
        Assert.Equal(New Byte() {255, 0, &HB3, 4, 26, 2, AscW("A"c)}, Head(modem, 7))
        ' Index 255 still holds text, so the packet runs to at least 256 bytes: the count and the
        ' 255 it counts.
        Assert.Equal(AscW("A"c), modem(255))
    End Sub

    <Fact>
    Public Sub PmrPacketsAreUnpacked()
        Dim ack As TXMESSAGEPARAMETERS = SerialRxPmrFormat({2, 0, &HB2})
        Assert.Equal("ACK", ack.MessageFormat)
        Assert.Equal("Message Delivered", ack.Message)

        ' Reverses the status packing: 1, &H2C reads as 300, and the type byte 10 is appended to
        ' the format name.
        Dim status As TXMESSAGEPARAMETERS = SerialRxPmrFormat({6, 0, &HB4, 1, &H2C, 10, 7})
        Assert.Equal("300", status.Destination)
        Assert.Equal("STA10", status.MessageFormat)
        Assert.Equal("7", status.Status)

        Dim data As TXMESSAGEPARAMETERS = SerialRxPmrFormat({7, 0, &HB4, 0, 10, 2, AscW("H"c), AscW("I"c)})
        Assert.Equal("Data 2", data.MessageFormat)
        Assert.Equal("HI", data.Message)

        Dim failure As TXMESSAGEPARAMETERS = SerialRxPmrFormat({3, 0, &HC7, 2})
        Assert.Equal("Error", failure.MessageFormat)
        Assert.Equal("Transmit not allowed on current radio channel", failure.Message)
    End Sub

    <Fact>
    Public Sub TrunkPacketsAreUnpacked()
        OwnFleetSize = SMALL_FLEET
        OwnIBI = 100
        Assert.Equal("Message Delivered", SerialRxTrunkFormat({1, &HC0}).Message)

        ' The packet packed for fleet 25 above decodes back to '25' with the same small fleet and
        ' IBI 100.
        Dim status As TXMESSAGEPARAMETERS = SerialRxTrunkFormat({6, &H80, 5, 0, 105, 0, 3})
        Assert.Equal("25", status.Destination)
        Assert.Equal("STA", status.MessageFormat)
        Assert.Equal("3", status.Status)

        ' The same bytes as the PMR error above, yet read here as an NPD bad-length error.
        Dim failure As TXMESSAGEPARAMETERS = SerialRxTrunkFormat({3, 0, &HC7, 2})
        Assert.Equal("NPD", failure.MessageFormat)
        Assert.Equal("Error: Bad length", failure.Message)
    End Sub

    <Fact>
    Public Sub TrunkNumberingInfoSetsTheRadiosOwnParameters()
        ' After the count and &HB1: prefix 7, ident 1, 2 = 258; &H83, 4 gives IBI 3 × 256 + 4 =
        ' 772 with &H80 set and a large fleet; 0, 9 the highest ident; then &H81, 2 gives GBI 258,
        ' again large, 0, 40 the highest group ident, 2 the group prefix and 0, 6 the group ident.
        Dim info As TXMESSAGEPARAMETERS = SerialRxTrunkFormat({15, &HB1, 7, 1, 2, &H83, 4, 0, 9, &H81, 2, 0, 40, 2, 0, 6})
        Assert.Equal(7, OwnPrefix)
        Assert.Equal(258, OwnIdent)
        Assert.Equal(3 * 256 + 4, OwnIBI)
        Assert.Equal(LARGE_FLEET, OwnFleetSize)
        Assert.Equal(9, OwnHighestIdent)
        Assert.Equal(2, OwnGrpPrefix)
        Assert.Equal(6, OwnGrpIdent)
        Assert.Equal(1 * 256 + 2, OwnGBI)
        Assert.Equal(LARGE_FLEET, OwnGrpFleetSize)
        Assert.Equal(40, OwnGrpHighestIdent)
        Assert.Equal("Dispatcher: 7/258  IBI: 772  FleetSize: Large", info.Message)
    End Sub

    <Fact>
    Public Sub TrunkOperatingConditionSetsServiceBusyAndTransmit()
        ' 7 sets all three; 1 keeps TRANSMIT but gives OUT_OF_SERVICE and NOT_BUSY; 6 gives
        ' RECEIVE, so bit 0 matches transmit in these cases.
        SerialRxTrunkFormat({2, &HB2, 7})
        Assert.Equal({IN_SERVICE, BUSY, TRANSMIT}, {TrunkServiceIndicator, TrunkBusyIndicator, TrunkTransmitIndicator})
        SerialRxTrunkFormat({2, &HB2, 1})
        Assert.Equal({OUT_OF_SERVICE, NOT_BUSY, TRANSMIT}, {TrunkServiceIndicator, TrunkBusyIndicator, TrunkTransmitIndicator})
        SerialRxTrunkFormat({2, &HB2, 6})
        Assert.Equal({IN_SERVICE, BUSY, RECEIVE}, {TrunkServiceIndicator, TrunkBusyIndicator, TrunkTransmitIndicator})
    End Sub
End Class
