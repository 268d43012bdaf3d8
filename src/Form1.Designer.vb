<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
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
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.CheckBox5Minutes = New System.Windows.Forms.CheckBox
        Me.LabelEvery = New System.Windows.Forms.Label
        Me.CheckBoxOnce = New System.Windows.Forms.CheckBox
        Me.CheckBox30Minutes = New System.Windows.Forms.CheckBox
        Me.TimeStopTime = New System.Windows.Forms.DateTimePicker
        Me.LabelStopTime = New System.Windows.Forms.Label
        Me.LabelOnce = New System.Windows.Forms.Label
        Me.CheckBox60Minutes = New System.Windows.Forms.CheckBox
        Me.CheckBox20Minutes = New System.Windows.Forms.CheckBox
        Me.CheckBox10Minutes = New System.Windows.Forms.CheckBox
        Me.CheckBoxTuesday = New System.Windows.Forms.CheckBox
        Me.CheckBoxWednesday = New System.Windows.Forms.CheckBox
        Me.CheckBoxThursday = New System.Windows.Forms.CheckBox
        Me.CheckBoxFriday = New System.Windows.Forms.CheckBox
        Me.CheckBoxSaturday = New System.Windows.Forms.CheckBox
        Me.CheckBoxSunday = New System.Windows.Forms.CheckBox
        Me.CheckBoxAllday = New System.Windows.Forms.CheckBox
        Me.GroupBoxControl = New System.Windows.Forms.GroupBox
        Me.LabelPlaybackInfo = New System.Windows.Forms.Label
        Me.LabelPlaybackTime = New System.Windows.Forms.Label
        Me.ButtonStartStopPlayback = New System.Windows.Forms.Button
        Me.ButtonTimeDate = New System.Windows.Forms.Button
        Me.LabelPlayback = New System.Windows.Forms.Label
        Me.LabelTime = New System.Windows.Forms.Label
        Me.LabelFirmware = New System.Windows.Forms.Label
        Me.LabelControl = New System.Windows.Forms.Label
        Me.ListBoxMP3Liste = New System.Windows.Forms.ListBox
        Me.LabelTrack = New System.Windows.Forms.Label
        Me.CheckBoxMonday = New System.Windows.Forms.CheckBox
        Me.LabelStartTime = New System.Windows.Forms.Label
        Me.ButtonSaveSettings = New System.Windows.Forms.Button
        Me.TimeStartTime = New System.Windows.Forms.DateTimePicker
        Me.LabelWeekday = New System.Windows.Forms.Label
        Me.LabelModule = New System.Windows.Forms.Label
        Me.LabelUSB = New System.Windows.Forms.Label
        Me.TextBoxBaudrate = New System.Windows.Forms.TextBox
        Me.LabelBaudrate = New System.Windows.Forms.Label
        Me.TextBoxCOMPort = New System.Windows.Forms.TextBox
        Me.LabelCOMPort = New System.Windows.Forms.Label
        Me.RadioButtonUSB = New System.Windows.Forms.RadioButton
        Me.LabelInterface = New System.Windows.Forms.Label
        Me.RadioButtonSerial = New System.Windows.Forms.RadioButton
        Me.RadioButtonLAN = New System.Windows.Forms.RadioButton
        Me.ButtonDomainIP = New System.Windows.Forms.Button
        Me.TextBoxDNS = New System.Windows.Forms.TextBox
        Me.LabelDNS = New System.Windows.Forms.Label
        Me.LabelStatus = New System.Windows.Forms.Label
        Me.ButtonCOMDisconnect = New System.Windows.Forms.Button
        Me.ButtonCOMConnect = New System.Windows.Forms.Button
        Me.TextBoxTCPPort = New System.Windows.Forms.TextBox
        Me.LabelTCPPort = New System.Windows.Forms.Label
        Me.TextBoxIPAddress = New System.Windows.Forms.TextBox
        Me.LabelIPAddress = New System.Windows.Forms.Label
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.GroupBoxControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer
        '
        Me.Timer.Enabled = True
        Me.Timer.Interval = 250
        '
        'CheckBox5Minutes
        '
        Me.CheckBox5Minutes.AutoSize = True
        Me.CheckBox5Minutes.Enabled = False
        Me.CheckBox5Minutes.Location = New System.Drawing.Point(597, 322)
        Me.CheckBox5Minutes.Name = "CheckBox5Minutes"
        Me.CheckBox5Minutes.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox5Minutes.TabIndex = 405
        Me.CheckBox5Minutes.Text = "5"
        Me.CheckBox5Minutes.UseVisualStyleBackColor = True
        '
        'LabelEvery
        '
        Me.LabelEvery.AutoSize = True
        Me.LabelEvery.Location = New System.Drawing.Point(546, 323)
        Me.LabelEvery.Name = "LabelEvery"
        Me.LabelEvery.Size = New System.Drawing.Size(37, 13)
        Me.LabelEvery.TabIndex = 413
        Me.LabelEvery.Text = "Every:"
        '
        'CheckBoxOnce
        '
        Me.CheckBoxOnce.AutoSize = True
        Me.CheckBoxOnce.Enabled = False
        Me.CheckBoxOnce.Location = New System.Drawing.Point(493, 322)
        Me.CheckBoxOnce.Name = "CheckBoxOnce"
        Me.CheckBoxOnce.Size = New System.Drawing.Size(52, 17)
        Me.CheckBoxOnce.TabIndex = 412
        Me.CheckBoxOnce.Text = "Once"
        Me.CheckBoxOnce.UseVisualStyleBackColor = True
        '
        'CheckBox30Minutes
        '
        Me.CheckBox30Minutes.AutoSize = True
        Me.CheckBox30Minutes.Enabled = False
        Me.CheckBox30Minutes.Location = New System.Drawing.Point(746, 322)
        Me.CheckBox30Minutes.Name = "CheckBox30Minutes"
        Me.CheckBox30Minutes.Size = New System.Drawing.Size(38, 17)
        Me.CheckBox30Minutes.TabIndex = 411
        Me.CheckBox30Minutes.Text = "30"
        Me.CheckBox30Minutes.UseVisualStyleBackColor = True
        '
        'TimeStopTime
        '
        Me.TimeStopTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeStopTime.Location = New System.Drawing.Point(606, 291)
        Me.TimeStopTime.Name = "TimeStopTime"
        Me.TimeStopTime.ShowUpDown = True
        Me.TimeStopTime.Size = New System.Drawing.Size(57, 20)
        Me.TimeStopTime.TabIndex = 410
        '
        'LabelStopTime
        '
        Me.LabelStopTime.AutoSize = True
        Me.LabelStopTime.Location = New System.Drawing.Point(546, 293)
        Me.LabelStopTime.Name = "LabelStopTime"
        Me.LabelStopTime.Size = New System.Drawing.Size(54, 13)
        Me.LabelStopTime.TabIndex = 409
        Me.LabelStopTime.Text = "Stop time:"
        '
        'LabelOnce
        '
        Me.LabelOnce.AutoSize = True
        Me.LabelOnce.Location = New System.Drawing.Point(427, 322)
        Me.LabelOnce.Name = "LabelOnce"
        Me.LabelOnce.Size = New System.Drawing.Size(54, 13)
        Me.LabelOnce.TabIndex = 408
        Me.LabelOnce.Text = "Playback:"
        '
        'CheckBox60Minutes
        '
        Me.CheckBox60Minutes.AllowDrop = True
        Me.CheckBox60Minutes.AutoSize = True
        Me.CheckBox60Minutes.Enabled = False
        Me.CheckBox60Minutes.Location = New System.Drawing.Point(794, 321)
        Me.CheckBox60Minutes.Name = "CheckBox60Minutes"
        Me.CheckBox60Minutes.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox60Minutes.TabIndex = 407
        Me.CheckBox60Minutes.Text = "60 Minutes"
        Me.CheckBox60Minutes.UseVisualStyleBackColor = True
        '
        'CheckBox20Minutes
        '
        Me.CheckBox20Minutes.AutoSize = True
        Me.CheckBox20Minutes.Enabled = False
        Me.CheckBox20Minutes.Location = New System.Drawing.Point(702, 322)
        Me.CheckBox20Minutes.Name = "CheckBox20Minutes"
        Me.CheckBox20Minutes.Size = New System.Drawing.Size(38, 17)
        Me.CheckBox20Minutes.TabIndex = 406
        Me.CheckBox20Minutes.Text = "20"
        Me.CheckBox20Minutes.UseVisualStyleBackColor = True
        '
        'CheckBox10Minutes
        '
        Me.CheckBox10Minutes.AutoSize = True
        Me.CheckBox10Minutes.Enabled = False
        Me.CheckBox10Minutes.Location = New System.Drawing.Point(652, 322)
        Me.CheckBox10Minutes.Name = "CheckBox10Minutes"
        Me.CheckBox10Minutes.Size = New System.Drawing.Size(38, 17)
        Me.CheckBox10Minutes.TabIndex = 404
        Me.CheckBox10Minutes.Text = "10"
        Me.CheckBox10Minutes.UseVisualStyleBackColor = True
        '
        'CheckBoxTuesday
        '
        Me.CheckBoxTuesday.AutoSize = True
        Me.CheckBoxTuesday.Enabled = False
        Me.CheckBoxTuesday.Location = New System.Drawing.Point(546, 349)
        Me.CheckBoxTuesday.Name = "CheckBoxTuesday"
        Me.CheckBoxTuesday.Size = New System.Drawing.Size(45, 17)
        Me.CheckBoxTuesday.TabIndex = 397
        Me.CheckBoxTuesday.Text = "Tue"
        Me.CheckBoxTuesday.UseVisualStyleBackColor = True
        '
        'CheckBoxWednesday
        '
        Me.CheckBoxWednesday.AutoSize = True
        Me.CheckBoxWednesday.Enabled = False
        Me.CheckBoxWednesday.Location = New System.Drawing.Point(597, 349)
        Me.CheckBoxWednesday.Name = "CheckBoxWednesday"
        Me.CheckBoxWednesday.Size = New System.Drawing.Size(49, 17)
        Me.CheckBoxWednesday.TabIndex = 398
        Me.CheckBoxWednesday.Text = "Wed"
        Me.CheckBoxWednesday.UseVisualStyleBackColor = True
        '
        'CheckBoxThursday
        '
        Me.CheckBoxThursday.AutoSize = True
        Me.CheckBoxThursday.Enabled = False
        Me.CheckBoxThursday.Location = New System.Drawing.Point(652, 349)
        Me.CheckBoxThursday.Name = "CheckBoxThursday"
        Me.CheckBoxThursday.Size = New System.Drawing.Size(45, 17)
        Me.CheckBoxThursday.TabIndex = 399
        Me.CheckBoxThursday.Text = "Thu"
        Me.CheckBoxThursday.UseVisualStyleBackColor = True
        '
        'CheckBoxFriday
        '
        Me.CheckBoxFriday.AutoSize = True
        Me.CheckBoxFriday.Enabled = False
        Me.CheckBoxFriday.Location = New System.Drawing.Point(703, 349)
        Me.CheckBoxFriday.Name = "CheckBoxFriday"
        Me.CheckBoxFriday.Size = New System.Drawing.Size(37, 17)
        Me.CheckBoxFriday.TabIndex = 400
        Me.CheckBoxFriday.Text = "Fri"
        Me.CheckBoxFriday.UseVisualStyleBackColor = True
        '
        'CheckBoxSaturday
        '
        Me.CheckBoxSaturday.AutoSize = True
        Me.CheckBoxSaturday.Enabled = False
        Me.CheckBoxSaturday.Location = New System.Drawing.Point(746, 349)
        Me.CheckBoxSaturday.Name = "CheckBoxSaturday"
        Me.CheckBoxSaturday.Size = New System.Drawing.Size(42, 17)
        Me.CheckBoxSaturday.TabIndex = 401
        Me.CheckBoxSaturday.Text = "Sat"
        Me.CheckBoxSaturday.UseVisualStyleBackColor = True
        '
        'CheckBoxSunday
        '
        Me.CheckBoxSunday.AutoSize = True
        Me.CheckBoxSunday.Enabled = False
        Me.CheckBoxSunday.Location = New System.Drawing.Point(794, 348)
        Me.CheckBoxSunday.Name = "CheckBoxSunday"
        Me.CheckBoxSunday.Size = New System.Drawing.Size(45, 17)
        Me.CheckBoxSunday.TabIndex = 402
        Me.CheckBoxSunday.Text = "Sun"
        Me.CheckBoxSunday.UseVisualStyleBackColor = True
        '
        'CheckBoxAllday
        '
        Me.CheckBoxAllday.AutoSize = True
        Me.CheckBoxAllday.Enabled = False
        Me.CheckBoxAllday.Location = New System.Drawing.Point(859, 348)
        Me.CheckBoxAllday.Name = "CheckBoxAllday"
        Me.CheckBoxAllday.Size = New System.Drawing.Size(62, 17)
        Me.CheckBoxAllday.TabIndex = 403
        Me.CheckBoxAllday.Text = "All / Off"
        Me.CheckBoxAllday.UseVisualStyleBackColor = True
        '
        'GroupBoxControl
        '
        Me.GroupBoxControl.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.GroupBoxControl.Controls.Add(Me.LabelPlaybackInfo)
        Me.GroupBoxControl.Controls.Add(Me.LabelPlaybackTime)
        Me.GroupBoxControl.Controls.Add(Me.ButtonStartStopPlayback)
        Me.GroupBoxControl.Controls.Add(Me.ButtonTimeDate)
        Me.GroupBoxControl.Controls.Add(Me.LabelPlayback)
        Me.GroupBoxControl.Controls.Add(Me.LabelTime)
        Me.GroupBoxControl.Controls.Add(Me.LabelFirmware)
        Me.GroupBoxControl.Controls.Add(Me.LabelControl)
        Me.GroupBoxControl.Location = New System.Drawing.Point(12, 74)
        Me.GroupBoxControl.Name = "GroupBoxControl"
        Me.GroupBoxControl.Size = New System.Drawing.Size(409, 292)
        Me.GroupBoxControl.TabIndex = 388
        Me.GroupBoxControl.TabStop = False
        '
        'LabelPlaybackInfo
        '
        Me.LabelPlaybackInfo.AutoSize = True
        Me.LabelPlaybackInfo.Location = New System.Drawing.Point(6, 84)
        Me.LabelPlaybackInfo.Name = "LabelPlaybackInfo"
        Me.LabelPlaybackInfo.Size = New System.Drawing.Size(86, 13)
        Me.LabelPlaybackInfo.TabIndex = 243
        Me.LabelPlaybackInfo.Text = "Playback info: ---"
        '
        'LabelPlaybackTime
        '
        Me.LabelPlaybackTime.AutoSize = True
        Me.LabelPlaybackTime.Location = New System.Drawing.Point(6, 113)
        Me.LabelPlaybackTime.Name = "LabelPlaybackTime"
        Me.LabelPlaybackTime.Size = New System.Drawing.Size(88, 13)
        Me.LabelPlaybackTime.TabIndex = 242
        Me.LabelPlaybackTime.Text = "Playback time: ---"
        '
        'ButtonStartStopPlayback
        '
        Me.ButtonStartStopPlayback.Location = New System.Drawing.Point(259, 50)
        Me.ButtonStartStopPlayback.Name = "ButtonStartStopPlayback"
        Me.ButtonStartStopPlayback.Size = New System.Drawing.Size(144, 23)
        Me.ButtonStartStopPlayback.TabIndex = 238
        Me.ButtonStartStopPlayback.Text = "Start playback"
        Me.ButtonStartStopPlayback.UseVisualStyleBackColor = True
        '
        'ButtonTimeDate
        '
        Me.ButtonTimeDate.Location = New System.Drawing.Point(259, 21)
        Me.ButtonTimeDate.Name = "ButtonTimeDate"
        Me.ButtonTimeDate.Size = New System.Drawing.Size(144, 23)
        Me.ButtonTimeDate.TabIndex = 237
        Me.ButtonTimeDate.Text = "Set time and date"
        Me.ButtonTimeDate.UseVisualStyleBackColor = True
        '
        'LabelPlayback
        '
        Me.LabelPlayback.AutoSize = True
        Me.LabelPlayback.Location = New System.Drawing.Point(6, 55)
        Me.LabelPlayback.Name = "LabelPlayback"
        Me.LabelPlayback.Size = New System.Drawing.Size(70, 13)
        Me.LabelPlayback.TabIndex = 235
        Me.LabelPlayback.Text = "No playback!"
        '
        'LabelTime
        '
        Me.LabelTime.AutoSize = True
        Me.LabelTime.Location = New System.Drawing.Point(6, 26)
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.Size = New System.Drawing.Size(61, 13)
        Me.LabelTime.TabIndex = 234
        Me.LabelTime.Text = "Player time:"
        '
        'LabelFirmware
        '
        Me.LabelFirmware.AutoSize = True
        Me.LabelFirmware.Location = New System.Drawing.Point(6, 140)
        Me.LabelFirmware.Name = "LabelFirmware"
        Me.LabelFirmware.Size = New System.Drawing.Size(52, 13)
        Me.LabelFirmware.TabIndex = 233
        Me.LabelFirmware.Text = "Firmware:"
        '
        'LabelControl
        '
        Me.LabelControl.AutoSize = True
        Me.LabelControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl.Location = New System.Drawing.Point(0, 0)
        Me.LabelControl.Name = "LabelControl"
        Me.LabelControl.Size = New System.Drawing.Size(104, 16)
        Me.LabelControl.TabIndex = 70
        Me.LabelControl.Text = "Player control"
        '
        'ListBoxMP3Liste
        '
        Me.ListBoxMP3Liste.FormattingEnabled = True
        Me.ListBoxMP3Liste.Location = New System.Drawing.Point(430, 96)
        Me.ListBoxMP3Liste.Name = "ListBoxMP3Liste"
        Me.ListBoxMP3Liste.Size = New System.Drawing.Size(631, 186)
        Me.ListBoxMP3Liste.TabIndex = 391
        '
        'LabelTrack
        '
        Me.LabelTrack.AutoSize = True
        Me.LabelTrack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTrack.Location = New System.Drawing.Point(427, 80)
        Me.LabelTrack.Name = "LabelTrack"
        Me.LabelTrack.Size = New System.Drawing.Size(66, 13)
        Me.LabelTrack.TabIndex = 390
        Me.LabelTrack.Text = "Tracks: ---"
        '
        'CheckBoxMonday
        '
        Me.CheckBoxMonday.AutoSize = True
        Me.CheckBoxMonday.Enabled = False
        Me.CheckBoxMonday.Location = New System.Drawing.Point(493, 349)
        Me.CheckBoxMonday.Name = "CheckBoxMonday"
        Me.CheckBoxMonday.Size = New System.Drawing.Size(47, 17)
        Me.CheckBoxMonday.TabIndex = 396
        Me.CheckBoxMonday.Text = "Mon"
        Me.CheckBoxMonday.UseVisualStyleBackColor = True
        '
        'LabelStartTime
        '
        Me.LabelStartTime.AutoSize = True
        Me.LabelStartTime.Location = New System.Drawing.Point(427, 293)
        Me.LabelStartTime.Name = "LabelStartTime"
        Me.LabelStartTime.Size = New System.Drawing.Size(54, 13)
        Me.LabelStartTime.TabIndex = 394
        Me.LabelStartTime.Text = "Start time:"
        '
        'ButtonSaveSettings
        '
        Me.ButtonSaveSettings.Location = New System.Drawing.Point(973, 293)
        Me.ButtonSaveSettings.Name = "ButtonSaveSettings"
        Me.ButtonSaveSettings.Size = New System.Drawing.Size(88, 23)
        Me.ButtonSaveSettings.TabIndex = 395
        Me.ButtonSaveSettings.Text = "Save settings"
        Me.ButtonSaveSettings.UseVisualStyleBackColor = True
        '
        'TimeStartTime
        '
        Me.TimeStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeStartTime.Location = New System.Drawing.Point(483, 291)
        Me.TimeStartTime.Name = "TimeStartTime"
        Me.TimeStartTime.ShowUpDown = True
        Me.TimeStartTime.Size = New System.Drawing.Size(57, 20)
        Me.TimeStartTime.TabIndex = 393
        '
        'LabelWeekday
        '
        Me.LabelWeekday.AutoSize = True
        Me.LabelWeekday.Location = New System.Drawing.Point(427, 350)
        Me.LabelWeekday.Name = "LabelWeekday"
        Me.LabelWeekday.Size = New System.Drawing.Size(56, 13)
        Me.LabelWeekday.TabIndex = 414
        Me.LabelWeekday.Text = "Weekday:"
        '
        'LabelModule
        '
        Me.LabelModule.AutoSize = True
        Me.LabelModule.Location = New System.Drawing.Point(266, 44)
        Me.LabelModule.Name = "LabelModule"
        Me.LabelModule.Size = New System.Drawing.Size(45, 13)
        Me.LabelModule.TabIndex = 434
        Me.LabelModule.Text = "Module:"
        '
        'LabelUSB
        '
        Me.LabelUSB.AutoSize = True
        Me.LabelUSB.Location = New System.Drawing.Point(904, 17)
        Me.LabelUSB.Name = "LabelUSB"
        Me.LabelUSB.Size = New System.Drawing.Size(69, 13)
        Me.LabelUSB.TabIndex = 433
        Me.LabelUSB.Text = "USB-Device:"
        '
        'TextBoxBaudrate
        '
        Me.TextBoxBaudrate.Location = New System.Drawing.Point(849, 41)
        Me.TextBoxBaudrate.Name = "TextBoxBaudrate"
        Me.TextBoxBaudrate.Size = New System.Drawing.Size(49, 20)
        Me.TextBoxBaudrate.TabIndex = 432
        Me.TextBoxBaudrate.Text = "115200"
        '
        'LabelBaudrate
        '
        Me.LabelBaudrate.AutoSize = True
        Me.LabelBaudrate.Location = New System.Drawing.Point(787, 44)
        Me.LabelBaudrate.Name = "LabelBaudrate"
        Me.LabelBaudrate.Size = New System.Drawing.Size(53, 13)
        Me.LabelBaudrate.TabIndex = 431
        Me.LabelBaudrate.Text = "Baudrate:"
        '
        'TextBoxCOMPort
        '
        Me.TextBoxCOMPort.Location = New System.Drawing.Point(849, 14)
        Me.TextBoxCOMPort.Name = "TextBoxCOMPort"
        Me.TextBoxCOMPort.Size = New System.Drawing.Size(49, 20)
        Me.TextBoxCOMPort.TabIndex = 430
        Me.TextBoxCOMPort.Text = "COM1"
        '
        'LabelCOMPort
        '
        Me.LabelCOMPort.AutoSize = True
        Me.LabelCOMPort.Location = New System.Drawing.Point(787, 17)
        Me.LabelCOMPort.Name = "LabelCOMPort"
        Me.LabelCOMPort.Size = New System.Drawing.Size(56, 13)
        Me.LabelCOMPort.TabIndex = 429
        Me.LabelCOMPort.Text = "COM-Port:"
        '
        'RadioButtonUSB
        '
        Me.RadioButtonUSB.AutoSize = True
        Me.RadioButtonUSB.Location = New System.Drawing.Point(131, 42)
        Me.RadioButtonUSB.Name = "RadioButtonUSB"
        Me.RadioButtonUSB.Size = New System.Drawing.Size(47, 17)
        Me.RadioButtonUSB.TabIndex = 428
        Me.RadioButtonUSB.TabStop = True
        Me.RadioButtonUSB.Text = "USB"
        Me.RadioButtonUSB.UseVisualStyleBackColor = True
        '
        'LabelInterface
        '
        Me.LabelInterface.AutoSize = True
        Me.LabelInterface.Location = New System.Drawing.Point(18, 17)
        Me.LabelInterface.Name = "LabelInterface"
        Me.LabelInterface.Size = New System.Drawing.Size(90, 13)
        Me.LabelInterface.TabIndex = 427
        Me.LabelInterface.Text = "Type of interface:"
        '
        'RadioButtonSerial
        '
        Me.RadioButtonSerial.AutoSize = True
        Me.RadioButtonSerial.Location = New System.Drawing.Point(67, 42)
        Me.RadioButtonSerial.Name = "RadioButtonSerial"
        Me.RadioButtonSerial.Size = New System.Drawing.Size(58, 17)
        Me.RadioButtonSerial.TabIndex = 426
        Me.RadioButtonSerial.TabStop = True
        Me.RadioButtonSerial.Text = "RS232"
        Me.RadioButtonSerial.UseVisualStyleBackColor = True
        '
        'RadioButtonLAN
        '
        Me.RadioButtonLAN.AutoSize = True
        Me.RadioButtonLAN.Location = New System.Drawing.Point(15, 42)
        Me.RadioButtonLAN.Name = "RadioButtonLAN"
        Me.RadioButtonLAN.Size = New System.Drawing.Size(46, 17)
        Me.RadioButtonLAN.TabIndex = 425
        Me.RadioButtonLAN.TabStop = True
        Me.RadioButtonLAN.Text = "LAN"
        Me.RadioButtonLAN.UseVisualStyleBackColor = True
        '
        'ButtonDomainIP
        '
        Me.ButtonDomainIP.Location = New System.Drawing.Point(691, 38)
        Me.ButtonDomainIP.Name = "ButtonDomainIP"
        Me.ButtonDomainIP.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDomainIP.TabIndex = 424
        Me.ButtonDomainIP.Text = "DNS -> IP"
        Me.ButtonDomainIP.UseVisualStyleBackColor = True
        '
        'TextBoxDNS
        '
        Me.TextBoxDNS.Location = New System.Drawing.Point(494, 41)
        Me.TextBoxDNS.Name = "TextBoxDNS"
        Me.TextBoxDNS.Size = New System.Drawing.Size(191, 20)
        Me.TextBoxDNS.TabIndex = 423
        Me.TextBoxDNS.Text = "branevio.example"
        '
        'LabelDNS
        '
        Me.LabelDNS.AutoSize = True
        Me.LabelDNS.Location = New System.Drawing.Point(427, 44)
        Me.LabelDNS.Name = "LabelDNS"
        Me.LabelDNS.Size = New System.Drawing.Size(46, 13)
        Me.LabelDNS.TabIndex = 422
        Me.LabelDNS.Text = "Domain:"
        '
        'LabelStatus
        '
        Me.LabelStatus.AutoSize = True
        Me.LabelStatus.Location = New System.Drawing.Point(266, 17)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(40, 13)
        Me.LabelStatus.TabIndex = 421
        Me.LabelStatus.Text = "Status:"
        '
        'ButtonCOMDisconnect
        '
        Me.ButtonCOMDisconnect.Location = New System.Drawing.Point(185, 39)
        Me.ButtonCOMDisconnect.Name = "ButtonCOMDisconnect"
        Me.ButtonCOMDisconnect.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCOMDisconnect.TabIndex = 420
        Me.ButtonCOMDisconnect.Text = "Disconnect"
        Me.ButtonCOMDisconnect.UseVisualStyleBackColor = True
        '
        'ButtonCOMConnect
        '
        Me.ButtonCOMConnect.Location = New System.Drawing.Point(185, 12)
        Me.ButtonCOMConnect.Name = "ButtonCOMConnect"
        Me.ButtonCOMConnect.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCOMConnect.TabIndex = 419
        Me.ButtonCOMConnect.Text = "Connect"
        Me.ButtonCOMConnect.UseVisualStyleBackColor = True
        '
        'TextBoxTCPPort
        '
        Me.TextBoxTCPPort.Location = New System.Drawing.Point(644, 14)
        Me.TextBoxTCPPort.Name = "TextBoxTCPPort"
        Me.TextBoxTCPPort.Size = New System.Drawing.Size(41, 20)
        Me.TextBoxTCPPort.TabIndex = 418
        Me.TextBoxTCPPort.Text = "10001"
        '
        'LabelTCPPort
        '
        Me.LabelTCPPort.AutoSize = True
        Me.LabelTCPPort.Location = New System.Drawing.Point(585, 17)
        Me.LabelTCPPort.Name = "LabelTCPPort"
        Me.LabelTCPPort.Size = New System.Drawing.Size(53, 13)
        Me.LabelTCPPort.TabIndex = 417
        Me.LabelTCPPort.Text = "TCP-Port:"
        '
        'TextBoxIPAddress
        '
        Me.TextBoxIPAddress.Location = New System.Drawing.Point(494, 14)
        Me.TextBoxIPAddress.Name = "TextBoxIPAddress"
        Me.TextBoxIPAddress.Size = New System.Drawing.Size(85, 20)
        Me.TextBoxIPAddress.TabIndex = 416
        Me.TextBoxIPAddress.Text = "192.168.0.200"
        '
        'LabelIPAddress
        '
        Me.LabelIPAddress.AutoSize = True
        Me.LabelIPAddress.Location = New System.Drawing.Point(427, 17)
        Me.LabelIPAddress.Name = "LabelIPAddress"
        Me.LabelIPAddress.Size = New System.Drawing.Size(61, 13)
        Me.LabelIPAddress.TabIndex = 415
        Me.LabelIPAddress.Text = "IP-Address:"
        '
        'SerialPort
        '
        Me.SerialPort.BaudRate = 115200
        Me.SerialPort.Handshake = System.IO.Ports.Handshake.RequestToSend
        Me.SerialPort.PortName = "COM3"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1073, 376)
        Me.Controls.Add(Me.LabelModule)
        Me.Controls.Add(Me.LabelUSB)
        Me.Controls.Add(Me.TextBoxBaudrate)
        Me.Controls.Add(Me.LabelBaudrate)
        Me.Controls.Add(Me.TextBoxCOMPort)
        Me.Controls.Add(Me.LabelCOMPort)
        Me.Controls.Add(Me.RadioButtonUSB)
        Me.Controls.Add(Me.LabelInterface)
        Me.Controls.Add(Me.RadioButtonSerial)
        Me.Controls.Add(Me.RadioButtonLAN)
        Me.Controls.Add(Me.ButtonDomainIP)
        Me.Controls.Add(Me.TextBoxDNS)
        Me.Controls.Add(Me.LabelDNS)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.ButtonCOMDisconnect)
        Me.Controls.Add(Me.ButtonCOMConnect)
        Me.Controls.Add(Me.TextBoxTCPPort)
        Me.Controls.Add(Me.LabelTCPPort)
        Me.Controls.Add(Me.TextBoxIPAddress)
        Me.Controls.Add(Me.LabelIPAddress)
        Me.Controls.Add(Me.LabelWeekday)
        Me.Controls.Add(Me.CheckBox5Minutes)
        Me.Controls.Add(Me.LabelEvery)
        Me.Controls.Add(Me.CheckBoxOnce)
        Me.Controls.Add(Me.CheckBox30Minutes)
        Me.Controls.Add(Me.TimeStopTime)
        Me.Controls.Add(Me.LabelStopTime)
        Me.Controls.Add(Me.LabelOnce)
        Me.Controls.Add(Me.CheckBox60Minutes)
        Me.Controls.Add(Me.CheckBox20Minutes)
        Me.Controls.Add(Me.CheckBox10Minutes)
        Me.Controls.Add(Me.CheckBoxTuesday)
        Me.Controls.Add(Me.CheckBoxWednesday)
        Me.Controls.Add(Me.CheckBoxThursday)
        Me.Controls.Add(Me.CheckBoxFriday)
        Me.Controls.Add(Me.CheckBoxSaturday)
        Me.Controls.Add(Me.CheckBoxSunday)
        Me.Controls.Add(Me.CheckBoxAllday)
        Me.Controls.Add(Me.GroupBoxControl)
        Me.Controls.Add(Me.ListBoxMP3Liste)
        Me.Controls.Add(Me.LabelTrack)
        Me.Controls.Add(Me.CheckBoxMonday)
        Me.Controls.Add(Me.LabelStartTime)
        Me.Controls.Add(Me.ButtonSaveSettings)
        Me.Controls.Add(Me.TimeStartTime)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "ULTRA RTC Control V1.05 by BRANEVIO ®"
        Me.GroupBoxControl.ResumeLayout(False)
        Me.GroupBoxControl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents CheckBox5Minutes As System.Windows.Forms.CheckBox
    Friend WithEvents LabelEvery As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOnce As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox30Minutes As System.Windows.Forms.CheckBox
    Friend WithEvents TimeStopTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelStopTime As System.Windows.Forms.Label
    Friend WithEvents LabelOnce As System.Windows.Forms.Label
    Friend WithEvents CheckBox60Minutes As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20Minutes As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10Minutes As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxThursday As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFriday As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSunday As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAllday As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxControl As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPlaybackInfo As System.Windows.Forms.Label
    Friend WithEvents LabelPlaybackTime As System.Windows.Forms.Label
    Friend WithEvents ButtonStartStopPlayback As System.Windows.Forms.Button
    Friend WithEvents ButtonTimeDate As System.Windows.Forms.Button
    Friend WithEvents LabelPlayback As System.Windows.Forms.Label
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents LabelFirmware As System.Windows.Forms.Label
    Friend WithEvents LabelControl As System.Windows.Forms.Label
    Friend WithEvents ListBoxMP3Liste As System.Windows.Forms.ListBox
    Friend WithEvents LabelTrack As System.Windows.Forms.Label
    Friend WithEvents CheckBoxMonday As System.Windows.Forms.CheckBox
    Friend WithEvents LabelStartTime As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveSettings As System.Windows.Forms.Button
    Friend WithEvents TimeStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelWeekday As System.Windows.Forms.Label
    Friend WithEvents LabelModule As System.Windows.Forms.Label
    Friend WithEvents LabelUSB As System.Windows.Forms.Label
    Friend WithEvents TextBoxBaudrate As System.Windows.Forms.TextBox
    Friend WithEvents LabelBaudrate As System.Windows.Forms.Label
    Friend WithEvents TextBoxCOMPort As System.Windows.Forms.TextBox
    Friend WithEvents LabelCOMPort As System.Windows.Forms.Label
    Friend WithEvents RadioButtonUSB As System.Windows.Forms.RadioButton
    Friend WithEvents LabelInterface As System.Windows.Forms.Label
    Friend WithEvents RadioButtonSerial As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonLAN As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonDomainIP As System.Windows.Forms.Button
    Friend WithEvents TextBoxDNS As System.Windows.Forms.TextBox
    Friend WithEvents LabelDNS As System.Windows.Forms.Label
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents ButtonCOMDisconnect As System.Windows.Forms.Button
    Friend WithEvents ButtonCOMConnect As System.Windows.Forms.Button
    Friend WithEvents TextBoxTCPPort As System.Windows.Forms.TextBox
    Friend WithEvents LabelTCPPort As System.Windows.Forms.Label
    Friend WithEvents TextBoxIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents LabelIPAddress As System.Windows.Forms.Label
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort

End Class
