<Collection("UI")>
Public Class AppTests

    <Fact>
    Public Sub AboutShowsTheProgramsVersion()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                Dim caption As String = Nothing
                Dim message As String = Nothing
                WhenModal(Sub(box)
                              caption = box.Text
                              message = MessageText(box)
                          End Sub)
                form.AboutToolStripMenuItem.PerformClick()
                Assert.Equal("About", caption)
                Assert.Contains("Version :" & GetType(Form1).Assembly.GetName().Version.ToString(), message)
            End Sub)
    End Sub

    <Fact>
    Public Sub MinimisingHidesFromTheTaskbarAndTheTrayIconRestores()
        ' Minimising needs a window manager; icewm is one with a system tray.
        Dim windowManager As Process = Process.Start("icewm")
        Run(Sub()
                Pump(1000)
                Dim form As Form1 = StartForm1()
                form.WindowState = FormWindowState.Minimized
                Assert.True(WaitUntil(Function() Not form.ShowInTaskbar))

                ' Under Mono, ShowInTaskbar changed while minimised makes the window anew in the normal
                ' state, so the restore is tried on a window minimised after leaving the taskbar.
                form = StartForm1()
                form.ShowInTaskbar = False
                form.WindowState = FormWindowState.Minimized
                Assert.True(WaitUntil(Function() form.WindowState = FormWindowState.Minimized))
                Raise(form.NotifyIcon1, "OnDoubleClick", EventArgs.Empty)
                Assert.True(WaitUntil(Function() form.WindowState = FormWindowState.Normal))
            End Sub)
        windowManager.Kill()
    End Sub

    <Fact>
    Public Sub ExitSavesTheLineChoicesReleasesTheRadioAndCloses()
        Run(Sub()
                Dim form As Form1 = StartForm1()
                form.dtrbtn.Checked = True
                form.DSRbox.Checked = True
                PressPtt(form)
                Dim radio As String = StandardErrorOf(Sub()
                                                          form.ExitToolStripMenuItem.PerformClick()
                                                          Pump(100)
                                                      End Sub)
                Assert.Contains("got 03 00 BB 00", radio)
                Assert.Equal("DTR", GetSetting("SRM9000", "main", "cos", ""))
                Assert.Equal("DSR", GetSetting("SRM9000", "main", "ptt", ""))
                Assert.False(form.Visible)
            End Sub)
    End Sub
End Class
