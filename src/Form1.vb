' Drives a radio through a native driver DLL and shows the radio's state in a Windows Forms
' window. Load reads registry settings, opens the GPS and output serial ports and registers
' IncomingHandler with the driver. The driver then calls back with received frames, and
' statusupdate decodes them into the channel, level and indicator controls. Outgoing commands are
' small byte frames in which byte 0 holds the index of the last byte; they are copied to unmanaged
' memory and passed to SENDRADIOMESSAGE. A timer parses NMEA sentences from the GPS port into
' display text and spoken phrases, and the beacon timer speaks those phrases between a PTTDOWN and
' a PTTUP, while nobeacon, externalptt and beaconlbl.Enabled coordinate manual keying, keying from
' the output port's CTS or DSR line, the beacon and the timeout timer.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Speech.Synthesis

Partial Public Class Form1


    Inherits System.Windows.Forms.Form

    'delegate incoming handler
    Public Delegate Function MyDelegateIncomingHandler(ByVal message As IntPtr) As Byte

    ''' <summary>
    ''' Holds the delegate passed to SETCALLBACK so it stays reachable for as long as the driver
    ''' keeps its function pointer; a delegate referenced only from native code can be
    ''' garbage-collected, and a later callback would then fail.
    ''' </summary>
    <MarshalAs(UnmanagedType.FunctionPtr)> _
    Private Callback As MyDelegateIncomingHandler

    'DLL Declarations
    Public Declare Function SETCALLBACK Lib ".\SrmDrvr.dll" (ByVal myByte As Byte, ByVal fP As MyDelegateIncomingHandler) As Byte

    ''' <summary>
    ''' Takes a pointer to an unmanaged frame. Every caller allocates with AllocHGlobal, copies the
    ''' frame in, calls this and frees the block straight after, so the buffer only has to live for
    ''' the duration of the call.
    ''' </summary>
    Public Declare Function SENDRADIOMESSAGE Lib ".\SrmDrvr.dll" (ByVal message As System.IntPtr) As Byte

    Public Declare Function COPYMESSAGE Lib ".\SrmDrvr.dll" (ByRef dest As Byte, ByRef src As Byte) As Byte

    'Event Definition
    Public Event MessageReceived()

    ''' <summary>
    ''' Written by statusupdate from bytes 7 and 8 of each status frame, at the same time as
    ''' chanbox.
    ''' </summary>
    Public Shared currentchannel As Integer
    Public Shared radiocomport As Integer
    Public Shared outputcomport As Integer
    ''' <summary>
    ''' Only 4800 and 9600 are honoured; Load treats any other stored value as 9600.
    ''' </summary>
    Public Shared gpsspeed As Integer
    Public Shared gpscomport As Integer
    Public Shared pttflag As Boolean
    Public Shared gpsenabled As Boolean
    Public Shared cos As String
    Public Shared ptt As String
    ''' <summary>
    ''' Captured in Load before statusupdate can turn the button red, so the original colour can be
    ''' restored when the transmit bit clears.
    ''' </summary>
    Public Shared pttbackcolour As Color
    ''' <summary>
    ''' Declared WithEvents so spvoice_SpeakCompleted runs when an utterance ends or is cancelled.
    ''' That handler is what releases the radio after a beacon.
    ''' </summary>
    Private WithEvents spvoice As New SpeechSynthesizer
    
    Public Shared tempvoice As String
    ''' <summary>
    ''' Spoken phrases built by gpstimer_Tick and joined by saygps. Most are reset to "" when the
    ''' GPS reports an invalid fix, so that part of the beacon is silent.
    ''' </summary>
    Public Shared latitudesp, longitudesp, timesp, altitudesp, speedsp, headingsp, satssp As String
    ''' <summary>
    ''' hour, min and secs are written by convert_time and read right after it to build timesp.
    ''' </summary>
    Public Shared hour As String
    Public Shared min As String
    Public Shared secs As String
    Public Shared beacontext As String
    Public Shared speechenabled As Boolean
    Public Shared pttactive As Boolean
    ''' <summary>
    ''' Set by PTTDOWN when pttactive is on, and cleared by PTTUP. While it is True, saygps neither
    ''' keys the radio nor speaks.
    ''' </summary>
    Public Shared nobeacon As Boolean
    ''' <summary>
    ''' True while the output port's CTS or DSR line holds the key. It stops spvoice_SpeakCompleted
    ''' from sending FFSK or releasing the transmitter.
    ''' </summary>
    Public Shared externalptt As Boolean
    ''' <summary>
    ''' degrees, minutes and seconds are the shared results of Convert_Degree, which gpstimer_Tick
    ''' reads immediately after each call.
    ''' </summary>
    Public Shared degrees As Double
    Public Shared minutes As Double
    Public Shared seconds As Double
    Public Shared timeoutenabled As Boolean
    Public Shared firstrunflag As Boolean
    Public Shared tempenabled As Boolean
    ''' <summary>
    ''' beacontime and timeout are in minutes; Load multiplies them by 60 000 to get timer intervals
    ''' in milliseconds.
    ''' </summary>
    Public Shared beacontime As Integer
    Public Shared timeout As Integer
    ''' <summary>
    ''' The GPS label's original colour, restored when GPS is turned off or fails to open.
    ''' </summary>
    Public Shared gpslblback As Color


    Private proc As New Process

    ' Mono raises Load again when it re-creates the window (ShowInTaskbar); Windows raises it once,
    ' so Form1_Load is unhooked after the first. The base call still lists the form as open.
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        RemoveHandler Load, AddressOf Form1_Load
    End Sub

    ''' <summary>
    ''' Every close path saves the line settings, releases the transmitter and stops speech through
    ''' quit.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        quit()

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Settings are read first, then GPS, then the driver callback, then the output port, then the
    ''' timers. StartMap27Dll needs SetupOptions filled in before it runs.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        
        Try
            ' Setting PortName or BaudRate on an open SerialPort is rejected, so the port is
            ' closed before they are assigned below. The Try ignores a port that is not open.
            gpsserialport.Close()
        Catch ex As Exception

        End Try
        gpslblback = Me.gpslbl.BackColor
        pttbackcolour = pttbutton.BackColor
        nobeacon = False
        externalptt = False
        ffsklabel.Enabled = False
        'Load the user settings

        radiocomport = CInt(GetSetting("SRM9000", "main", "radiocomport", "1"))
        ' GetSetting returns its last argument when the key is absent. CInt and CBool then parse
        ' the stored text, so a non-numeric stored value throws here and the rest of Load does not
        ' run.
        outputcomport = CInt(GetSetting("SRM9000", "main", "outputcomport", "9"))
        senddatacheck.Checked = CBool(GetSetting("SRM9000", "main", "senddatacheck", CStr(False)))
        cos = GetSetting("SRM9000", "main", "cos", "RTS")
        ptt = GetSetting("SRM9000", "main", "ptt", "CTS")
        gpscomport = CInt(GetSetting("SRM9000", "main", "gpscomport", CStr(3)))
        timeout = CInt(GetSetting("SRM9000", "main", "timeout", CStr(10)))
        timeoutenabled = CBool(GetSetting("SRM9000", "main", "timeoutenabled", CStr(True)))
        gpsspeed = CInt(GetSetting("SRM9000", "main", "gpsspeed", (CStr(9600))))
        speechenabled = CBool(GetSetting("SRM9000", "main", "speechenabled", CStr(False)))
        beacontime = CInt(GetSetting("SRM9000", "main", "beacontime", CStr(3)))
        pttactive = CBool(GetSetting("SRM9000", "main", "pttactive", CStr(False)))
        beacontext = GetSetting("SRM9000", "main", "beacontext", "")
        options.ffskenabled.Checked = CBool(GetSetting("SRM9000", "main", "ffskenabled", CStr(False)))
        options.ffsktext.Text = GetSetting("SRM9000", "main", "ffsktext", "")

        ' Any stored value other than "RTS" selects DTR, and any ptt value other than "CTS"
        ' selects DSR.
        If cos = "RTS" Then
            rtsbtn.Checked = True
        Else
            dtrbtn.Checked = True
        End If
        If ptt = "CTS" Then
            ctsbutton.Checked = True
        Else
            DSRbox.Checked = True
        End If
        ' For example, a stored speed of 4800 selects 4800, while 9600, or anything else, runs at
        ' 9600.
        If gpsspeed = 4800 Then
            btn4800.Checked = True
            gpsserialport.BaudRate = 4800
        Else
            btn9600.Checked = True
            gpsserialport.BaudRate = 9600
        End If
        ' A stored gpscomport of 3 gives "COM3".
        gpsserialport.PortName = "COM" + Convert.ToString(gpscomport)
        gpsenabled = CBool(GetSetting("SRM9000", "main", "gpsenabled", CStr(False)))
        tempenabled = CBool(GetSetting("SRM9000", "main", "tempenabled", CStr(False)))
        firstrunflag = True
        ' Setting enablegps.Checked raises enablegps_CheckedChanged whenever the value changes,
        ' and that handler opens the port itself. The IsOpen test keeps the port from being opened
        ' a second time.
        If gpsenabled = False Then
            enablegps.Checked = False
        Else
            gpslbl.Enabled = True
            enablegps.Checked = True
            If gpsserialport.IsOpen = False Then
                Try
                    gpsserialport.Open()

                Catch ex As Exception
                    MsgBox(("GPS com port is not available"), MsgBoxStyle.Critical)
                    gpslbl.Enabled = False
                    enablegps.Checked = False
                End Try
            End If

        End If
        'Set Radio COM Port
        radiocom.Text = CStr(radiocomport)
        outcombox.Text = CStr(outputcomport)
        ' Convert.ToInt16 throws for a stored port outside the Int16 range.
        SetupOptions.ComPort = Convert.ToInt16(radiocomport)
        SetupOptions.RadioMode = PMR
        SetupOptions.DebugMode = DEBUG_ON

        'Set Callback
        StartMap27Dll()
        ' Failing to open the port unchecks senddatacheck, which saves False through its
        ' CheckedChanged handler, so the next start does not try again.
        If senddatacheck.Checked = True Then
            Try
                outputserialport.PortName = "COM" + Convert.ToString(outputcomport)
                outputserialport.Open()
            Catch ex As Exception
                MsgBox(("Can't open output com port"))
                senddatacheck.Checked = False
            End Try
        End If
        beacontimer.Enabled = True
        ' beacontime 3 gives 3 × 60 × 1000 = 180 000 ms. A value of 0 gives an interval of 0,
        ' which the Timer rejects.
        beacontimer.Interval = beacontime * 60 * 1000
        beacontimer.Start()
        ' Only the interval is set here. The timer runs only once PTTDOWN starts it.
        timeouttimer.Interval = timeout * 60 * 1000

    End Sub


    ''' <summary>
    ''' Called by the driver with a pointer to each received frame. The function never assigns a
    ''' return value, so the driver always receives the Byte default of 0.
    ''' </summary>
    Function IncomingHandler(ByVal message As IntPtr) As Byte

        Dim i As Integer
        Dim str As String
        Dim len As Integer
        Dim msg(256) As Byte

        i = 0
        str = 0
        ' Copies exactly 256 bytes whatever the frame length. msg has 257 elements (0 to 256), so
        ' the copy fits.
        Runtime.InteropServices.Marshal.Copy(message, msg, 0, 256)
        ' Frames whose byte 2 is &H9B are decoded by statusupdate before the link checks below.
        If msg(2) = &H9B Then
            statusupdate(msg)
        End If

        If SetupOptions.DebugMode = DEBUG_ON Then

            ' Dumps bytes 0 through msg(0) inclusive. A frame with msg(0) = 3 shows four hex
            ' pairs.
            len = msg(0)
            For i = 0 To len
                str = str & " " & msg(i).ToString("X2")
            Next
        End If

        ' Frames with byte 1 equal to 8 carry the link state in byte 2: 0 clears SerialLink and
        ' triggers a reply, 1 sets it, and other values change nothing.
        If msg(1) = 8 Then
            If msg(2) = 0 Then
                ' SendMessage sends only while SerialLink is False, so clearing it here lets the
                ' reply below go out.
                SerialLink = False
                ' The reply overwrites the front of the received buffer. Byte 0 marks its last
                ' index: 2 for the three-byte TRUNK frame, 7 for the eight-byte frame otherwise.
                If SetupOptions.RadioMode = TRUNK Then
                    msg(0) = 2
                    msg(1) = &HB0
                    msg(2) = 1
                Else
                    msg(0) = 7
                    msg(1) = 0
                    msg(2) = &HB5
                    msg(3) = 0
                    msg(4) = 0
                    msg(5) = 0
                    msg(6) = 1
                    msg(7) = 6
                End If
                SendMessage(msg)
            Else
                If msg(2) = 1 Then
                    SerialLink = True
                End If
            End If
        Else
        End If

    End Function

    ''' <summary>
    ''' Registers IncomingHandler with the driver for the port in SetupOptions.ComPort. A nonzero
    ''' result is shown to the user but does not stop the program.
    ''' </summary>
    Sub StartMap27Dll()
        Dim str As String
        Dim comport As Byte
        Dim result As Byte

        str = ""
        ' Assigning the Integer ComPort to a Byte throws OverflowException for ports above 255.
        comport = SetupOptions.ComPort
        Callback = New MyDelegateIncomingHandler(AddressOf IncomingHandler)
        result = SETCALLBACK(comport, Callback)
        If result > 0 Then
            Select Case result
                Case 1
                    str = "Com Port already in use"
                Case 2
                    str = "Com Port doesn't exist"
                ' Results above 5 fall through with str still "", so the box shows only the first
                ' line.
                Case 3, 4, 5
                    str = "Unable to allocate MAP27 DLL thread"
            End Select
            MessageBox.Show("MAP27 DLL Error." + vbCrLf + str, "Warning")
        End If

    End Sub

    ''' <summary>
    ''' Expects message to hold at least 256 elements, because the copy below always moves 256
    ''' bytes.
    ''' </summary>
    Sub SendMessage(ByVal message() As Byte)
        Dim str As String
        Dim len As Integer
        Dim i As Integer
        Dim returnVal As Byte
        Dim msgPtr As IntPtr

        str = 0
        ' Sends only while SerialLink is False. When it is True, the send is refused and a warning
        ' box is shown instead.
        If SerialLink Then
            MessageBox.Show("Cannot send Message." & vbCrLf & "No serial link with radio." & vbCrLf & vbCrLf & " - Check correct COM Port Selected." & vbCrLf & " - Check serial cable between PC and Radio." & vbCrLf & " - Check Radio is switched on." & vbCrLf & vbCrLf, "Warning")
        Else
            If SetupOptions.DebugMode = DEBUG_ON Then
                len = message(0)
                For i = 0 To len
                    str = str & " " & message(i).ToString("X2")
                Next
            End If

            ' The unmanaged copy is freed right after the call returns, so the driver must not
            ' keep the pointer.
            msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(256)
            Runtime.InteropServices.Marshal.Copy(message, 0, msgPtr, 256)
            returnVal = SENDRADIOMESSAGE(msgPtr)
            Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        End If
    End Sub


    ''' <summary>
    ''' Space held on the focused button keys the radio the same way the mouse does. Auto-repeat
    ''' calls PTTDOWN again, which resends the same frame.
    ''' </summary>
    Private Sub pttbutton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles pttbutton.KeyDown
        If e.KeyCode = Keys.Space Then
            PTTDOWN()
        End If
    End Sub

    Private Sub pttbutton_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles pttbutton.KeyUp
        If e.KeyCode = Keys.Space Then
            PTTUP()
        End If
    End Sub

    Private Sub pttbutton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pttbutton.MouseDown

        PTTDOWN()

    End Sub

    ''' <summary>
    ''' Sends the four-byte frame [3, 0, &amp;HBB, &amp;H82]. It also arms the transmit timeout and,
    ''' when pttactive is set, blocks the beacon.
    ''' </summary>
    Private Sub PTTDOWN()
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        ' Start on a running Timer restarts its interval, so each key press gives the full timeout
        ' again.
        If timeoutenabled Then
            timeouttimer.Start()
        End If
        If pttactive Then
            nobeacon = True
        End If
        resp(0) = 3
        resp(2) = &HBB
        resp(3) = &H82
        ' The array has nine elements and eight bytes are allocated, but only the first four are
        ' copied.
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
        returnVal = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If returnVal = 1 Then

        End If
    End Sub

    ''' <summary>
    ''' Always clears nobeacon, but sends the release frame [3, 0, &amp;HBB, 0] only while beaconlbl
    ''' is disabled. Because of this, a PTTUP during a spoken beacon leaves the radio keyed until
    ''' spvoice_SpeakCompleted.
    ''' </summary>
    Private Sub PTTUP()
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        nobeacon = False
        If beaconlbl.Enabled = False Then
            timeouttimer.Stop()
            resp(0) = 3
            resp(2) = &HBB
            resp(3) = 0

            msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
            Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
            returnVal = SENDRADIOMESSAGE(msgPtr)
            Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
            If returnVal = 1 Then

            End If
        End If

    End Sub


    Private Sub pttbutton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pttbutton.MouseUp


        PTTUP()


    End Sub

    ''' <summary>
    ''' Decodes a status frame whose byte 3 is 0; frames with any other byte 3 change nothing. Byte
    ''' 4 and byte 5 are bit fields, byte 6 is a level, and bytes 7 and 8 hold the channel.
    ''' </summary>
    Public Sub statusupdate(ByVal rxbyte() As Byte)

        Dim msg1 As String
        Dim msg2 As String
        Dim msg3 As String
        Dim str As String = ""
        Dim len As Integer
        Dim result As Byte
        For len = 0 To rxbyte(0)
            str = str & " " & rxbyte(len).ToString("X2")
        Next
        result = rxbyte(3)
        If result = 0 Then
            ' Each byte becomes an 8-character binary string, most significant bit first. For
            ' example, &H81 gives "10000001", so Mid(…, 1, 1) is bit 7 and Mid(…, 8, 1) is bit 0.
            msg1 = Convert.ToString(rxbyte(4), 2).PadLeft(8, "0"c)
            msg2 = Convert.ToString(rxbyte(5), 2).PadLeft(8, "0"c)
            len = rxbyte(6)
            msg3 = rxbyte(7).ToString("X2") & rxbyte(8).ToString("X2")
            ' The level is offset by 30 and floored at 0: a byte of 45 gives 15, and 20 gives 0.
            len = len - 30
            If len < 0 Then
                len = 0
            End If
            ' Bytes 7 and 8 are read big-endian: 00 2A gives "002A", which is channel 42.
            chanbox.Text = Convert.ToInt32(msg3, 16)
            currentchannel = Convert.ToInt32(msg3, 16)
            smeter.Level = len
            ' Bit 0 of byte 5 drives carrierdet, and bit 1 (position 7) drives ctcssmute.
            If Mid(msg2, 8, 1) = "0" Then carrierdet.Enabled = False
            If Mid(msg2, 8, 1) = "1" Then carrierdet.Enabled = True

            ' Bit 7 of byte 5 drives validsig and, when senddatacheck is on, mirrors onto the
            ' output port's RTS or DTR line, chosen by rtsbtn.
            If Mid(msg2, 1, 1) = "0" Then
                validsig.Enabled = False
                If senddatacheck.Checked = True Then
                    If rtsbtn.Checked = True Then
                        outputserialport.RtsEnable = False
                    Else
                        outputserialport.DtrEnable = False
                    End If

                End If

            End If
            If Mid(msg2, 1, 1) = "1" Then
                validsig.Enabled = True
                If senddatacheck.Checked = True Then
                    If rtsbtn.Checked = True Then
                        outputserialport.RtsEnable = True
                    Else
                        outputserialport.DtrEnable = True
                    End If

                End If

            End If

            If Mid(msg2, 7, 1) = "0" Then ctcssmute.Enabled = False
            If Mid(msg2, 7, 1) = "1" Then ctcssmute.Enabled = True
            ' Bit 4 of byte 5 (position 4, mask &H10) switches the transmit indicators. These are
            ' the PTT button colour, txlabel and the tray icon and text.
            If Mid(msg2, 4, 1) = "0" Then
                txlabel.Enabled = False
                pttbutton.BackColor = pttbackcolour
                ' The relative icon path is resolved against the current directory. A missing file
                ' throws FileNotFoundException and stops the rest of the update.
                NotifyIcon1.Icon = Icon.ExtractAssociatedIcon("ProgSRM3.ico")
                NotifyIcon1.Text = "SRM9000 Controller"
            End If
            If Mid(msg2, 4, 1) = "1" Then
                txlabel.Enabled = True
                pttbutton.BackColor = Color.Red
                NotifyIcon1.Icon = Icon.ExtractAssociatedIcon("warning.ico")
                NotifyIcon1.Text = "RADIO IS IN TRANSMIT"
                ' lowpowerlbl is updated only below, so this level of 10 or 20 follows the power
                ' bit of the previous status frame.
                If lowpowerlbl.Enabled = True Then
                    smeter.Level = 10

                Else
                    smeter.Level = 20
                End If

            End If
            ' Bit 4 of byte 4 drives lowpowerlbl.
            If Mid(msg1, 4, 1) = "0" Then lowpowerlbl.Enabled = False
            If Mid(msg1, 4, 1) = "1" Then lowpowerlbl.Enabled = True

        End If


    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub validsig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles validsig.Click

    End Sub

    ''' <summary>
    ''' Runs from both the Exit menu and FormClosed. Each port close is wrapped in a Try so that a
    ''' port that is already closed does not stop the settings from being saved.
    ''' </summary>
    Private Sub quit()

        Try
            outputserialport.Close()
        Catch ex As Exception
        End Try

        Try
            gpsserialport.Close()
        Catch ex As Exception

        End Try

        If rtsbtn.Checked = True Then
            SaveSetting("SRM9000", "main", "cos", "RTS")
        Else
            SaveSetting("SRM9000", "main", "cos", "DTR")
        End If
        If ctsbutton.Checked = True Then
            SaveSetting("SRM9000", "main", "ptt", "CTS")
        Else
            SaveSetting("SRM9000", "main", "ptt", "DSR")
        End If
        ' Disabling beaconlbl first makes PTTUP send its release frame, even when a beacon is
        ' being spoken.
        beaconlbl.Enabled = False
        PTTUP()
        spvoice.SpeakAsyncCancelAll()
        System.Windows.Forms.Application.Exit()

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        quit()

    End Sub

    ''' <summary>
    ''' Sends [3, 0, &amp;HC3, 3]. squelchlabel is toggled locally only when the call returns
    ''' something other than 1, so it tracks successful sends rather than radio feedback.
    ''' </summary>
    Private Sub monitorbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles monitorbtn.Click
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        resp(0) = 3
        resp(2) = &HC3
        resp(3) = 3
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
        returnVal = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If returnVal = 1 Then
        Else
            If squelchlabel.Enabled = False Then 'monitor is off
                squelchlabel.Enabled = True
            Else
                squelchlabel.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same four-byte frame shape as monitorbtn with byte 3 = &amp;HF. Down, volume up, volume down
    ''' and rfpower differ only in byte 3, and none act on the return value.
    ''' </summary>
    Private Sub upbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles upbtn.Click
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        resp(0) = 3
        resp(2) = &HC3
        resp(3) = &HF
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
        returnVal = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If returnVal = 1 Then
        End If

    End Sub

    Private Sub downbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles downbtn.Click
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        resp(0) = 3
        resp(2) = &HC3
        resp(3) = &H10
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
        returnVal = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If returnVal = 1 Then
        End If


    End Sub

    Private Sub chanbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chanbox.TextChanged

    End Sub

    Private Sub volup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles volup.Click
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        resp(0) = 3
        resp(2) = &HC3
        resp(3) = &H24
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
        returnVal = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If returnVal = 1 Then
        End If


    End Sub

    Private Sub voldn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles voldn.Click
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        resp(0) = 3
        resp(2) = &HC3
        resp(3) = &H25
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
        returnVal = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If returnVal = 1 Then
        End If


    End Sub

    Private Sub radiocom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiocom.TextChanged

    End Sub

    ''' <summary>
    ''' Re-registers the driver callback on the port typed in radiocom and saves that port.
    ''' </summary>
    Private Sub setbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setbtn.Click
        Dim result As Byte
        Try
            ' Text that does not parse leaves radiocomport unchanged, so the old port is
            ' re-registered and written back into the box.
            radiocomport = Convert.ToInt16(radiocom.Text)
        Catch ex As Exception

        End Try
        SetupOptions.ComPort = radiocomport
        SetupOptions.RadioMode = PMR
        SetupOptions.DebugMode = DEBUG_ON
        ' SETCALLBACK is called with port 0 and a temporary delegate before StartMap27Dll
        ' registers the stored delegate on the chosen port.
        result = SETCALLBACK(0, AddressOf IncomingHandler)
        StartMap27Dll()
        SaveSetting("SRM9000", "main", "radiocomport", CStr(radiocomport))
        radiocom.Text = CStr(radiocomport)
    End Sub

    Private Sub senddatacheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles senddatacheck.CheckedChanged
        SaveSetting("SRM9000", "main", "senddatacheck", CStr(senddatacheck.Checked))
    End Sub


    ''' <summary>
    ''' Saves and reopens the output port. Text that does not parse keeps the previous port number.
    ''' </summary>
    Private Sub setoutputcom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setoutputcom.Click

        Try
            outputcomport = Convert.ToInt16(outcombox.Text)
        Catch ex As Exception

        End Try

        'Save New Port to Settings File
        SaveSetting("SRM9000", "main", "outputcomport", CStr(outputcomport))
        outcombox.Text = CStr(outputcomport)
        Try
            outputserialport.Close()
            outputserialport.PortName = "COM" + Convert.ToString(outputcomport)
            ' The port is opened even when senddatacheck is off, then closed again, so a bad port
            ' number is reported at once.
            outputserialport.Open()
            If senddatacheck.Checked = False Then
                outputserialport.Close()
            End If
        Catch ex As Exception
            MsgBox(("Can't open output com port"), MsgBoxStyle.OkOnly)
            ' Unchecking raises senddatacheck_CheckedChanged, which saves False.
            senddatacheck.Checked = False

        End Try

    End Sub

    Private Sub outputserialport_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles outputserialport.DataReceived


    End Sub

    Private Sub outputserialport_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles outputserialport.Disposed

    End Sub

    Private Sub outputserialport_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles outputserialport.ErrorReceived

    End Sub

    Private Sub outputserialport_PinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs) Handles outputserialport.PinChanged
        ' The port raises PinChanged on a worker thread; the form's controls and timers are used on
        ' the form's own thread.
        If InvokeRequired Then
            BeginInvoke(New System.IO.Ports.SerialPinChangedEventHandler(AddressOf outputserialport_PinChanged), sender, e)
            Return
        End If

        If senddatacheck.Checked = True Then
            If ctsbutton.Checked = True Then

                ' CtsHolding follows the current line state, so a raised CTS keys the radio and a
                ' dropped CTS releases it.
                If outputserialport.CtsHolding Then

                    PTTDOWN()
                    ' externalptt must be set before cancelling speech. Cancelling raises SpeakCompleted,
                    ' which would otherwise send FFSK and release the transmitter just keyed.
                    externalptt = True
                    spvoice.SpeakAsyncCancelAll()
                    ffsklabel.Enabled = False
                    If options.speechenable.Checked Then
                        beacontimer.Stop()
                    End If
                Else

                    ' The beacon timer is restarted only when the speech option is checked,
                    ' matching the Stop in the branch above.
                    PTTUP()
                    externalptt = False
                    If options.speechenable.Checked Then
                        beacontimer.Start()
                    End If
                End If
            End If
            ' This test is separate from the CTS one, so if both boxes were checked, each line
            ' would key and release the radio on its own.
            If DSRbox.Checked = True Then

                If outputserialport.DsrHolding Then

                    PTTDOWN()
                    externalptt = True
                    spvoice.SpeakAsyncCancelAll()
                    ffsklabel.Enabled = False
                    If options.speechenable.Checked Then
                        beacontimer.Stop()
                    End If
                Else

                    PTTUP()
                    externalptt = False
                    If options.speechenable.Checked Then
                        beacontimer.Start()
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub rtsbtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtsbtn.CheckedChanged


    End Sub

    Private Sub rfpower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rfpower.Click
        Dim msgPtr As IntPtr
        Dim returnVal As Byte
        Dim resp(8) As Byte

        resp(0) = 3
        resp(2) = &HC3
        resp(3) = &H2F
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, 4)
        returnVal = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If returnVal = 1 Then
        End If


    End Sub

    ''' <summary>
    ''' Minimising hides the taskbar entry, so only the tray icon remains; NotifyIcon1_DoubleClick
    ''' brings the window back.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = False
        End If
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = True
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox(("SRM9000 Controller " + vbCrLf + "Version :" & My.Application.Info.Version.ToString), MsgBoxStyle.Information, "About")
    End Sub

    ''' <summary>
    ''' The handler does not test Checked, so it runs when the button is checked and when it is
    ''' unchecked. Setting BaudRate on an open port takes effect at once.
    ''' </summary>
    Private Sub btn4800_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4800.CheckedChanged
        gpsspeed = 4800
        gpsserialport.BaudRate = 4800
        SaveSetting("SRM9000", "main", "gpsspeed", CStr(4800))
    End Sub

    Private Sub btn9600_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9600.CheckedChanged
        gpsspeed = 9600
        gpsserialport.BaudRate = 9600
        SaveSetting("SRM9000", "main", "gpsspeed", CStr(9600))
    End Sub

    ''' <summary>
    ''' Opening or closing the port and saving the setting happen here, so Load and the user share
    ''' this path.
    ''' </summary>
    Private Sub enablegps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enablegps.CheckedChanged
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If enablegps.Checked = False Then
            gpsenabled = False
            gpslbl.Enabled = False
            SaveSetting("SRM9000", "main", "gpsenabled", CStr(False))
            gpsserialport.Close()
            Me.gpslbl.BackColor = gpslblback
        Else
            Try
                gpsserialport.Open()
                gpsenabled = True
                gpslbl.Enabled = True
                SaveSetting("SRM9000", "main", "gpsenabled", CStr(True))
            Catch ex As Exception
                MsgBox(("GPS Com port error"), MsgBoxStyle.Critical)
                gpsenabled = False
                gpslbl.Enabled = False
                SaveSetting("SRM9000", "main", "gpsenabled", CStr(False))
                gpsserialport.Close()
                Me.gpslbl.BackColor = gpslblback
            End Try

        End If
        System.Windows.Forms.Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub GpsControl1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Takes NMEA ddmm.mmmm already divided by 100. For 5130.5 / 100 = 51.305: degrees is 51,
    ''' minutes is 30.5, seconds is 0.5 × 60 = 30, and the result is " 51° 30' 30"".
    ''' </summary>
    Function Convert_Degree(ByVal Decimal_Deg As Double)
        degrees = Fix(Decimal_Deg)
        minutes = (Decimal_Deg - degrees) * 100
        ' Format rounds to whole seconds, so a 29.99994 left by floating-point error shows as 30.
        seconds = Format((((minutes) - Fix(minutes)) * 60), "0")
        ' Fix truncates toward zero, so negative input keeps its parts, and the signs are then
        ' dropped. The hemisphere comes only from the N/S or E/W field.
        If degrees < 0 Then degrees = degrees * (-1)
        If minutes < 0 Then minutes = minutes * (-1)
        If seconds < 0 Then seconds = seconds * (-1)

        Return (" " & degrees & "° " & Fix(minutes) & "' " & seconds & Chr(34))
    End Function

    ''' <summary>
    ''' Splits an NMEA hhmmss time: "123519" gives "12:35:19", and any fraction after the sixth
    ''' character is ignored.
    ''' </summary>
    Function convert_time(ByVal normaltime As String)
        hour = Mid(normaltime, 1, 2)
        min = Mid(normaltime, 3, 2)
        secs = Mid(normaltime, 5, 2)
        Return (hour & ":" & min & ":" & secs)
    End Function

    ''' <summary>
    ''' Runs every beacontime minutes. PinChanged stops and restarts it around external keying.
    ''' </summary>
    Private Sub beacontimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles beacontimer.Tick
        If speechenabled = True Then
            saygps()
        End If
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the options window closes. The shared values it may have changed are
    ''' then written to the registry.
    ''' </summary>
    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        options.ShowDialog()
        SaveSetting("SRM9000", "main", "speechenabled", CStr(speechenabled))
        SaveSetting("SRM9000", "main", "beacontime", CStr(beacontime))
        SaveSetting("SRM9000", "main", "pttactive", CStr(pttactive))
        SaveSetting("SRM9000", "main", "beacontext", beacontext)
        SaveSetting("SRM9000", "main", "timeout", CStr(timeout))
        SaveSetting("SRM9000", "main", "timeoutenabled", CStr(timeoutenabled))
        SaveSetting("SRM9000", "main", "gpscomport", CStr(gpscomport))
        SaveSetting("SRM9000", "main", "ffskenabled", CStr(options.ffskenabled.Checked))
        SaveSetting("SRM9000", "main", "ffsktext", options.ffsktext.Text)
    End Sub

    ''' <summary>
    ''' Keys the radio and speaks the beacon asynchronously. spvoice_SpeakCompleted releases the
    ''' radio and sends FFSK once speech ends.
    ''' </summary>
    Private Sub saygps()
        Dim otext As String = ""
        If options.ffskenabled.Checked = True Then
            ffsklabel.Enabled = True

        End If
        ' When PTTDOWN set nobeacon, the radio is already keyed by hand, so the beacon is skipped
        ' entirely.
        If nobeacon = False Then 'only transmit the beacon if PTT is not active
            PTTDOWN()
            beaconlbl.Enabled = True

            If enablegps.Checked = True Then
                ' latitude shows "Unavailable" after an invalid RMC fix, so the GPS phrases are
                ' spoken only after a valid one.
                If latitude.Text <> "Unavailable" Then ' GPS DATA IS VALID
                    'set up output text to speak
                    otext = latitudesp & " , " & longitudesp & ". " & timesp & ". " & altitudesp & ". " & speedsp & ". " & headingsp & ". " & satssp & ". "
                   
                End If
            End If
            If tempenabled = True Then
                otext = otext & tempvoice
            End If
            ' The beacon text is always appended after a space, even when it is "".
            otext = otext & " " & beacontext
            If otext <> "" Then spvoice.SpeakAsync(otext)

        End If

    End Sub

    ''' <summary>
    ''' Runs on normal completion and on cancellation by SpeakAsyncCancelAll.
    ''' </summary>
    Public Sub spvoice_SpeakCompleted(ByVal sender As Object, ByVal e As System.Speech.Synthesis.SpeakCompletedEventArgs) Handles spvoice.SpeakCompleted
        ' Cleared before PTTUP, which sends its release frame only while beaconlbl is disabled.
        beaconlbl.Enabled = False
        ' FFSK goes out before PTTUP, while the radio is still keyed from saygps.
        If options.ffskenabled.Checked And externalptt = False Then
            sendffsk()

        End If
        If externalptt = False Then
            PTTUP()
        End If
        ffsklabel.Enabled = False
    End Sub

    Private Sub speakbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles speakbtn.Click
        saygps()
    End Sub

    Private Sub pttbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pttbutton.Click

    End Sub

    ''' <summary>
    ''' Fires once per arming. Its interval is the transmit timeout in minutes, set by Load and
    ''' Options, so a key held that long is released.
    ''' </summary>
    Private Sub timeouttimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timeouttimer.Tick
        ' Stopping first makes this a one-shot timer; PTTUP stops it again.
        timeouttimer.Stop()
        PTTUP()

    End Sub

    Private Sub gpsserialport_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles gpsserialport.DataReceived
        'on receipt of GPS data

    End Sub

    ''' <summary>
    ''' Polls the GPS port and handles every RMC and GGA sentence in the data read. For RMC it uses
    ''' time, status, latitude, longitude, speed and course; for GGA it uses fix quality, satellite
    ''' count and altitude.
    ''' </summary>
    Private Sub gpstimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gpstimer.Tick
        Dim tmpstr As String
        Dim tmpstr2() As String
        Dim tmpdat() As String
        Dim str1 As String
        Dim latstr As Double
        Dim lonstr As Double
        Dim str2 As String
        Dim posstr As String
        Dim speedstr, altstr, headingstr As String
        Dim counter As Integer
        Dim len As Integer

        'read the buffer to get latest data
        If gpsenabled Then
            ' Mono's ReadExisting waits for data when none has arrived, and BytesToRead throws on a
            ' closed port (an Options GPS port that failed to open), so read only what an open port has.
            tmpstr = ""
            If gpsserialport.IsOpen AndAlso gpsserialport.BytesToRead > 0 Then tmpstr = gpsserialport.ReadExisting
            ' Text before the first "$" becomes element 0; it is usually empty or the tail of a
            ' sentence from the previous read.
            tmpstr2 = tmpstr.Split("$") 'make array to hold the individual strings
            counter = 0
            len = 0  'initialise the length of the array of the strings
            ' With no "$" in the data, there is a single element and nothing is parsed.
            If tmpstr2.Length > 1 Then
                len = tmpstr2.Length - 1
                For counter = 0 To len
                    str1 = tmpstr2(counter) ' to the first data string from the array
                    tmpdat = str1.Split(",") 'make array to hold each data item
                    ' Only the "GP" talker prefix is matched. Fewer than 9 fields, as in a
                    ' sentence cut off at the end of a read, are skipped.
                    If tmpdat(0) = "GPRMC" And tmpdat.Length >= 9 Then 'all items present
                        If tmpdat(2) = "A" Then ' data is valid
                            latstr = Convert.ToDouble(tmpdat(3))
                            latstr = latstr / 100
                            latitude.Text = Convert_Degree(latstr) + " " + tmpdat(4)
                            ' Must follow Convert_Degree, which fills the shared degrees, minutes
                            ' and seconds read here. Any hemisphere other than "N" is spoken as
                            ' South.
                            latitudesp = "I am located at latitude " & Convert.ToString(degrees) & " degrees, " & Convert.ToString(Fix(minutes)) & " minutes, " & Convert.ToString(seconds) & " seconds"
                            If tmpdat(4) = "N" Then
                                latitudesp = latitudesp & ", North"
                            Else
                                latitudesp = latitudesp & ", South."
                            End If
                            lonstr = Convert.ToDouble(tmpdat(5))
                            lonstr = lonstr / 100
                            longitude.Text = Convert_Degree(lonstr) + " " + tmpdat(6)
                            longitudesp = "Longitude " & Convert.ToString(degrees) & " degrees, " & Convert.ToString(Fix(minutes)) & " minutes, " & Convert.ToString(seconds) & " seconds"
                            If tmpdat(6) = "W" Then
                                longitudesp = longitudesp & ", West"
                            Else : longitudesp = longitudesp & ", East"
                            End If
                            str2 = tmpdat(1)
                            ' convert_time must run first, because timesp reads the hour, min and
                            ' secs fields it sets.
                            time.Text = convert_time(str2)
                            timesp = "The time is " & hour & " " & min & " and " & secs & " seconds"
                            posstr = tmpdat(7)
                            ' Knots are converted to mph: "12.4" → Fix gives 12, × 1.15077945
                            ' gives 13.81, and ToInt16 rounds that to 14.
                            speedstr = System.Convert.ToInt16(Fix(posstr) * 1.15077945)
                            speed.Text = speedstr & " mph"
                            speedsp = "I am travelling at " & speedstr & " miles per hour"
                            headingstr = tmpdat(8)
                            heading.Text = headingstr + "°"
                            headingsp = "My heading is " & headingstr & " degrees"
                            ' Green marks a valid fix. Red, in the branch below, marks status "V"
                            ' or any status other than "A".
                            gpslbl.BackColor = Color.LightGreen


                        Else 'data is invalid

                            latitude.Text = "Unavailable"
                            longitude.Text = "Unavailable"
                            time.Text = "Unavailable"
                            speed.Text = "Unavail"
                            heading.Text = "Unavail"
                            latitudesp = ""
                            longitudesp = ""
                            timesp = ""
                            speedsp = ""
                            headingsp = ""
                            gpslbl.BackColor = Color.Red

                        End If
                    End If

                    ' GGA needs at least 15 fields. Fix quality in field 6 decides whether
                    ' altitude and satellites are used.
                    If tmpdat(0) = "GPGGA" And tmpdat.Length >= 15 Then 'data is valid
                        If tmpdat(6) <> "0" Then
                            ' Metres are converted to whole feet: "100.0" gives 328.08, and Fix
                            ' gives 328.
                            altstr = Fix(Convert.ToDouble(tmpdat(9)) * 3.28083990)
                            altitudebox.Text = altstr & "ft"
                            altitudesp = "I am at " & altstr & " feet above sea level"
                            ' Field 7 is the satellite count, for example "08" gives 8. An empty
                            ' field makes Convert.ToInt32 throw.
                            satmeter.Level = Convert.ToInt32(tmpdat(7))
                            satslbl.Text = System.Convert.ToInt32(tmpdat(7))
                            satssp = "I can see " & satslbl.Text & " navigation satellites"
                        Else
                            altitudebox.Text = "Unavail"
                            satmeter.Level = 0
                            altitudesp = ""
                            satssp = "I am unable to see any navigation satellites"
                        End If

                    End If
                    
                Next

            End If
        End If
    End Sub


    ''' <summary>
    ''' Sends the options FFSK text as one frame: [length, 0, &amp;HC2, text bytes…, 0].
    ''' </summary>
    Private Sub sendffsk()
        Dim msgPtr As IntPtr
        Dim resp() As Byte
        Dim ffsklen As Integer
        Dim counter As Integer
        Dim result As Byte

        ffsklen = Len(options.ffsktext.Text)
        counter = 0

        ' For "AB", ffsklen is 2, the array holds 6 bytes, and the frame is [5, 0, &HC2, 65, 66,
        ' 0]. Empty text gives [3, 0, &HC2, 0].
        ReDim resp(3 + ffsklen) ' allow space for FFSK
        ' Text longer than 252 characters makes 3 + ffsklen exceed 255 and throws
        ' OverflowException.
        resp(0) = 3 + ffsklen
        resp(2) = &HC2
        For counter = 0 To ffsklen - 1
            ' Asc gives the code-page value; a character whose code exceeds 255 overflows the Byte
            ' and throws.
            resp(3 + counter) = Asc(Mid(options.ffsktext.Text, counter + 1, 1))
        Next
        ' Unlike the fixed four-byte commands, the whole array, including the trailing 0, is
        ' copied.
        msgPtr = Runtime.InteropServices.Marshal.AllocHGlobal(resp.Length)
        Runtime.InteropServices.Marshal.Copy(resp, 0, msgPtr, resp.Length)
        result = SENDRADIOMESSAGE(msgPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(msgPtr)
        If result = 1 Then
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sendffsk()
    End Sub


End Class
