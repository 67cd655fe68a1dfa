''' <summary>
''' Holds the constants, shared state and record types that the formatting modules read and write
''' directly. TXMESSAGEPARAMETERS is the string record passed into and returned by both pairs of
''' packet formatters. The Own* radio parameters are filled when a numbering-information packet is
''' decoded and then drive address translation on later sends and receives. The brackets escape the
''' Visual Basic keyword Global, which is why other code writes [Global].TXMESSAGEPARAMETERS.
''' </summary>
Module [Global]

    ' ++++++++++++++++++++++++++++++++++++ Global Constants +++++++++++++++++++++++++++++++++
    Public Const PMR As Integer = 0
    Public Const TRUNK As Integer = 1
    Public Const DEBUG_OFF As Integer = 0
    Public Const DEBUG_ON As Integer = 1
    ''' <summary>
    ''' Inverted sense: SerialLink holds True when the link is lost, so compare it with these names
    ''' rather than as a plain Boolean.
    ''' </summary>
    Public Const LINK_ESTABLISHED As Boolean = False
    Public Const LINK_LOST As Boolean = True
    ''' <summary>
    ''' These match the operating-condition decoding, which sets an indicator True when its bit is
    ''' set, e.g. bit 2 set means IN_SERVICE.
    ''' </summary>
    Public Const IN_SERVICE As Boolean = True
    Public Const OUT_OF_SERVICE As Boolean = False
    Public Const NOT_BUSY As Boolean = False
    Public Const BUSY As Boolean = True
    Public Const RECEIVE As Boolean = False
    Public Const TRANSMIT As Boolean = True
    Public Const NPD_OFF As Boolean = False
    Public Const NPD_ON As Boolean = True
    Public Const AUTOPOLL_OFF As Boolean = False
    Public Const AUTOPOLL_ON As Boolean = True
    Public Const AUTOPOLL_LISTSIZE As Integer = 50
    Public Const COL_TIME As Integer = 0
    Public Const COL_TOFROM As Integer = 1
    Public Const COL_NAME As Integer = 2
    Public Const COL_FLAGS As Integer = 3
    Public Const COL_MESSAGE As Integer = 4
    Public Const COL_JOBNO As Integer = 5
    Public Const PHBK_NAME As Integer = 0
    Public Const PHBK_NUMBER As Integer = 1
    Public Const PHBK_RADIOTYPE As Integer = 2
    Public Const STATUS_NUMBER As Integer = 0
    Public Const STATUS_NAME As Integer = 1
    ''' <summary>
    ''' Equal to bit 7 of the fleet byte in a numbering-information packet, as stored in
    ''' OwnFleetSize.
    ''' </summary>
    Public Const SMALL_FLEET As Integer = 0
    Public Const LARGE_FLEET As Integer = 1


    ' ++++++++++++++++++++++++++++++++++++ Global Variables +++++++++++++++++++++++++++++++++
    Public SerialLink As Boolean = LINK_LOST
    ''' <summary>
    ''' Array bounds are inclusive, so these hold 101 by 4 and 33 by 3 strings.
    ''' </summary>
    Public PhbkList(100, 3) As String, StatusList(32, 2) As String
    Public PollRequestList(32, 8) As String, AutoPollRequestList(102) As String
    Public NumberOfPhbkEntries As Integer, NumberOfStatusEntries As Integer, NumberOfPollRequests As Integer
    Public CurrentAutoPollListPtr As Integer, TrunkServiceIndicator As Boolean = OUT_OF_SERVICE
    Public TrunkBusyIndicator As Boolean = NOT_BUSY, TrunkTransmitIndicator As Boolean = RECEIVE
    Public TrunkNpdCall As Boolean = NPD_OFF
    ''' <summary>
    ''' Relative paths resolve against the current working directory, not necessarily the
    ''' executable's folder.
    ''' </summary>
    Public PhbkFileName As String = ".\Phonebook.txt", StatusFileName As String = ".\Status.txt"
    Public LogFileName As String = ".\Log.txt", SetupFileName As String = ".\Setup.ini"
    Public AvlOptionsFileName As String = ".\Avl.ini", GpsDataFileName As String = ".\RadioGpsData.txt"
    Public PollReqFileName As String = ".\PollRequest.txt"

    ' ++++++++++++++++++++++++++++++++++++ Global Structures +++++++++++++++++++++++++++++++++
    Public Structure PROGRAMSETUPOPTIONS
        Dim ComPort As Integer
        Dim RadioMode As Integer
        Dim DebugMode As Integer
        ''' <summary>
        ''' SerialTxTrunkFormat sends this plus one as a poll-request status, so it must stay within
        ''' 0 to 254.
        ''' </summary>
        Dim PollRequestStatus As Integer
    End Structure

    Public SetupOptions As PROGRAMSETUPOPTIONS

    Public Structure PROGRAMAVLOPTIONS
        Dim PridemexAVL As Boolean
        Dim AutoPoll As Boolean
        Dim ShowPollRequests As Boolean
        Dim ShowGpsResponse As Boolean
        Dim PollTime As Integer
        Dim Spare1 As Integer
        Dim Spare2 As Integer
        Dim Spare3 As Integer
    End Structure

    Public AvlOptions As PROGRAMAVLOPTIONS

    Public Structure AVLTABLE
        Dim RadioID As Integer
        Dim Status As Integer
        Dim JobNumber As String
        Dim FleetNumber As Integer
        Dim AppDestination As Integer
        Dim GPS_TimeOfFix As Integer
        Dim GPS_DayOfFix As Integer
        Dim GPS_Latitude As Integer
        Dim GPS_Longitude As Integer
        Dim GPS_Speed As Double
        Dim GPS_Heading As Integer
        Dim GPS_AgeOfData As Integer
        Dim GPS_Error As Integer
        Dim Data As String
    End Structure

    Public TmcAvlTable As AVLTABLE

    ''' <summary>
    ''' Every field is a string. Destination and Status are converted with CInt and CByte on
    ''' transmit, so they must hold numeric text. The decoders leave any field they do not set as
    ''' Nothing.
    ''' </summary>
    Public Structure TXMESSAGEPARAMETERS
        Dim Destination As String
        Dim MessageFormat As String
        Dim AlertTone As String
        Dim Status As String
        Dim JobNumber As String
        Dim Message As String
        Dim TrunkNetworkResponse As String
    End Structure

    ' +++++++++++++++++++++++++++++++++++++++++++ Global Radio Parameters ++++++++++++++++++++++++++++
    Public OwnPrefix As Integer                 'Line 1: Prefix, Ident, FleetSize(Large/Mid/Small) Poll Response
    Public OwnIdent As Integer                  'Line 1: B3, B4 of Poll Response Message Serial Format
    Public OwnIBI As Integer                    'Line 1: Derived from B5(b0-6), B6 PRM
    Public OwnFleetSize As Integer              'Line 1: B5 (b7)
    Public OwnHighestIdent As Integer           'Line 1: B7{B8 Highest Radio Ident. In Your Fleet (Not used in SMR)}


    Public OwnGrpPrefix As Integer              'Line 2: Only difference is prefix = 2
    Public OwnGrpIdent As Integer
    ''' <summary>
    ''' Base for group addresses on transmit, for destinations 900 to 998 or 90 to 99.
    ''' </summary>
    Public OwnGBI As Integer
    Public OwnGrpFleetSize As Integer
    Public OwnGrpHighestIdent As Integer

End Module
