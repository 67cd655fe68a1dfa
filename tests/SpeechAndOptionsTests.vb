''' <summary>
''' Covers the spoken beacon and the Options dialog. Speech is seen through the 'espeak-ng:' lines
''' the speech synthesizer writes to standard error, and FFSK through the radio's 'got' line.
''' OpenOptions reads the dialog's fields and answers it inside WhenModal while it is up. Members
''' reached through Form1, such as beacontext, speechenabled and pttactive, are set directly to put
''' the form into each case.
''' </summary>
<Collection("UI")>
Public Class SpeechAndOptionsTests

    <Fact>
    Public Sub SpeakNowKeysSpeaksThePositionAndBeaconThenSendsFfskAndReleases()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Form1.beacontext = "base one"
                MyProject.Forms.options.ffskenabled.Checked = True
                ' Longer than the box takes when typed, as a saved setting can be.
                Dim ffsk As String = "UNIT 42 CALLING BASE ONE FROM THE NORTH ROAD"
                MyProject.Forms.options.ffsktext.Text = ffsk
                Dim output As String
                Using gps As New VirtualPort("COM3")
                    form.enablegps.Checked = True
                    ' The GPS position supplies what the spoken text below is expected to contain.
                    gps.Write(PortTests.FixedPosition)
                    WaitUntil(Function() form.latitude.Text <> "", 3000)
                    output = StandardErrorOf(
                        Sub()
                            ' Speak keys the radio and lights the beacon label at once; the wait
                            ' lasts until speech ends and the label goes out.
                            form.speakbtn.PerformClick()
                            Assert.True(form.txlabel.Enabled)
                            Assert.True(form.beaconlbl.Enabled)
                            Assert.True(WaitUntil(Function() Not form.beaconlbl.Enabled))
                        End Sub)
                    ' GPS is turned off while COM3 still exists, before the Using block disposes
                    ' it.
                    form.enablegps.Checked = False
                End Using
                ' The figures match the GPS boxes: 48° 7' 2", 12:35:19, 1789 ft, 25 mph, heading
                ' 084.4, 8 satellites; the beacon text follows after two spaces.
                Assert.Contains("espeak-ng: I am located at latitude 48 degrees, 7 minutes, 2 seconds, North , Longitude 11 degrees, 31 minutes, 0 seconds, East. " &
                                "The time is 12 35 and 19 seconds. I am at 1789 feet above sea level. I am travelling at 25 miles per hour. " &
                                "My heading is 084.4 degrees. I can see 8 navigation satellites.  base one", output)
                ' The 44-character text gives a count of 3 + 44 = 47, &H2F: the 00 C2 header, each
                ' character in hex and a closing 00; the whole text is sent.
                Assert.Contains("got " & (3 + ffsk.Length).ToString("X2") & " 00 C2 " & String.Concat(ffsk.Select(Function(c) AscW(c).ToString("X2") & " ")) & "00" & vbLf, output)
                ' The key is released only after the FFSK data goes out.
                Assert.True(output.IndexOf("got 03 00 BB 00") > output.IndexOf("FFSK data"))
                Assert.False(form.txlabel.Enabled)
                Assert.False(form.ffsklabel.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReleasingPttDuringABeaconDoesNotCutItShort()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Form1.beacontext = "base one"
                form.speakbtn.PerformClick()
                ' Releasing PTT mid-beacon is expected to leave the radio keyed until the beacon
                ' ends.
                ReleasePtt(form)
                Assert.True(form.txlabel.Enabled)
                Assert.True(WaitUntil(Function() Not form.txlabel.Enabled))
            End Sub)
    End Sub

    <Fact>
    Public Sub NoBeaconWhilePttIsHeldWithPttActive()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Form1.beacontext = "base one"
                ' With pttactive on and PTT held, Speak must do nothing: no speech and no beacon
                ' label, and releasing still unkeys.
                Form1.pttactive = True
                PressPtt(form)
                Dim output As String = StandardErrorOf(Sub() form.speakbtn.PerformClick())
                Assert.DoesNotContain("espeak-ng", output)
                Assert.False(form.beaconlbl.Enabled)
                ReleasePtt(form)
                Assert.False(form.txlabel.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub BeaconTimerSpeaksOnlyWhenSpeechIsEnabled()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Form1.beacontext = "base one"
                ' At 100 ms the 400 ms pump spans several ticks, none of which may speak while
                ' speech is off.
                form.beacontimer.Interval = 100
                Assert.DoesNotContain("espeak-ng", StandardErrorOf(Sub() Pump(400)))
                Form1.speechenabled = True
                ' Without GPS the spoken text is only a space and the beacon text, hence two
                ' spaces after the prefix.
                Assert.Contains("espeak-ng:  base one", StandardErrorOf(Sub() WaitUntil(Function() form.beaconlbl.Enabled)))
                ' Speech is turned off before waiting for the transmit to end.
                Form1.speechenabled = False
                Assert.True(WaitUntil(Function() Not form.txlabel.Enabled))
            End Sub)
    End Sub

    Private Shared Function OpenOptions(ByVal form As Form1, ByVal answer As Action(Of options)) As String
        Dim shown As String = Nothing
        ' Runs while the dialog is modal: it records nine fields as one comma-joined string, then
        ' lets the caller press OK or Cancel, which closes it.
        WhenModal(Sub(dialog)
                      Dim o As options = DirectCast(dialog, options)
                      shown = String.Join(",", o.speechenable.Checked, o.beacontime.Text, o.pttactive.Checked, o.beacontext.Text,
                                          o.timeouttime.Text, o.totenable.Checked, o.gpscomtxt.Text, o.ffskenabled.Checked, o.ffsktext.Text)
                      answer(o)
                  End Sub)
        form.OptionsToolStripMenuItem.PerformClick()
        ' shown stays Nothing unless the dialog appeared; the click returns only after it closes.
        Return shown
    End Function

    <Fact>
    Public Sub OptionsShowTheCurrentValuesAndOkAppliesAndSavesThem()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Using gps As New VirtualPort("COM4")
                    Dim shown As String = OpenOptions(form,
                        Sub(o)
                            o.speechenable.Checked = True
                            o.beacontime.Text = "5"
                            o.pttactive.Checked = True
                            o.beacontext.Text = "base one"
                            o.timeouttime.Text = "2"
                            o.totenable.Checked = False
                            o.gpscomtxt.Text = "4"
                            o.ffskenabled.Checked = True
                            o.ffsktext.Text = "ID42"
                            o.OK_Button.PerformClick()
                        End Sub)
                    ' Starting values: speech off, beacon every 3 minutes, pttactive off, no
                    ' beacon text, 10-minute timeout on, GPS on COM3, FFSK off with no text.
                    Assert.Equal("False,3,False,,10,True,3,False,", shown)
                    Assert.True(form.gpsserialport.IsOpen)
                    ' OK reopens the GPS port on the new number at once; COM4 exists here, so it
                    ' opens.
                    Assert.Equal("COM4", form.gpsserialport.PortName)
                    form.gpsserialport.Close()
                End Using
                ' Minutes become milliseconds: 5 × 60000 = 300000 for the beacon, 2 × 60000 =
                ' 120000 for the timeout.
                Assert.Equal(300000, form.beacontimer.Interval)
                Assert.Equal(120000, form.timeouttimer.Interval)

                ' After a second start with settings kept, the saved values reach both the timers
                ' and the dialog.
                form = StartForm1(keepSettings:=True)
                Assert.Equal(300000, form.beacontimer.Interval)
                Assert.Equal(120000, form.timeouttimer.Interval)
                Assert.Equal("True,5,True,base one,2,False,4,True,ID42", OpenOptions(form, Sub(o) o.Cancel_Button.PerformClick()))
            End Sub)
    End Sub

    <Fact>
    Public Sub OptionsWithAGpsPortThatCannotOpenLeaveTheGpsTicksRunning()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Using gps As New VirtualPort("COM3")
                    ' A position is taken first so the form has text to keep after the port is
                    ' lost.
                    form.enablegps.Checked = True
                    gps.Write(PortTests.FixedPosition)
                    Assert.True(WaitUntil(Function() form.latitude.Text <> "", 3000))
                End Using
                ' No VirtualPort exists for COM4 in this test, so the reopen fails.
                OpenOptions(form, Sub(o)
                                      o.gpscomtxt.Text = "4"
                                      o.OK_Button.PerformClick()
                                  End Sub)
                Assert.True(Form1.gpsenabled)
                Assert.False(form.gpsserialport.IsOpen)
                ' 2500 ms of GPS ticks with the port closed must leave the form up and the old
                ' position shown.
                Pump(2500)
                Assert.True(form.Visible)
                Assert.Equal(" 48° 7' 2"" N", form.latitude.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub OptionsKeepTheOldTimesForValuesOutOfRangeOrNotNumbers()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                ' Each pair is refused: 0 and 61 are out of range for both fields, and words are
                ' not numbers.
                For Each entry As String() In {New String() {"0", "61"}, New String() {"61", "0"}, New String() {"five", "two"}}
                    OpenOptions(form, Sub(o)
                                          o.beacontime.Text = entry(0)
                                          o.timeouttime.Text = entry(1)
                                          o.OK_Button.PerformClick()
                                      End Sub)
                    ' Every attempt keeps the starting values: 3 minutes, 180000 ms, for the
                    ' beacon and 10 minutes, 600000 ms, for the timeout.
                    Assert.Equal(3, Form1.beacontime)
                    Assert.Equal(180000, form.beacontimer.Interval)
                    Assert.Equal(10, Form1.timeout)
                    Assert.Equal(600000, form.timeouttimer.Interval)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub OptionsCancelChangesNothing()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                OpenOptions(form, Sub(o)
                                      o.speechenable.Checked = True
                                      o.beacontime.Text = "5"
                                      o.beacontext.Text = "base one"
                                      o.timeouttime.Text = "2"
                                      o.Cancel_Button.PerformClick()
                                  End Sub)
                ' Cancel leaves the form's values and timers at their starting values and the
                ' saved beacontime at '3'.
                Assert.False(Form1.speechenabled)
                Assert.Equal("", Form1.beacontext)
                Assert.Equal(180000, form.beacontimer.Interval)
                Assert.Equal(600000, form.timeouttimer.Interval)
                Assert.Equal("3", GetSetting("SRM9000", "main", "beacontime", ""))
            End Sub)
    End Sub
End Class
