''' <summary>
''' Drives the radio controls of the main form and compares the 'got' lines on standard error,
''' captured with StandardErrorOf, with the packets expected. Covers registration at start-up, PTT
''' by button, by the space bar and by the transmit timeout, the front panel buttons, the status
''' report set through SRMDRVR_RX, and moving the radio to another COM port. Timing cases use Pump
''' and WaitUntil so the form's timers can run between steps.
''' </summary>
<Collection("UI")>
Public Class RadioTests

    <Fact>
    Public Sub StartRegistersTheDriverAndShowsTheRadiosChannel()
        Run(Sub()
                ' The start runs inside StandardErrorOf so the registration lines are captured;
                ' the form is then taken from the default instance.
                Dim radio As String = StandardErrorOf(Sub() StartForm1())
                Dim form As Form1 = MyProject.Forms.Form1
                Assert.Contains("link up on COM1", radio)
                ' The exact start-up packet, compared as its hex text.
                Assert.Contains("got 07 00 B5 00 00 00 01 06", radio)
                Assert.NotEqual("", form.chanbox.Text)
                Assert.Equal(CStr(Form1.currentchannel), form.chanbox.Text)
                Assert.Equal("1", form.radiocom.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub PttKeysTheRadioWhileHeldAndShowsTransmit()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                ' Keying is expected as 03 00 BB 82 and releasing as 03 00 BB 00: only the last
                ' byte differs.
                Assert.Contains("got 03 00 BB 82", StandardErrorOf(Sub() PressPtt(form)))
                Assert.True(form.txlabel.Enabled)
                Assert.Equal(Color.Red, form.pttbutton.BackColor)
                ' The tray tooltip changes while transmitting and returns to the program name
                ' after release.
                Assert.Equal("RADIO IS IN TRANSMIT", form.NotifyIcon1.Text)

                Assert.Contains("got 03 00 BB 00", StandardErrorOf(Sub() ReleasePtt(form)))
                Assert.False(form.txlabel.Enabled)
                Assert.NotEqual(Color.Red, form.pttbutton.BackColor)
                Assert.Equal("SRM9000 Controller", form.NotifyIcon1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub SpaceKeysThePttButtonAndOtherKeysDoNot()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                ' Enter is raised first to show only Space keys; the Enter key-up later must not
                ' release a key held by Space.
                Raise(form.pttbutton, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.False(form.txlabel.Enabled)
                Raise(form.pttbutton, "OnKeyDown", New KeyEventArgs(Keys.Space))
                Assert.True(form.txlabel.Enabled)
                Raise(form.pttbutton, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                Assert.True(form.txlabel.Enabled)
                Raise(form.pttbutton, "OnKeyUp", New KeyEventArgs(Keys.Space))
                Assert.False(form.txlabel.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub TransmitTimeoutReleasesAKeyHeldTooLong()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                ' Shortened so the timeout can be seen firing within 3 seconds.
                form.timeouttimer.Interval = 200
                PressPtt(form)
                Assert.True(form.txlabel.Enabled)
                Assert.True(WaitUntil(Function() Not form.txlabel.Enabled, 3000))

                ' Each key arms a full interval: none runs from the start, and a release disarms it.
                form = StartForm1()
                form.timeouttimer.Interval = 1000
                ' Waiting 500 ms before keying shows no timer runs from start-up: one started then
                ' would fire at 1000 ms, inside the next 750 ms pump, yet the key is still held at
                ' 1250 ms.
                Pump(500)
                PressPtt(form)
                Pump(750)
                Assert.True(form.txlabel.Enabled)
                ReleasePtt(form)
                Pump(50)
                ' Re-keyed 50 ms after release; 500 ms later, 1300 ms after the first press, the
                ' key is still held, so the release restarted the 1000 ms count.
                PressPtt(form)
                Pump(500)
                Assert.True(form.txlabel.Enabled)
                Assert.True(WaitUntil(Function() Not form.txlabel.Enabled, 3000))
            End Sub)
    End Sub

    <Fact>
    Public Sub FrontPanelCommandsReachTheRadioAndItsReportsShow()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                ' Up and down are checked against the starting channel, whatever the radio
                ' reports.
                Dim channel As Integer = CInt(form.chanbox.Text)
                form.upbtn.PerformClick()
                Assert.Equal(CStr(channel + 1), form.chanbox.Text)
                form.downbtn.PerformClick()
                Assert.Equal(CStr(channel), form.chanbox.Text)

                Dim lowPower As Boolean = form.lowpowerlbl.Enabled
                ' RF power and monitor are toggles, so each check expects its label to flip from
                ' the value read just before.
                form.rfpower.PerformClick()
                Assert.Equal(Not lowPower, form.lowpowerlbl.Enabled)

                Dim squelchDefeat As Boolean = form.squelchlabel.Enabled
                form.monitorbtn.PerformClick()
                Assert.Equal(Not squelchDefeat, form.squelchlabel.Enabled)

                ' Volume up and down are expected as 24 and 25 after the C3 code.
                Assert.Contains("got 03 00 C3 24", StandardErrorOf(Sub() form.volup.PerformClick()))
                Assert.Contains("got 03 00 C3 25", StandardErrorOf(Sub() form.voldn.PerformClick()))
            End Sub)
    End Sub

    <Fact>
    Public Sub StatusReportShowsTheReceivedSignalAndLevel()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                ' 83:42 before the click is expected to light carrier, valid signal and CTCSS and
                ' put 12 on the meter.
                Environment.SetEnvironmentVariable("SRMDRVR_RX", "83:42")
                form.volup.PerformClick()
                Assert.True(form.carrierdet.Enabled)
                Assert.True(form.validsig.Enabled)
                Assert.True(form.ctcssmute.Enabled)
                Assert.Equal(12, form.smeter.Level)

                ' 01:25 leaves only carrier detect lit and a meter reading of 0.
                Environment.SetEnvironmentVariable("SRMDRVR_RX", "01:25")
                form.voldn.PerformClick()
                Assert.True(form.carrierdet.Enabled)
                Assert.False(form.validsig.Enabled)
                Assert.False(form.ctcssmute.Enabled)
                Assert.Equal(0, form.smeter.Level)

                PressPtt(form)
                Assert.False(form.carrierdet.Enabled)
                ' While keyed, carrier detect goes off and the meter is expected at 10 when the
                ' low power label is lit, else 20.
                Assert.Equal(If(form.lowpowerlbl.Enabled, 10, 20), form.smeter.Level)
                ReleasePtt(form)
            End Sub)
    End Sub

    <Fact>
    Public Sub RadioComPortSetRegistersOnTheNewPortAndKeepsTheOldNumberForText()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                form.radiocom.Text = "4"
                ' Clearing the channel box first makes the check below prove the channel was
                ' refilled after the move.
                form.chanbox.Text = ""
                Dim radio As String = StandardErrorOf(Sub() form.setbtn.PerformClick())
                ' The link on COM1 is dropped before registering on COM4.
                Assert.Contains("link dropped", radio)
                Assert.Contains("link up on COM4", radio)
                Assert.NotEqual("", form.chanbox.Text)
                Assert.Equal("4", GetSetting("SRM9000", "main", "radiocomport", ""))

                ' Text that is not a number is refused: the box reverts to 4 and the saved port is
                ' unchanged.
                form.radiocom.Text = "abc"
                form.setbtn.PerformClick()
                Assert.Equal("4", form.radiocom.Text)
                Assert.Equal("4", GetSetting("SRM9000", "main", "radiocomport", ""))
            End Sub)
    End Sub
End Class
