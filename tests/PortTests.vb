''' <summary>
''' Checks the main form's two serial links. GPS sentences arriving on COM3 fill the position boxes
''' and satellite meter, an unreadable position shows as unavailable, a missing port reports an
''' error and leaves GPS off, and the baud choice is kept. On the output side, passing data opens
''' the chosen port only when enabled and drives the chosen COS line from the radio's status. Each
''' case opens a VirtualPort under the name the form will use before the form touches it, and saved
''' choices are read back with GetSetting.
''' </summary>
<Collection("UI")>
Public Class PortTests
    ''' <summary>
    ''' Two NMEA sentences for one position, each ended by CR LF: RMC gives time, status, position,
    ''' speed in knots and heading; GGA gives quality, satellite count and altitude in metres.
    ''' </summary>
    Friend Const FixedPosition As String =
        "$GPRMC,123519,A,4807.038,N,01131.000,E,022.4,084.4,230394,003.1,W*6A" & vbCrLf &
        "$GPGGA,123519,4807.038,N,01131.000,E,1,08,0.9,545.4,M,46.9,M,,*47" & vbCrLf

    <Fact>
    Public Sub GpsSentencesOnTheGpsPortFillTheGpsBox()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Using gps As New VirtualPort("COM3")
                    form.enablegps.Checked = True
                    Assert.True(form.gpsserialport.IsOpen)
                    gps.Write(FixedPosition)
                    ' The first position may take several GPS ticks to appear, hence a wait of up
                    ' to 3 seconds.
                    Assert.True(WaitUntil(Function() form.latitude.Text <> "", 3000))

                    ' Ticks with nothing new to read leave the window free.
                    Dim later As New Thread(Sub()
                                                Thread.Sleep(3000)
                                                gps.Write(FixedPosition)
                                            End Sub)
                    later.Start()
                    Dim clock As Stopwatch = Stopwatch.StartNew()
                    Pump(1500)
                    ' A tick that waited for new data, written only after 3 seconds, would push
                    ' this 1500 ms pump past the 2500 ms limit.
                    Assert.InRange(clock.ElapsedMilliseconds, 0, 2500)
                    ' Joined so the second write lands before the port is disposed.
                    later.Join()
                End Using
                ' 4807.038 N is 48° 7.038', and 0.038 × 60 = 2.28 shows as 2 seconds; 31.000' has
                ' no seconds.
                Assert.Equal(" 48° 7' 2"" N", form.latitude.Text)
                Assert.Equal(" 11° 31' 0"" E", form.longitude.Text)
                ' 123519 is split as 12:35:19.
                Assert.Equal("12:35:19", form.time.Text)
                ' 22.4 knots × 1.15078 ≈ 25.8 mph, expected as 25, so the fraction is dropped.
                Assert.Equal("25 mph", form.speed.Text)
                Assert.Equal("084.4°", form.heading.Text)
                ' 545.4 m × 3.28084 ≈ 1789.4 ft, shown as 1789.
                Assert.Equal("1789ft", form.altitudebox.Text)
                Assert.Equal("8", form.satslbl.Text)
                ' The meter level equals the GGA count of 8.
                Assert.Equal(8, form.satmeter.Level)
                ' Checking the box is expected to have saved gpsenabled as True.
                Assert.Equal("True", GetSetting("SRM9000", "main", "gpsenabled", ""))
            End Sub)
    End Sub

    <Fact>
    Public Sub GpsWithoutAFixShowsUnavailable()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Using gps As New VirtualPort("COM3")
                    form.enablegps.Checked = True
                    ' RMC status V and GGA quality 0 with no satellites describe a receiver
                    ' without a position.
                    gps.Write("$GPRMC,123520,V,,,,,,,230394,,*7C" & vbCrLf & "$GPGGA,123520,,,,,0,00,,,M,,M,,*66" & vbCrLf)
                    Assert.True(WaitUntil(Function() form.latitude.Text = "Unavailable", 3000))
                End Using
                Assert.Equal("Unavailable", form.longitude.Text)
                Assert.Equal("Unavail", form.speed.Text)
                Assert.Equal("Unavail", form.altitudebox.Text)
                ' With no position the meter drops to zero and the GPS label turns red.
                Assert.Equal(0, form.satmeter.Level)
                Assert.Equal(Color.Red, form.gpslbl.BackColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub GpsOnAMissingPortShowsTheErrorAndStaysOff()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Dim message As String = Nothing
                ' Registered before the check because no VirtualPort exists on COM3, so checking
                ' shows the modal error at once.
                WhenModal(Sub(box) message = MessageText(box))
                form.enablegps.Checked = True
                Assert.Equal("GPS Com port error", message)
                ' The open failure is expected to clear gpsenabled and save False.
                Assert.False(Form1.gpsenabled)
                Assert.False(form.gpsserialport.IsOpen)
                Assert.Equal("False", GetSetting("SRM9000", "main", "gpsenabled", ""))
            End Sub)
    End Sub

    <Fact>
    Public Sub GpsBaudChoiceIsAppliedAndKeptForTheNextStart()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                ' 9600 is the starting rate when nothing is saved.
                Assert.Equal(9600, form.gpsserialport.BaudRate)
                form.btn4800.Checked = True
                Assert.Equal(4800, form.gpsserialport.BaudRate)
                ' A second start with the stored settings kept should read 4800 back into both the
                ' button and the port.
                form = StartForm1(keepSettings:=True)
                Assert.True(form.btn4800.Checked)
                Assert.Equal(4800, form.gpsserialport.BaudRate)
            End Sub)
    End Sub

    <Fact>
    Public Sub OutputPortPassesTheValidSignalOnTheChosenCosLine()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Using cable As New VirtualPort("COM9")
                    form.senddatacheck.Checked = True
                    form.outcombox.Text = "9"
                    ' Passing is on and the number typed before Set is pressed, so the click both
                    ' opens COM9 and saves '9'.
                    form.setoutputcom.PerformClick()
                    Assert.True(form.outputserialport.IsOpen)
                    Assert.Equal("9", GetSetting("SRM9000", "main", "outputcomport", ""))

                    ' With SRMDRVR_RX at 80:40 before a volume click, RTS, the line in use before
                    ' any choice, is expected on; clearing it turns RTS off.
                    Environment.SetEnvironmentVariable("SRMDRVR_RX", "80:40")
                    Assert.Contains("RTS on", StandardErrorOf(Sub() form.volup.PerformClick()))
                    Environment.SetEnvironmentVariable("SRMDRVR_RX", Nothing)
                    Assert.Contains("RTS off", StandardErrorOf(Sub() form.volup.PerformClick()))

                    ' Choosing DTR moves the signal to DTR, and RTS is no longer driven at all.
                    form.dtrbtn.Checked = True
                    Environment.SetEnvironmentVariable("SRMDRVR_RX", "80:40")
                    Dim lines As String = StandardErrorOf(Sub() form.volup.PerformClick())
                    Assert.Contains("DTR on", lines)
                    Assert.DoesNotContain("RTS", lines)
                    ' Closed while COM9 still exists, before the Using block disposes it.
                    form.outputserialport.Close()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub OutputPortIsOnlyCheckedWhenPassingIsOffAndAMissingPortTurnsPassingOff()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Using cable As New VirtualPort("COM9")
                    ' Passing is off, so Set must not open the port even though COM9 exists.
                    form.setoutputcom.PerformClick()
                    Assert.False(form.outputserialport.IsOpen)
                End Using
                Dim message As String = Nothing
                form.senddatacheck.Checked = True
                ' No VirtualPort exists for 77, so the open fails and shows the message.
                form.outcombox.Text = "77"
                WhenModal(Sub(box) message = MessageText(box))
                form.setoutputcom.PerformClick()
                Assert.Equal("Can't open output com port", message)
                ' The failure unchecks passing and saves it as False.
                Assert.False(form.senddatacheck.Checked)
                Assert.Equal("False", GetSetting("SRM9000", "main", "senddatacheck", ""))
            End Sub)
    End Sub
End Class
