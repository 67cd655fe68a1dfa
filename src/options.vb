''' <summary>
''' Settings dialog that loads Form1's shared fields into its controls when opened and writes them
''' back only when OK is pressed, retuning Form1's beacon timer, timeout timer and GPS serial port.
''' Cancel closes the dialog without touching Form1.
''' </summary>
Public Class options

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click


        Form1.speechenabled = speechenable.Checked
        Form1.pttactive = pttactive.Checked
        Form1.beacontext = beacontext.Text
        Form1.timeoutenabled = totenable.Checked
        Try
            ' The text is converted to a number implicitly; non-numeric text throws into the empty
            ' Catch, so both it and values outside 1–60 leave the old setting unchanged.
            If beacontime.Text >= 1 And beacontime.Text <= 60 Then
                Form1.beacontime = beacontime.Text
                Form1.beacontimer.Stop()
                ' Minutes to milliseconds, e.g. 5 gives 5 * 60 * 1000 = 300000.
                Form1.beacontimer.Interval = Form1.beacontime * 60 * 1000
                Form1.beacontimer.Start()

            End If
        Catch ex As Exception

        End Try
        Try
            If timeouttime.Text >= 1 And timeouttime.Text <= 60 Then
                Form1.timeout = timeouttime.Text

                ' Only the interval changes here; the timeout timer is neither stopped nor
                ' started.
                Form1.timeouttimer.Interval = Form1.timeout * 60 * 1000

            End If
        Catch ex As Exception

        End Try
        Try
            Form1.gpscomport = gpscomtxt.Text
            Form1.gpsserialport.Close()
            ' The box holds only the port number, so "3" becomes "COM3"; if Open fails, the port
            ' stays closed but gpscomport keeps the new value.
            Form1.gpsserialport.PortName = "COM" & gpscomtxt.Text
            Form1.gpsserialport.Open()
        Catch ex As Exception

        End Try
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub radiotab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiotab.Click

    End Sub

    ''' <summary>
    ''' Numeric fields are converted to text implicitly when shown.
    ''' </summary>
    Private Sub options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        speechenable.Checked = Form1.speechenabled
        beacontime.Text = Form1.beacontime
        pttactive.Checked = Form1.pttactive
        beacontext.Text = Form1.beacontext
        timeouttime.Text = Form1.timeout
        totenable.Checked = Form1.timeoutenabled
        gpscomtxt.Text = Form1.gpscomport

    End Sub

    Private Sub beacontime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles beacontime.TextChanged

    End Sub

    Private Sub beacontext_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles beacontext.TextChanged

    End Sub

    Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutPanel1.Paint

    End Sub

    Private Sub gpstab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gpstab.Click

    End Sub
End Class
