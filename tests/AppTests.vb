''' <summary>
''' Drives the main form through the About box, minimising to the tray and the Exit menu item, each
''' body running inside Run. A modal box is answered by a handler registered with WhenModal before
''' the click that opens it. What the form sends to the radio is read from standard error captured
''' by StandardErrorOf, and saved choices are read back with GetSetting.
''' </summary>
<Collection("UI")>
Public Class AppTests

    <Fact>
    Public Sub AboutShowsTheProgramsVersion()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Dim caption As String = Nothing
                Dim message As String = Nothing
                ' Registered before the click because the About box is modal: the click does not
                ' return until the box closes, so the handler copies its caption and text while it
                ' is up.
                WhenModal(Sub(box)
                              caption = box.Text
                              message = MessageText(box)
                          End Sub)
                form.AboutToolStripMenuItem.PerformClick()
                Assert.Equal("About", caption)
                ' The expected version is read from the Form1 assembly at run time, so it follows
                ' whatever version the build carries.
                Assert.Contains("Version :" & GetType(Form1).Assembly.GetName().Version.ToString(), message)
            End Sub)
    End Sub

    <Fact>
    Public Sub MinimisingHidesFromTheTaskbarAndTheTrayIconRestores()
        ' Minimising needs a window manager; jwm is one with a system tray.
        Dim windowManager As Process = Process.Start("jwm")
        Run(Sub()
                ' Lets jwm start before the form appears, since minimising relies on a window
                ' manager.
                Pump(1000)
                Dim form As Form1 = StartForm1()
                Using cable As New VirtualPort("COM9")
                    ' Passing data is switched on and the output port opened on COM9, so the
                    ' checks after the restore can show that both survive it.
                    form.senddatacheck.Checked = True
                    form.setoutputcom.PerformClick()
                    Assert.True(form.ShowInTaskbar)
                    form.WindowState = FormWindowState.Minimized
                    ' Polled with WaitUntil because the taskbar change and the state change may
                    ' land after the assignment returns.
                    Assert.True(WaitUntil(Function() Not form.ShowInTaskbar))
                    Assert.True(WaitUntil(Function() form.WindowState = FormWindowState.Minimized))

                    Dim message As String = Nothing
                    Dim radio As String
                    Using watch As IDisposable = WhenModal(Sub(box) message = MessageText(box))
                        radio = StandardErrorOf(Sub()
                                                    ' Raise is given the handler name OnDoubleClick on
                                                    ' the tray icon in place of a real double-click.
                                                    Raise(form.NotifyIcon1, "OnDoubleClick", EventArgs.Empty)
                                                    Assert.True(WaitUntil(Function() form.WindowState = FormWindowState.Normal))
                                                    ' Mono makes the window anew after the restore; a second Load would come here.
                                                    Pump(500)
                                                End Sub)
                    End Using
                    ' A null message and no 'link up' line show that the restore did not set up
                    ' the radio link again.
                    Assert.Null(message)
                    Assert.DoesNotContain("link up", radio)
                    Assert.True(form.senddatacheck.Checked)
                    Assert.True(form.outputserialport.IsOpen)
                    ' Still one of the program's open forms, so Exit closes it.
                    Assert.Contains(form, Application.OpenForms.Cast(Of Form)())
                    ' Closed while COM9 still exists, before the Using block disposes the cable.
                    form.outputserialport.Close()
                End Using
            End Sub)
        ' Ends jwm once the form work inside Run has finished.
        windowManager.Kill()
    End Sub

    <Fact>
    Public Sub ExitSavesTheLineChoicesReleasesTheRadioAndCloses()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                form.dtrbtn.Checked = True
                form.DSRbox.Checked = True
                ' PTT is keyed first so Exit has a held key to release; the '03 00 BB 00' expected
                ' below is the same line RadioTests expects on a PTT release.
                PressPtt(form)
                Dim radio As String = StandardErrorOf(Sub()
                                                          form.ExitToolStripMenuItem.PerformClick()
                                                          Pump(100)
                                                      End Sub)
                Assert.Contains("got 03 00 BB 00", radio)
                ' The DTR and DSR choices made above are expected under the keys 'cos' and 'ptt'
                ' in section 'main'.
                Assert.Equal("DTR", GetSetting("SRM9000", "main", "cos", ""))
                Assert.Equal("DSR", GetSetting("SRM9000", "main", "ptt", ""))
                Assert.False(form.Visible)
            End Sub)
    End Sub
End Class
