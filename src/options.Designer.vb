<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class options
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.optionstab = New System.Windows.Forms.TabControl
        Me.radiotab = New System.Windows.Forms.TabPage
        Me.totenable = New System.Windows.Forms.CheckBox
        Me.timeouttime = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.speechtab = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.beacontext = New System.Windows.Forms.TextBox
        Me.pttactive = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.beacontime = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.speechenable = New System.Windows.Forms.CheckBox
        Me.gpstab = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.gpscomtxt = New System.Windows.Forms.TextBox
        Me.FFSKdatatab = New System.Windows.Forms.TabPage
        Me.ffsktext = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ffskenabled = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.optionstab.SuspendLayout()
        Me.radiotab.SuspendLayout()
        Me.speechtab.SuspendLayout()
        Me.gpstab.SuspendLayout()
        Me.FFSKdatatab.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 274)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'optionstab
        '
        Me.optionstab.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.optionstab.Controls.Add(Me.radiotab)
        Me.optionstab.Controls.Add(Me.speechtab)
        Me.optionstab.Controls.Add(Me.gpstab)
        Me.optionstab.Controls.Add(Me.FFSKdatatab)
        Me.optionstab.Location = New System.Drawing.Point(12, 12)
        Me.optionstab.Name = "optionstab"
        Me.optionstab.SelectedIndex = 0
        Me.optionstab.Size = New System.Drawing.Size(411, 256)
        Me.optionstab.TabIndex = 1
        '
        'radiotab
        '
        Me.radiotab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.radiotab.Controls.Add(Me.totenable)
        Me.radiotab.Controls.Add(Me.timeouttime)
        Me.radiotab.Controls.Add(Me.Label23)
        Me.radiotab.Location = New System.Drawing.Point(4, 25)
        Me.radiotab.Name = "radiotab"
        Me.radiotab.Padding = New System.Windows.Forms.Padding(3)
        Me.radiotab.Size = New System.Drawing.Size(403, 227)
        Me.radiotab.TabIndex = 0
        Me.radiotab.Text = "Radio"
        Me.radiotab.UseVisualStyleBackColor = True
        '
        'totenable
        '
        Me.totenable.AutoSize = True
        Me.totenable.Location = New System.Drawing.Point(143, 8)
        Me.totenable.Name = "totenable"
        Me.totenable.Size = New System.Drawing.Size(59, 17)
        Me.totenable.TabIndex = 2
        Me.totenable.Text = "Enable"
        Me.totenable.UseVisualStyleBackColor = True
        '
        'timeouttime
        '
        Me.timeouttime.Location = New System.Drawing.Point(88, 5)
        Me.timeouttime.Name = "timeouttime"
        Me.timeouttime.Size = New System.Drawing.Size(49, 20)
        Me.timeouttime.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(7, 12)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(75, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Time Out timer"
        '
        'speechtab
        '
        Me.speechtab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.speechtab.Controls.Add(Me.Label3)
        Me.speechtab.Controls.Add(Me.beacontext)
        Me.speechtab.Controls.Add(Me.pttactive)
        Me.speechtab.Controls.Add(Me.Label2)
        Me.speechtab.Controls.Add(Me.beacontime)
        Me.speechtab.Controls.Add(Me.Label1)
        Me.speechtab.Controls.Add(Me.speechenable)
        Me.speechtab.Location = New System.Drawing.Point(4, 25)
        Me.speechtab.Name = "speechtab"
        Me.speechtab.Padding = New System.Windows.Forms.Padding(3)
        Me.speechtab.Size = New System.Drawing.Size(403, 227)
        Me.speechtab.TabIndex = 1
        Me.speechtab.Text = "Speech"
        Me.speechtab.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Beacon Text"
        '
        'beacontext
        '
        Me.beacontext.Location = New System.Drawing.Point(6, 79)
        Me.beacontext.Multiline = True
        Me.beacontext.Name = "beacontext"
        Me.beacontext.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.beacontext.Size = New System.Drawing.Size(388, 86)
        Me.beacontext.TabIndex = 5
        '
        'pttactive
        '
        Me.pttactive.AutoSize = True
        Me.pttactive.Location = New System.Drawing.Point(6, 30)
        Me.pttactive.Name = "pttactive"
        Me.pttactive.Size = New System.Drawing.Size(183, 17)
        Me.pttactive.TabIndex = 4
        Me.pttactive.Text = "Don't beacon if PTT line is active"
        Me.pttactive.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(240, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "mins"
        '
        'beacontime
        '
        Me.beacontime.Location = New System.Drawing.Point(188, 2)
        Me.beacontime.Name = "beacontime"
        Me.beacontime.Size = New System.Drawing.Size(45, 20)
        Me.beacontime.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(112, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Beacon Time"
        '
        'speechenable
        '
        Me.speechenable.AutoSize = True
        Me.speechenable.Location = New System.Drawing.Point(6, 6)
        Me.speechenable.Name = "speechenable"
        Me.speechenable.Size = New System.Drawing.Size(99, 17)
        Me.speechenable.TabIndex = 0
        Me.speechenable.Text = "Enable Speech"
        Me.speechenable.UseVisualStyleBackColor = True
        '
        'gpstab
        '
        Me.gpstab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gpstab.Controls.Add(Me.Label4)
        Me.gpstab.Controls.Add(Me.gpscomtxt)
        Me.gpstab.Location = New System.Drawing.Point(4, 25)
        Me.gpstab.Name = "gpstab"
        Me.gpstab.Padding = New System.Windows.Forms.Padding(3)
        Me.gpstab.Size = New System.Drawing.Size(403, 227)
        Me.gpstab.TabIndex = 2
        Me.gpstab.Text = "GPS"
        Me.gpstab.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "GPS Com Port"
        '
        'gpscomtxt
        '
        Me.gpscomtxt.Location = New System.Drawing.Point(107, 12)
        Me.gpscomtxt.MaxLength = 3
        Me.gpscomtxt.Name = "gpscomtxt"
        Me.gpscomtxt.Size = New System.Drawing.Size(35, 20)
        Me.gpscomtxt.TabIndex = 30
        '
        'FFSKdatatab
        '
        Me.FFSKdatatab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FFSKdatatab.Controls.Add(Me.ffsktext)
        Me.FFSKdatatab.Controls.Add(Me.Label5)
        Me.FFSKdatatab.Controls.Add(Me.ffskenabled)
        Me.FFSKdatatab.Location = New System.Drawing.Point(4, 25)
        Me.FFSKdatatab.Name = "FFSKdatatab"
        Me.FFSKdatatab.Padding = New System.Windows.Forms.Padding(3)
        Me.FFSKdatatab.Size = New System.Drawing.Size(403, 227)
        Me.FFSKdatatab.TabIndex = 3
        Me.FFSKdatatab.Text = "FFSK Data"
        Me.FFSKdatatab.UseVisualStyleBackColor = True
        '
        'ffsktext
        '
        Me.ffsktext.Location = New System.Drawing.Point(15, 62)
        Me.ffsktext.MaxLength = 26
        Me.ffsktext.Name = "ffsktext"
        Me.ffsktext.Size = New System.Drawing.Size(347, 20)
        Me.ffsktext.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "FFSK Message"
        '
        'ffskenabled
        '
        Me.ffskenabled.AutoSize = True
        Me.ffskenabled.Location = New System.Drawing.Point(15, 16)
        Me.ffskenabled.Name = "ffskenabled"
        Me.ffskenabled.Size = New System.Drawing.Size(133, 17)
        Me.ffskenabled.TabIndex = 0
        Me.ffskenabled.Text = "Enable FFSK message"
        Me.ffskenabled.UseVisualStyleBackColor = True
        '
        'options
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 315)
        Me.Controls.Add(Me.optionstab)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "options"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.optionstab.ResumeLayout(False)
        Me.radiotab.ResumeLayout(False)
        Me.radiotab.PerformLayout()
        Me.speechtab.ResumeLayout(False)
        Me.speechtab.PerformLayout()
        Me.gpstab.ResumeLayout(False)
        Me.gpstab.PerformLayout()
        Me.FFSKdatatab.ResumeLayout(False)
        Me.FFSKdatatab.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents optionstab As System.Windows.Forms.TabControl
    Friend WithEvents radiotab As System.Windows.Forms.TabPage
    Friend WithEvents speechtab As System.Windows.Forms.TabPage
    Friend WithEvents speechenable As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents beacontime As System.Windows.Forms.TextBox
    Friend WithEvents pttactive As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents beacontext As System.Windows.Forms.TextBox
    Friend WithEvents totenable As System.Windows.Forms.CheckBox
    Friend WithEvents timeouttime As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents gpstab As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents gpscomtxt As System.Windows.Forms.TextBox
    Friend WithEvents FFSKdatatab As System.Windows.Forms.TabPage
    Friend WithEvents ffsktext As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ffskenabled As System.Windows.Forms.CheckBox

End Class
