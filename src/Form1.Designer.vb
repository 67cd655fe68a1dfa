<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.pttbutton = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.chanbox = New System.Windows.Forms.TextBox
        Me.carrierdet = New System.Windows.Forms.Label
        Me.validsig = New System.Windows.Forms.Label
        Me.ctcssmute = New System.Windows.Forms.Label
        Me.txlabel = New System.Windows.Forms.Label
        Me.smeter = New VU_MeterLibrary.VuMeter
        Me.lowpowerlbl = New System.Windows.Forms.Label
        Me.menustrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.monitorbtn = New System.Windows.Forms.Button
        Me.squelchlabel = New System.Windows.Forms.Label
        Me.upbtn = New System.Windows.Forms.Button
        Me.downbtn = New System.Windows.Forms.Button
        Me.voldn = New System.Windows.Forms.Button
        Me.volup = New System.Windows.Forms.Button
        Me.Outputbox = New System.Windows.Forms.GroupBox
        Me.rtsbtn = New System.Windows.Forms.RadioButton
        Me.dtrbtn = New System.Windows.Forms.RadioButton
        Me.senddatacheck = New System.Windows.Forms.CheckBox
        Me.radiocom = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.setbtn = New System.Windows.Forms.Button
        Me.setoutputcom = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.outcombox = New System.Windows.Forms.TextBox
        Me.outputserialport = New System.IO.Ports.SerialPort(Me.components)
        Me.ctsbutton = New System.Windows.Forms.RadioButton
        Me.DSRbox = New System.Windows.Forms.RadioButton
        Me.pttbox = New System.Windows.Forms.GroupBox
        Me.rfpower = New System.Windows.Forms.Button
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        'Mono's NotifyIcon leaves itself out of the container it is given; without this the form's
        'Dispose misses it, and its finalizer hangs the program's exit when a system tray is present.
        Me.components.Add(Me.NotifyIcon1)
        Me.gpsbox = New System.Windows.Forms.GroupBox
        Me.btn9600 = New System.Windows.Forms.RadioButton
        Me.btn4800 = New System.Windows.Forms.RadioButton
        Me.enablegps = New System.Windows.Forms.CheckBox
        Me.gpslbl = New System.Windows.Forms.Label
        Me.latitude = New System.Windows.Forms.TextBox
        Me.longitude = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.gpsstatus = New System.Windows.Forms.Label
        Me.GPSgroupbox = New System.Windows.Forms.GroupBox
        Me.satslbl = New System.Windows.Forms.Label
        Me.speakbtn = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.heading = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.speed = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.time = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.altitudebox = New System.Windows.Forms.TextBox
        Me.satmeter = New VU_MeterLibrary.VuMeter
        Me.beacontimer = New System.Windows.Forms.Timer(Me.components)
        Me.beaconlbl = New System.Windows.Forms.Label
        Me.timeouttimer = New System.Windows.Forms.Timer(Me.components)
        Me.gpsserialport = New System.IO.Ports.SerialPort(Me.components)
        Me.gpstimer = New System.Windows.Forms.Timer(Me.components)
        Me.ffsklabel = New System.Windows.Forms.Label
        Me.menustrip1.SuspendLayout()
        Me.Outputbox.SuspendLayout()
        Me.pttbox.SuspendLayout()
        Me.gpsbox.SuspendLayout()
        Me.GPSgroupbox.SuspendLayout()
        Me.SuspendLayout()
        '
        'pttbutton
        '
        Me.pttbutton.Location = New System.Drawing.Point(12, 35)
        Me.pttbutton.Name = "pttbutton"
        Me.pttbutton.Size = New System.Drawing.Size(75, 78)
        Me.pttbutton.TabIndex = 3
        Me.pttbutton.Text = "PTT"
        Me.pttbutton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 133)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Channel"
        '
        'chanbox
        '
        Me.chanbox.Location = New System.Drawing.Point(61, 127)
        Me.chanbox.Name = "chanbox"
        Me.chanbox.ReadOnly = True
        Me.chanbox.Size = New System.Drawing.Size(54, 20)
        Me.chanbox.TabIndex = 10
        '
        'carrierdet
        '
        Me.carrierdet.AutoSize = True
        Me.carrierdet.Location = New System.Drawing.Point(97, 362)
        Me.carrierdet.Name = "carrierdet"
        Me.carrierdet.Size = New System.Drawing.Size(72, 13)
        Me.carrierdet.TabIndex = 12
        Me.carrierdet.Text = "Carrier Detect"
        '
        'validsig
        '
        Me.validsig.AutoSize = True
        Me.validsig.Location = New System.Drawing.Point(258, 363)
        Me.validsig.Name = "validsig"
        Me.validsig.Size = New System.Drawing.Size(62, 13)
        Me.validsig.TabIndex = 13
        Me.validsig.Text = "Valid Signal"
        '
        'ctcssmute
        '
        Me.ctcssmute.AutoSize = True
        Me.ctcssmute.Location = New System.Drawing.Point(175, 363)
        Me.ctcssmute.Name = "ctcssmute"
        Me.ctcssmute.Size = New System.Drawing.Size(77, 13)
        Me.ctcssmute.TabIndex = 14
        Me.ctcssmute.Text = "CTCSS Detect"
        '
        'txlabel
        '
        Me.txlabel.AutoSize = True
        Me.txlabel.Location = New System.Drawing.Point(360, 363)
        Me.txlabel.Name = "txlabel"
        Me.txlabel.Size = New System.Drawing.Size(21, 13)
        Me.txlabel.TabIndex = 15
        Me.txlabel.Text = "TX"
        '
        'smeter
        '
        Me.smeter.AnalogMeter = True
        Me.smeter.DialBackground = System.Drawing.Color.White
        Me.smeter.DialTextNegative = System.Drawing.Color.Red
        Me.smeter.DialTextPositive = System.Drawing.Color.Black
        Me.smeter.DialTextZero = System.Drawing.Color.DarkGreen
        Me.smeter.Led1ColorOff = System.Drawing.Color.DarkGreen
        Me.smeter.Led1ColorOn = System.Drawing.Color.LimeGreen
        Me.smeter.Led1Count = 6
        Me.smeter.Led2ColorOff = System.Drawing.Color.Olive
        Me.smeter.Led2ColorOn = System.Drawing.Color.Yellow
        Me.smeter.Led2Count = 6
        Me.smeter.Led3ColorOff = System.Drawing.Color.Maroon
        Me.smeter.Led3ColorOn = System.Drawing.Color.Red
        Me.smeter.Led3Count = 4
        Me.smeter.LedSize = New System.Drawing.Size(6, 14)
        Me.smeter.LedSpace = 3
        Me.smeter.Level = 0
        Me.smeter.LevelMax = 20
        Me.smeter.Location = New System.Drawing.Point(86, 27)
        Me.smeter.MeterScale = VU_MeterLibrary.MeterScale.Analog
        Me.smeter.Name = "smeter"
        Me.smeter.NeedleColor = System.Drawing.Color.Black
        Me.smeter.PeakHold = False
        Me.smeter.Peakms = 1000
        Me.smeter.PeakNeedleColor = System.Drawing.Color.Red
        Me.smeter.ShowDialOnly = False
        Me.smeter.ShowLedPeak = False
        Me.smeter.ShowTextInDial = True
        Me.smeter.Size = New System.Drawing.Size(209, 167)
        Me.smeter.TabIndex = 16
        Me.smeter.TextInDial = New String() {"0", "1", "3", "5", "7", "9", "+20", "+40", "+60"}
        Me.smeter.UseLedLight = True
        Me.smeter.VerticalBar = False
        Me.smeter.VuText = "S"
        '
        'lowpowerlbl
        '
        Me.lowpowerlbl.AutoSize = True
        Me.lowpowerlbl.Location = New System.Drawing.Point(387, 363)
        Me.lowpowerlbl.Name = "lowpowerlbl"
        Me.lowpowerlbl.Size = New System.Drawing.Size(60, 13)
        Me.lowpowerlbl.TabIndex = 17
        Me.lowpowerlbl.Text = "Low Power"
        '
        'menustrip1
        '
        Me.menustrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.AboutToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.menustrip1.Location = New System.Drawing.Point(0, 0)
        Me.menustrip1.Name = "menustrip1"
        Me.menustrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.menustrip1.Size = New System.Drawing.Size(544, 24)
        Me.menustrip1.TabIndex = 18
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'monitorbtn
        '
        Me.monitorbtn.Location = New System.Drawing.Point(40, 189)
        Me.monitorbtn.Name = "monitorbtn"
        Me.monitorbtn.Size = New System.Drawing.Size(75, 23)
        Me.monitorbtn.TabIndex = 19
        Me.monitorbtn.Text = "Monitor"
        Me.monitorbtn.UseVisualStyleBackColor = True
        '
        'squelchlabel
        '
        Me.squelchlabel.AutoSize = True
        Me.squelchlabel.Enabled = False
        Me.squelchlabel.Location = New System.Drawing.Point(12, 363)
        Me.squelchlabel.Name = "squelchlabel"
        Me.squelchlabel.Size = New System.Drawing.Size(81, 13)
        Me.squelchlabel.TabIndex = 20
        Me.squelchlabel.Text = "Squelch Defeat"
        '
        'upbtn
        '
        Me.upbtn.Location = New System.Drawing.Point(121, 160)
        Me.upbtn.Name = "upbtn"
        Me.upbtn.Size = New System.Drawing.Size(75, 23)
        Me.upbtn.TabIndex = 21
        Me.upbtn.Text = " UP"
        Me.upbtn.UseVisualStyleBackColor = True
        '
        'downbtn
        '
        Me.downbtn.Location = New System.Drawing.Point(121, 189)
        Me.downbtn.Name = "downbtn"
        Me.downbtn.Size = New System.Drawing.Size(75, 23)
        Me.downbtn.TabIndex = 22
        Me.downbtn.Text = "DOWN"
        Me.downbtn.UseVisualStyleBackColor = True
        '
        'voldn
        '
        Me.voldn.Location = New System.Drawing.Point(202, 189)
        Me.voldn.Name = "voldn"
        Me.voldn.Size = New System.Drawing.Size(75, 23)
        Me.voldn.TabIndex = 24
        Me.voldn.Text = "Vol DN"
        Me.voldn.UseVisualStyleBackColor = True
        '
        'volup
        '
        Me.volup.Location = New System.Drawing.Point(202, 160)
        Me.volup.Name = "volup"
        Me.volup.Size = New System.Drawing.Size(75, 23)
        Me.volup.TabIndex = 23
        Me.volup.Text = "Vol UP"
        Me.volup.UseVisualStyleBackColor = True
        '
        'Outputbox
        '
        Me.Outputbox.Controls.Add(Me.rtsbtn)
        Me.Outputbox.Controls.Add(Me.dtrbtn)
        Me.Outputbox.Location = New System.Drawing.Point(327, 44)
        Me.Outputbox.Name = "Outputbox"
        Me.Outputbox.Size = New System.Drawing.Size(58, 69)
        Me.Outputbox.TabIndex = 25
        Me.Outputbox.TabStop = False
        Me.Outputbox.Text = "COS"
        '
        'rtsbtn
        '
        Me.rtsbtn.AutoSize = True
        Me.rtsbtn.Location = New System.Drawing.Point(6, 19)
        Me.rtsbtn.Name = "rtsbtn"
        Me.rtsbtn.Size = New System.Drawing.Size(47, 17)
        Me.rtsbtn.TabIndex = 1
        Me.rtsbtn.TabStop = True
        Me.rtsbtn.Text = "RTS"
        Me.rtsbtn.UseVisualStyleBackColor = True
        '
        'dtrbtn
        '
        Me.dtrbtn.AutoSize = True
        Me.dtrbtn.Location = New System.Drawing.Point(6, 42)
        Me.dtrbtn.Name = "dtrbtn"
        Me.dtrbtn.Size = New System.Drawing.Size(48, 17)
        Me.dtrbtn.TabIndex = 0
        Me.dtrbtn.TabStop = True
        Me.dtrbtn.Text = "DTR"
        Me.dtrbtn.UseVisualStyleBackColor = True
        '
        'senddatacheck
        '
        Me.senddatacheck.AutoSize = True
        Me.senddatacheck.Location = New System.Drawing.Point(327, 119)
        Me.senddatacheck.Name = "senddatacheck"
        Me.senddatacheck.Size = New System.Drawing.Size(152, 17)
        Me.senddatacheck.TabIndex = 26
        Me.senddatacheck.Text = "Send COS + Receive PTT"
        Me.senddatacheck.UseVisualStyleBackColor = True
        '
        'radiocom
        '
        Me.radiocom.Location = New System.Drawing.Point(402, 190)
        Me.radiocom.MaxLength = 3
        Me.radiocom.Name = "radiocom"
        Me.radiocom.Size = New System.Drawing.Size(35, 20)
        Me.radiocom.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(311, 197)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Radio Com Port"
        '
        'setbtn
        '
        Me.setbtn.Location = New System.Drawing.Point(443, 187)
        Me.setbtn.Name = "setbtn"
        Me.setbtn.Size = New System.Drawing.Size(42, 23)
        Me.setbtn.TabIndex = 29
        Me.setbtn.Text = "SET"
        Me.setbtn.UseVisualStyleBackColor = True
        '
        'setoutputcom
        '
        Me.setoutputcom.Location = New System.Drawing.Point(443, 155)
        Me.setoutputcom.Name = "setoutputcom"
        Me.setoutputcom.Size = New System.Drawing.Size(42, 23)
        Me.setoutputcom.TabIndex = 32
        Me.setoutputcom.Text = "SET"
        Me.setoutputcom.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(311, 165)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Output Com Port"
        '
        'outcombox
        '
        Me.outcombox.Location = New System.Drawing.Point(402, 157)
        Me.outcombox.MaxLength = 3
        Me.outcombox.Name = "outcombox"
        Me.outcombox.Size = New System.Drawing.Size(35, 20)
        Me.outcombox.TabIndex = 30
        '
        'ctsbutton
        '
        Me.ctsbutton.AutoSize = True
        Me.ctsbutton.Location = New System.Drawing.Point(6, 19)
        Me.ctsbutton.Name = "ctsbutton"
        Me.ctsbutton.Size = New System.Drawing.Size(46, 17)
        Me.ctsbutton.TabIndex = 1
        Me.ctsbutton.TabStop = True
        Me.ctsbutton.Text = "CTS"
        Me.ctsbutton.UseVisualStyleBackColor = True
        '
        'DSRbox
        '
        Me.DSRbox.AutoSize = True
        Me.DSRbox.Location = New System.Drawing.Point(6, 42)
        Me.DSRbox.Name = "DSRbox"
        Me.DSRbox.Size = New System.Drawing.Size(48, 17)
        Me.DSRbox.TabIndex = 0
        Me.DSRbox.TabStop = True
        Me.DSRbox.Text = "DSR"
        Me.DSRbox.UseVisualStyleBackColor = True
        '
        'pttbox
        '
        Me.pttbox.Controls.Add(Me.ctsbutton)
        Me.pttbox.Controls.Add(Me.DSRbox)
        Me.pttbox.Location = New System.Drawing.Point(408, 44)
        Me.pttbox.Name = "pttbox"
        Me.pttbox.Size = New System.Drawing.Size(58, 69)
        Me.pttbox.TabIndex = 33
        Me.pttbox.TabStop = False
        Me.pttbox.Text = "PTT"
        '
        'rfpower
        '
        Me.rfpower.Location = New System.Drawing.Point(40, 160)
        Me.rfpower.Name = "rfpower"
        Me.rfpower.Size = New System.Drawing.Size(75, 23)
        Me.rfpower.TabIndex = 34
        Me.rfpower.Text = "RF Power"
        Me.rfpower.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "SRM900 Controller"
        Me.NotifyIcon1.Visible = True
        '
        'gpsbox
        '
        Me.gpsbox.Controls.Add(Me.btn9600)
        Me.gpsbox.Controls.Add(Me.btn4800)
        Me.gpsbox.Location = New System.Drawing.Point(6, 19)
        Me.gpsbox.Name = "gpsbox"
        Me.gpsbox.Size = New System.Drawing.Size(87, 69)
        Me.gpsbox.TabIndex = 36
        Me.gpsbox.TabStop = False
        Me.gpsbox.Text = "GPS Baud"
        '
        'btn9600
        '
        Me.btn9600.AutoSize = True
        Me.btn9600.Location = New System.Drawing.Point(6, 19)
        Me.btn9600.Name = "btn9600"
        Me.btn9600.Size = New System.Drawing.Size(49, 17)
        Me.btn9600.TabIndex = 1
        Me.btn9600.TabStop = True
        Me.btn9600.Text = "9600"
        Me.btn9600.UseVisualStyleBackColor = True
        '
        'btn4800
        '
        Me.btn4800.AutoSize = True
        Me.btn4800.Location = New System.Drawing.Point(6, 42)
        Me.btn4800.Name = "btn4800"
        Me.btn4800.Size = New System.Drawing.Size(49, 17)
        Me.btn4800.TabIndex = 0
        Me.btn4800.TabStop = True
        Me.btn4800.Text = "4800"
        Me.btn4800.UseVisualStyleBackColor = True
        '
        'enablegps
        '
        Me.enablegps.AutoSize = True
        Me.enablegps.Location = New System.Drawing.Point(6, 99)
        Me.enablegps.Name = "enablegps"
        Me.enablegps.Size = New System.Drawing.Size(84, 17)
        Me.enablegps.TabIndex = 37
        Me.enablegps.Text = "Enable GPS"
        Me.enablegps.UseVisualStyleBackColor = True
        '
        'gpslbl
        '
        Me.gpslbl.AutoSize = True
        Me.gpslbl.Enabled = False
        Me.gpslbl.Location = New System.Drawing.Point(326, 363)
        Me.gpslbl.Name = "gpslbl"
        Me.gpslbl.Size = New System.Drawing.Size(29, 13)
        Me.gpslbl.TabIndex = 38
        Me.gpslbl.Text = "GPS"
        '
        'latitude
        '
        Me.latitude.Location = New System.Drawing.Point(150, 25)
        Me.latitude.Name = "latitude"
        Me.latitude.ReadOnly = True
        Me.latitude.Size = New System.Drawing.Size(82, 20)
        Me.latitude.TabIndex = 39
        '
        'longitude
        '
        Me.longitude.Location = New System.Drawing.Point(150, 49)
        Me.longitude.Name = "longitude"
        Me.longitude.ReadOnly = True
        Me.longitude.Size = New System.Drawing.Size(82, 20)
        Me.longitude.TabIndex = 40
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(105, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "Latitude"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(96, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "Longitude"
        '
        'gpsstatus
        '
        Me.gpsstatus.AutoSize = True
        Me.gpsstatus.Location = New System.Drawing.Point(470, 363)
        Me.gpsstatus.Name = "gpsstatus"
        Me.gpsstatus.Size = New System.Drawing.Size(0, 13)
        Me.gpsstatus.TabIndex = 43
        '
        'GPSgroupbox
        '
        Me.GPSgroupbox.Controls.Add(Me.satslbl)
        Me.GPSgroupbox.Controls.Add(Me.speakbtn)
        Me.GPSgroupbox.Controls.Add(Me.Label9)
        Me.GPSgroupbox.Controls.Add(Me.heading)
        Me.GPSgroupbox.Controls.Add(Me.Label8)
        Me.GPSgroupbox.Controls.Add(Me.speed)
        Me.GPSgroupbox.Controls.Add(Me.Label7)
        Me.GPSgroupbox.Controls.Add(Me.time)
        Me.GPSgroupbox.Controls.Add(Me.Label6)
        Me.GPSgroupbox.Controls.Add(Me.altitudebox)
        Me.GPSgroupbox.Controls.Add(Me.gpsbox)
        Me.GPSgroupbox.Controls.Add(Me.enablegps)
        Me.GPSgroupbox.Controls.Add(Me.Label5)
        Me.GPSgroupbox.Controls.Add(Me.latitude)
        Me.GPSgroupbox.Controls.Add(Me.Label4)
        Me.GPSgroupbox.Controls.Add(Me.longitude)
        Me.GPSgroupbox.Controls.Add(Me.satmeter)
        Me.GPSgroupbox.Location = New System.Drawing.Point(22, 218)
        Me.GPSgroupbox.Name = "GPSgroupbox"
        Me.GPSgroupbox.Size = New System.Drawing.Size(508, 133)
        Me.GPSgroupbox.TabIndex = 44
        Me.GPSgroupbox.TabStop = False
        Me.GPSgroupbox.Text = "GPS"
        '
        'satslbl
        '
        Me.satslbl.AutoSize = True
        Me.satslbl.Location = New System.Drawing.Point(389, 79)
        Me.satslbl.Name = "satslbl"
        Me.satslbl.Size = New System.Drawing.Size(0, 13)
        Me.satslbl.TabIndex = 53
        '
        'speakbtn
        '
        Me.speakbtn.Location = New System.Drawing.Point(369, 102)
        Me.speakbtn.Name = "speakbtn"
        Me.speakbtn.Size = New System.Drawing.Size(75, 23)
        Me.speakbtn.TabIndex = 52
        Me.speakbtn.Text = "Speak Now"
        Me.speakbtn.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(233, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "Heading"
        '
        'heading
        '
        Me.heading.Location = New System.Drawing.Point(282, 72)
        Me.heading.Name = "heading"
        Me.heading.ReadOnly = True
        Me.heading.Size = New System.Drawing.Size(47, 20)
        Me.heading.TabIndex = 49
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(242, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "Speed"
        '
        'speed
        '
        Me.speed.Location = New System.Drawing.Point(282, 49)
        Me.speed.Name = "speed"
        Me.speed.ReadOnly = True
        Me.speed.Size = New System.Drawing.Size(47, 20)
        Me.speed.TabIndex = 47
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(120, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 13)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Time"
        '
        'time
        '
        Me.time.Location = New System.Drawing.Point(150, 72)
        Me.time.Name = "time"
        Me.time.ReadOnly = True
        Me.time.Size = New System.Drawing.Size(82, 20)
        Me.time.TabIndex = 45
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(238, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Altitude"
        '
        'altitudebox
        '
        Me.altitudebox.Location = New System.Drawing.Point(282, 25)
        Me.altitudebox.Name = "altitudebox"
        Me.altitudebox.ReadOnly = True
        Me.altitudebox.Size = New System.Drawing.Size(47, 20)
        Me.altitudebox.TabIndex = 43
        '
        'satmeter
        '
        Me.satmeter.AnalogMeter = True
        Me.satmeter.DialBackground = System.Drawing.SystemColors.Control
        Me.satmeter.DialTextNegative = System.Drawing.Color.Red
        Me.satmeter.DialTextPositive = System.Drawing.Color.Black
        Me.satmeter.DialTextZero = System.Drawing.Color.DarkGreen
        Me.satmeter.Led1ColorOff = System.Drawing.Color.Maroon
        Me.satmeter.Led1ColorOn = System.Drawing.Color.Red
        Me.satmeter.Led1Count = 5
        Me.satmeter.Led2ColorOff = System.Drawing.Color.Olive
        Me.satmeter.Led2ColorOn = System.Drawing.Color.Yellow
        Me.satmeter.Led2Count = 5
        Me.satmeter.Led3ColorOff = System.Drawing.Color.DarkGreen
        Me.satmeter.Led3ColorOn = System.Drawing.Color.Lime
        Me.satmeter.Led3Count = 5
        Me.satmeter.LedSize = New System.Drawing.Size(3, 8)
        Me.satmeter.LedSpace = 1
        Me.satmeter.Level = 0
        Me.satmeter.LevelMax = 20
        Me.satmeter.Location = New System.Drawing.Point(335, 19)
        Me.satmeter.MeterScale = VU_MeterLibrary.MeterScale.Log10
        Me.satmeter.Name = "satmeter"
        Me.satmeter.NeedleColor = System.Drawing.Color.Black
        Me.satmeter.PeakHold = False
        Me.satmeter.Peakms = 1000
        Me.satmeter.PeakNeedleColor = System.Drawing.Color.Red
        Me.satmeter.ShowDialOnly = False
        Me.satmeter.ShowLedPeak = False
        Me.satmeter.ShowTextInDial = False
        Me.satmeter.Size = New System.Drawing.Size(122, 97)
        Me.satmeter.TabIndex = 51
        Me.satmeter.TextInDial = New String() {"-40", "-20", "-10", "-5", "0", "+6"}
        Me.satmeter.UseLedLight = True
        Me.satmeter.VerticalBar = False
        Me.satmeter.VuText = "Satellites"
        '
        'beacontimer
        '
        Me.beacontimer.Interval = 10000
        '
        'beaconlbl
        '
        Me.beaconlbl.AutoSize = True
        Me.beaconlbl.Enabled = False
        Me.beaconlbl.Location = New System.Drawing.Point(447, 363)
        Me.beaconlbl.Name = "beaconlbl"
        Me.beaconlbl.Size = New System.Drawing.Size(44, 13)
        Me.beaconlbl.TabIndex = 45
        Me.beaconlbl.Text = "Beacon"
        '
        'timeouttimer
        '
        Me.timeouttimer.Enabled = False
        Me.timeouttimer.Interval = 600000
        '
        'gpsserialport
        '
        Me.gpsserialport.PortName = "COM3"
        Me.gpsserialport.ReadBufferSize = 1024
        '
        'gpstimer
        '
        Me.gpstimer.Enabled = True
        Me.gpstimer.Interval = 1000
        '
        'ffsklabel
        '
        Me.ffsklabel.AutoSize = True
        Me.ffsklabel.Enabled = False
        Me.ffsklabel.Location = New System.Drawing.Point(497, 362)
        Me.ffsklabel.Name = "ffsklabel"
        Me.ffsklabel.Size = New System.Drawing.Size(33, 13)
        Me.ffsklabel.TabIndex = 47
        Me.ffsklabel.Text = "FFSK"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(544, 389)
        Me.Controls.Add(Me.ffsklabel)
        Me.Controls.Add(Me.beaconlbl)
        Me.Controls.Add(Me.GPSgroupbox)
        Me.Controls.Add(Me.gpsstatus)
        Me.Controls.Add(Me.gpslbl)
        Me.Controls.Add(Me.rfpower)
        Me.Controls.Add(Me.pttbox)
        Me.Controls.Add(Me.setoutputcom)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.outcombox)
        Me.Controls.Add(Me.setbtn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.radiocom)
        Me.Controls.Add(Me.senddatacheck)
        Me.Controls.Add(Me.Outputbox)
        Me.Controls.Add(Me.voldn)
        Me.Controls.Add(Me.volup)
        Me.Controls.Add(Me.downbtn)
        Me.Controls.Add(Me.upbtn)
        Me.Controls.Add(Me.squelchlabel)
        Me.Controls.Add(Me.monitorbtn)
        Me.Controls.Add(Me.lowpowerlbl)
        Me.Controls.Add(Me.txlabel)
        Me.Controls.Add(Me.ctcssmute)
        Me.Controls.Add(Me.validsig)
        Me.Controls.Add(Me.carrierdet)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chanbox)
        Me.Controls.Add(Me.pttbutton)
        Me.Controls.Add(Me.smeter)
        Me.Controls.Add(Me.menustrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menustrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "SRM9000 Controller"
        Me.menustrip1.ResumeLayout(False)
        Me.menustrip1.PerformLayout()
        Me.Outputbox.ResumeLayout(False)
        Me.Outputbox.PerformLayout()
        Me.pttbox.ResumeLayout(False)
        Me.pttbox.PerformLayout()
        Me.gpsbox.ResumeLayout(False)
        Me.gpsbox.PerformLayout()
        Me.GPSgroupbox.ResumeLayout(False)
        Me.GPSgroupbox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pttbutton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chanbox As System.Windows.Forms.TextBox
    Friend WithEvents carrierdet As System.Windows.Forms.Label
    Friend WithEvents validsig As System.Windows.Forms.Label
    Friend WithEvents ctcssmute As System.Windows.Forms.Label
    Friend WithEvents txlabel As System.Windows.Forms.Label
    Friend WithEvents smeter As VU_MeterLibrary.VuMeter
    Friend WithEvents lowpowerlbl As System.Windows.Forms.Label
    Friend WithEvents menustrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents monitorbtn As System.Windows.Forms.Button
    Friend WithEvents squelchlabel As System.Windows.Forms.Label
    Friend WithEvents upbtn As System.Windows.Forms.Button
    Friend WithEvents downbtn As System.Windows.Forms.Button
    Friend WithEvents voldn As System.Windows.Forms.Button
    Friend WithEvents volup As System.Windows.Forms.Button
    Friend WithEvents Outputbox As System.Windows.Forms.GroupBox
    Friend WithEvents rtsbtn As System.Windows.Forms.RadioButton
    Friend WithEvents dtrbtn As System.Windows.Forms.RadioButton
    Friend WithEvents senddatacheck As System.Windows.Forms.CheckBox
    Friend WithEvents radiocom As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents setbtn As System.Windows.Forms.Button
    Friend WithEvents setoutputcom As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents outcombox As System.Windows.Forms.TextBox
    Friend WithEvents outputserialport As System.IO.Ports.SerialPort
    Friend WithEvents ctsbutton As System.Windows.Forms.RadioButton
    Friend WithEvents DSRbox As System.Windows.Forms.RadioButton
    Friend WithEvents pttbox As System.Windows.Forms.GroupBox
    Friend WithEvents rfpower As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gpsbox As System.Windows.Forms.GroupBox
    Friend WithEvents btn9600 As System.Windows.Forms.RadioButton
    Friend WithEvents btn4800 As System.Windows.Forms.RadioButton
    Friend WithEvents enablegps As System.Windows.Forms.CheckBox
    Friend WithEvents gpslbl As System.Windows.Forms.Label
    Friend WithEvents latitude As System.Windows.Forms.TextBox
    Friend WithEvents longitude As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents gpsstatus As System.Windows.Forms.Label
    Friend WithEvents GPSgroupbox As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents altitudebox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents time As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents speed As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents heading As System.Windows.Forms.TextBox
    Friend WithEvents satmeter As VU_MeterLibrary.VuMeter
    Friend WithEvents beacontimer As System.Windows.Forms.Timer
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents beaconlbl As System.Windows.Forms.Label
    Friend WithEvents speakbtn As System.Windows.Forms.Button
    Friend WithEvents satslbl As System.Windows.Forms.Label
    Friend WithEvents timeouttimer As System.Windows.Forms.Timer
    Friend WithEvents gpsserialport As System.IO.Ports.SerialPort
    Friend WithEvents gpstimer As System.Windows.Forms.Timer
    Friend WithEvents ffsklabel As System.Windows.Forms.Label

End Class
