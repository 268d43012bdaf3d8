''' <summary>
''' Each test gets a fresh ModuleServer on a free loopback port and an open form, then connects
''' through the LAN fields and compares the form's labels, track list and controls with what the
''' server holds. Many tests first set server state directly through Answer, so the form reads
''' schedules or playback as though another client had set them. A few tests stop the server and
''' start a subclass or another board in its place before connecting, which changes the port the LAN
''' fields must carry.
''' </summary>
Public Class LanTests
    Inherits FormTest

    Public Sub New()
        StartModule()
        Open()
    End Sub

    <Fact>
    Public Sub ConnectSavesTheFieldsAndListsTheCard()
        ConnectLan()
        ' The file keeps four lines in this order: address, DNS name, COM port and baud rate;
        ' connecting saves all four, so the untouched fields go out with their start-up values.
        Assert.Equal("127.0.0.1" & vbCrLf & "branevio.example" & vbCrLf & "COM1" & vbCrLf & "115200" & vbCrLf, File.ReadAllText("last_ip_address.txt"))
        ' The default board UL2 gets its longer display name; AnotherBoardShowsThePlainModuleName
        ' covers any other board.
        Assert.Equal("Module: ULTRA 2", Text("LabelModule"))
        Assert.Equal("Tracks: 3", Text("LabelTrack"))
        Assert.Equal({"A.MP3", "B.MP3", "C.MP3"}, List.Items.Cast(Of String)())
        ' Listing the card leaves the first track selected, so the schedule controls show a track
        ' at once.
        Assert.Equal(0, List.SelectedIndex)
        Assert.False(Find(Of TextBox)("TextBoxIPAddress").Enabled)
        Assert.False(Find(Of Button)("ButtonCOMConnect").Enabled)
    End Sub

    <Fact>
    Public Sub ConnectWithAFieldThatDoesNotParseShowsTheErrorAndStaysNotConnected()
        Find(Of TextBox)("TextBoxIPAddress").Text = "no address"
        ' An address that does not parse must end in exactly one message box and no connection.
        Assert.Equal(1, ClickClosingBoxes("ButtonCOMConnect"))
        ' Pumping ticks proves no later timer tick connects after the failed click.
        Ticks()
        Assert.Equal("Status: Not connected!", Text("LabelStatus"))

        Find(Of RadioButton)("RadioButtonSerial").Checked = True
        ' A path inside the temporary folder that names no device, so opening the serial port
        ' fails.
        Find(Of TextBox)("TextBoxCOMPort").Text = Path.Combine(folder, "no port")
        Assert.Equal(1, ClickClosingBoxes("ButtonCOMConnect"))
        Ticks()
        Assert.Equal("Status: Not connected!", Text("LabelStatus"))

        ' The address saved by the first click does not keep the program from starting again.
        form.Dispose()
        ' The old form is disposed first, so the reopened form reads only the file the failed
        ' click left behind.
        Open()
        Assert.Equal("no address", Text("TextBoxIPAddress"))
    End Sub

    ''' <summary>Clicks the button and returns how many message boxes it showed, closing each.</summary>
    Private Function ClickClosingBoxes(ByVal name As String) As Integer
        Dim boxes As Integer = 0
        ' The timer ticks on the UI thread inside the modal loop the click enters, so it can close
        ' what the click opened while Click is still running.
        Using closer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' ToArray copies the open forms before any is closed,
                                        ' because closing one changes Application.OpenForms during
                                        ' the loop; the test's own form is never counted.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToArray()
                                            box.Close()
                                            boxes = boxes + 1
                                        Next
                                    End Sub
            closer.Start()
            Click(name)
        End Using
        Return boxes
    End Function

    <Fact>
    Public Sub TrackListLinesDescribeTheSchedules()
        AddTrack("D.MP3")
        AddTrack("E.MP3")
        ' The server counts the card's files sorted by name, so indices 01 to 04 are B to E. The
        ' four-digit field is a day mask with bit 0 Sunday through bit 6 Saturday (62 is bits 1 to
        ' 5, Monday to Friday), and the last field picks the interval: 00 Once, 01 5, 02 10, 05 60
        ' minutes.
        server.Answer("TX!01 08:00 12:00 0062 02")
        server.Answer("TX!02 07:30 09:00 0065 00")
        server.Answer("TX!03 10:00 11:00 0127 05")
        server.Answer("TX!04 10:00 11:00 0074 01")
        ConnectLan()
        ' A track without a schedule gets the never-set reply and is listed by its name alone.
        Assert.Equal("A.MP3", List.Items(0))
        Assert.Equal("B.MP3 : Every 10 Minutes from 08:00 till 12:00 on Monday - Friday", List.Items(1))
        ' 0065 is bits 0 and 6, Sunday and Saturday; "Once" lines show only the start time.
        Assert.Equal("C.MP3 : Once at 07:30 on Saturday - Sunday", List.Items(2))
        Assert.Equal("D.MP3 : Every 60 Minutes from 10:00 till 11:00 on Monday - Sunday ", List.Items(3))
        ' 0074 is 64 + 8 + 2, bits 6, 3 and 1: Saturday, Wednesday and Monday.
        Assert.Equal("E.MP3 : Every 5 Minutes from 10:00 till 11:00 on Monday, Wednesday, Saturday", List.Items(4))
    End Sub

    <Fact>
    Public Sub ScheduleRepliesCutShortLeaveTheTracksListedByName()
        server.Stop()
        server = New CutScheduleModule(card)
        ' The old server is stopped first, and the new one gets a new port, which ConnectLan then
        ' types in.
        port = server.Start(0)
        ConnectLan()
        Assert.Equal({"A.MP3", "B.MP3", "C.MP3"}, List.Items.Cast(Of String)())
        ' The schedule that could not be read changes no control.
        List.SelectedIndex = 1
        ' With no schedule read, no interval box gets checked.
        Assert.Equal({False, False, False, False, False, False}, Intervals())
    End Sub

    ''' <summary>A module whose TX? replies end after "OK!" and the first characters of the schedule line.</summary>
    Private Class CutScheduleModule
        Inherits ModuleServer

        Public Sub New(ByVal card As String)
            MyBase.New(card, "UL2")
        End Sub

        Public Overrides Function Answer(ByVal command As String) As String
            Dim reply As String = MyBase.Answer(command)
            ' "OK!" and CR take 4 characters and "TX:01 " takes 6, so 11 keeps one schedule
            ' character and drops the closing CR.
            Return If(command.StartsWith("TX?"), reply.Substring(0, 11), reply)
        End Function

    End Class

    <Fact>
    Public Sub SelectingATrackLoadsItsSchedule()
        server.Answer("TX!01 08:15 12:45 0062 02")
        server.Answer("TX!02 07:30 09:00 0127 00")
        ConnectLan()
        List.SelectedIndex = 1
        ' The pickers carry the start and stop times of the reply for B.MP3.
        Assert.Equal("08:15", Find(Of DateTimePicker)("TimeStartTime").Value.ToString("HH:mm"))
        Assert.Equal("12:45", Find(Of DateTimePicker)("TimeStopTime").Value.ToString("HH:mm"))
        ' 0062 checks Monday to Friday; Allday stays unchecked because Sunday and Saturday are not
        ' both set.
        Assert.Equal({False, True, True, True, True, True, False, False}, Days())
        Assert.Equal({False, False, True, False, False, False}, Intervals())
        List.SelectedIndex = 2
        ' 0127 sets all seven bits, which also checks Allday, and 00 picks Once.
        Assert.Equal({True, True, True, True, True, True, True, True}, Days())
        Assert.Equal({True, False, False, False, False, False}, Intervals())
    End Sub

    Private Function Days() As Boolean()
        Return {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Allday"}.Select(Function(d) Checked("CheckBox" & d)).ToArray()
    End Function

    Private Function Intervals() As Boolean()
        Return {"Once", "5Minutes", "10Minutes", "20Minutes", "30Minutes", "60Minutes"}.Select(Function(d) Checked("CheckBox" & d)).ToArray()
    End Function

    <Fact>
    Public Sub AllOffAndTheIntervalBoxesActAsOneChoice()
        ConnectLan()
        ' Allday drives all seven day boxes both on and off.
        Find(Of CheckBox)("CheckBoxAllday").Checked = True
        Assert.Equal({True, True, True, True, True, True, True, True}, Days())
        Find(Of CheckBox)("CheckBoxAllday").Checked = False
        Assert.Equal({False, False, False, False, False, False, False, False}, Days())

        Find(Of CheckBox)("CheckBox20Minutes").Checked = True
        Assert.Equal({False, False, False, True, False, False}, Intervals())
        ' Checking an interval box unchecks whichever one was checked before.
        Find(Of CheckBox)("CheckBox5Minutes").Checked = True
        Assert.Equal({False, True, False, False, False, False}, Intervals())
        ' Unchecking clears nothing else and checks nothing else.
        Find(Of CheckBox)("CheckBox5Minutes").Checked = False
        Assert.Equal({False, False, False, False, False, False}, Intervals())
    End Sub

    <Fact>
    Public Sub SaveSettingsStoresTheScheduleAndReadsTheLineBack()
        ConnectLan()
        List.SelectedIndex = 1
        Find(Of DateTimePicker)("TimeStartTime").Value = New Date(2016, 1, 10, 10, 30, 0)
        ' Equal start and stop times make the case the next comment describes.
        Find(Of DateTimePicker)("TimeStopTime").Value = New Date(2016, 1, 10, 10, 30, 0)
        Find(Of CheckBox)("CheckBoxMonday").Checked = True
        Find(Of CheckBox)("CheckBox30Minutes").Checked = True
        Click("ButtonSaveSettings")
        ' A stop time not after the start time goes out as 23:59.
        Assert.Equal("B.MP3 : Every 30 Minutes from 10:30 till 23:59 on Monday", List.Items(1))
        ' The stored line shows Monday only as mask 0002 and 30 Minutes as interval code 04.
        Assert.Equal("OK!" & vbCr & "TX:01 10:30 23:59 0002 04" & vbCr, server.Answer("TX?01"))
    End Sub

    <Fact>
    Public Sub StartAndStopPlayback()
        ' A module found playing at connect is stopped first.
        server.Answer("PX!02")
        ' At connect the server is playing C.MP3, from the PX! sent before it.
        ConnectLan()
        Assert.Equal("No playback!", Text("LabelPlayback"))

        List.SelectedIndex = 1
        Click("ButtonStartStopPlayback")
        ' WaitFor pumps ticks until the form has polled both the playback state and the name.
        WaitFor(Function() Text("LabelPlayback") = "Playback!" And Text("LabelPlaybackInfo") <> "Playback info: ---")
        Assert.Equal("Stop playback", Text("ButtonStartStopPlayback"))
        Assert.Equal(1, List.SelectedIndex)
        ' AddTrack writes 16000 × 600 bytes, and the server plays 16000 bytes a second, so every
        ' track is 600 s, 00:10:00; fewer than 10 seconds have run.
        Assert.Matches("^Playback time: 00:00:0\d/00:10:00$", Text("LabelPlaybackTime"))
        Assert.Equal("Playback info: B.MP3", Text("LabelPlaybackInfo"))
        ' Schedule editing is disabled while a track plays.
        Assert.False(Find(Of Button)("ButtonSaveSettings").Enabled)
        Assert.False(Find(Of CheckBox)("CheckBoxMonday").Enabled)

        Click("ButtonStartStopPlayback")
        WaitFor(Function() Text("LabelPlayback") = "No playback!")
        Assert.Equal("Start playback", Text("ButtonStartStopPlayback"))
        Assert.True(Find(Of Button)("ButtonSaveSettings").Enabled)
    End Sub

    <Fact>
    Public Sub SetTimeAndDateSetsTheModuleClock()
        ConnectLan()
        ' The server's clock starts at 01.01.2000 00:00:00 and has only run for seconds.
        Assert.StartsWith("Player time: 01.01.2000", Text("LabelTime"))
        Click("ButtonTimeDate")
        ' The button sends the computer's own date, and the next tick reads the new clock back.
        WaitFor(Function() Text("LabelTime").StartsWith("Player time: " & Date.Now.ToString("dd.MM.yyyy")))
    End Sub

    <Fact>
    Public Sub ANewTrackOnTheCardReloadsTheList()
        ConnectLan()
        ' No control is touched here, so only the pumped timer ticks can make the form read the
        ' grown count.
        AddTrack("D.MP3")
        WaitFor(Function() Text("LabelTrack") = "Tracks: 4" And List.Items.Count = 4)
        Assert.Equal("D.MP3", List.Items(3))
    End Sub

    <Fact>
    Public Sub DisconnectResetsTheFormAndConnectWorksAgain()
        ConnectLan()
        Click("ButtonCOMDisconnect")
        ' Disconnect resets the form at once, with no tick needed.
        Assert.Equal("Status: Not connected!", Text("LabelStatus"))
        Assert.Equal(0, List.Items.Count)
        Assert.True(Find(Of TextBox)("TextBoxIPAddress").Enabled)
        ' Pumping ticks confirms the timer does not reconnect on its own.
        Ticks()
        Assert.Equal("Status: Not connected!", Text("LabelStatus"))
        ' Connecting again on the same server must list the card as before.
        Connect()
    End Sub

    <Fact>
    Public Sub AnotherBoardShowsThePlainModuleName()
        server.Stop()
        ' StartModule replaces server and port, so ConnectLan uses the new board's port.
        StartModule("UL1")
        ConnectLan()
        Assert.Equal("Module: ULTRA", Text("LabelModule"))
    End Sub

End Class
