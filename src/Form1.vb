' Drives a player module from a Windows form over one of three links chosen by radio buttons: a
' TCP socket, a serial port, or a USB device opened through FTD2XX.DLL. Every exchange goes
' through sendCommandToModule, which sends a CR-terminated ASCII command and collects the
' CR-terminated reply lines into the shared serial_string. GetIntFromSerialString and
' GetStringFromSerialString then pick fields out of that string by marker and offset. Connecting
' only opens the link; Timer_Tick notices it, locks the connection controls, loads the track list
' and, on later ticks, polls the player status. Handlers that talk to the module stop the timer
' first, and no_checkbox_flag keeps the schedule checkboxes from reacting while code sets them.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Net.Dns
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text
Public Class Form1

    ''' <summary>
    ''' Status code that every FTD2XX.DLL call returns on success; each wrapper below compares
    ''' against it and treats any other value as failure.
    ''' </summary>
    Const FT_OK As Short = 0
    Const FT_OPEN_BY_SERIAL_NUMBER As Short = 1
    Const FT_OPEN_BY_DESCRIPTION As Short = 2
    ''' <summary>
    ''' Flag for FT_ListDevices that makes the first argument receive only the device count;
    ''' FT_GetNumDevices passes it by reference for that reason.
    ''' </summary>
    Const FT_LIST_BY_NUMBER_ONLY As Integer = &H80000000
    ''' <summary>
    ''' Combined with FT_OPEN_BY_DESCRIPTION when connecting, so the call fills the string buffer
    ''' with the description of the device whose index is given as the first argument.
    ''' </summary>
    Const FT_LIST_BY_INDEX As Integer = &H40000000
    Const FT_LIST_ALL As Integer = &H20000000

    ''' <summary>
    ''' Declare passes a ByVal String as an ANSI character buffer that the library may fill. This is
    ''' why callers of FT_Read and FT_ListDevices preallocate the string with Space.
    ''' </summary>
    Private Declare Function FT_OpenEx Lib "FTD2XX.DLL" _
         (ByVal arg1 As String, ByVal arg2 As Integer, ByRef lngHandle As Integer) As Integer
    Private Declare Function FT_Close Lib "FTD2XX.DLL" _
         (ByVal lngHandle As Integer) As Integer
    Private Declare Function FT_Read Lib "FTD2XX.DLL" _
         (ByVal lngHandle As Integer, ByVal lpszBuffer As String, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer) As Integer
    Private Declare Function FT_Write Lib "FTD2XX.DLL" _
     (ByVal lngHandle As Integer, ByVal lpszBuffer As String, ByVal lngBufferSize As Integer, ByRef lngBytesWritten As Integer) As Integer
    ''' <summary>
    ''' Byte-oriented alias of the same FT_Write entry point, taking a single byte by reference
    ''' instead of a string buffer.
    ''' </summary>
    Declare Function FT_WriteByte Lib "FTD2XX.DLL" Alias "FT_Write" _
     (ByVal lngHandle As Long, ByRef lpszBuffer As Byte, ByVal lngBufferSize As Long, _
     ByRef lngBytesWritten As Long) As Long
    Private Declare Function FT_GetStatus Lib "FTD2XX.DLL" _
     (ByVal lngHandle As Integer, ByRef lngRxBytes As Integer, _
     ByRef lngTxBytes As Integer, ByRef lngEventsDWord As Integer) As Integer
    Private Declare Function FT_ListDevices Lib "FTD2XX.DLL" _
         (ByVal arg1 As Integer, ByVal arg2 As String, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' Same entry point as FT_ListDevices, but the first argument is ByRef so the device count can
    ''' be written back when FT_LIST_BY_NUMBER_ONLY is used.
    ''' </summary>
    Private Declare Function FT_GetNumDevices Lib "FTD2XX.DLL" Alias "FT_ListDevices" _
         (ByRef arg1 As Integer, ByVal arg2 As String, ByVal dwFlags As Integer) As Integer
    Declare Function FT_SetBaudRate Lib "FTD2XX.DLL" _
      (ByVal lngHandle As Integer, ByVal lngBaudRate As Integer) As Integer
    Declare Function FT_SetFlowControl Lib "FTD2XX.DLL" _
      (ByVal lngHandle As Integer, ByVal intFlowControl As Integer, ByVal byXonChar As Byte, ByVal byXoffChar As Byte) As Integer

    ''' <summary>
    ''' Reply text of the most recent sendCommandToModule call: all received lines joined with their
    ''' CR terminators removed, e.g. "OK!" and "GN:0012" become "OK!GN:0012". It is cleared at the
    ''' start of every call.
    ''' </summary>
    Public serial_string As String
    ''' <summary>
    ''' Zero while the form shows the disconnected state, and -1 once Timer_Tick has switched the UI
    ''' to connected. Timer_Tick uses the change between the two values to run setup and teardown
    ''' exactly once per connection.
    ''' </summary>
    Public module_connected As Integer
    ''' <summary>
    ''' Set when the track list must be read again from the module. It is cleared only after a
    ''' successful GN! reply, so a failed read is retried on the next tick.
    ''' </summary>
    Public refresh_mp3_list As Boolean
    ''' <summary>
    ''' Guard read by the checkbox CheckedChanged handlers. While it is True, code can set checkbox
    ''' states without the handlers adding their own changes.
    ''' </summary>
    Public no_checkbox_flag As Boolean
    Public usb_connected As Boolean
    Public usb_description As String
    ''' <summary>
    ''' Handle from FT_OpenEx. It is only meaningful while usb_connected is True and is passed to
    ''' every FT_* call.
    ''' </summary>
    Public usb_handle As Integer
    Public number_of_files As Integer
    Public server As Socket
    ''' <summary>
    ''' Remote endpoint for the TCP link. Its address and port are overwritten from the text boxes
    ''' on each LAN connect.
    ''' </summary>
    Public EP As IPEndPoint

    ''' <summary>
    ''' Sends command plus CR on the selected link, then waits for the given number of reply lines.
    ''' time_out counts 10 ms polls without a line ending and is reset after each CR, so 50 allows
    ''' about half a second of silence per line. With an empty command it only listens. Returns True
    ''' when at least one line ended. It also returns True when answers is passed as 0. It returns
    ''' False when no link is open or nothing complete arrived.
    ''' </summary>
    Private Function sendCommandToModule(ByVal command As String, ByVal answers As Integer, ByVal time_out As Integer) As Boolean

        Dim i, anzahl, received As Integer
        Dim char_array(1024) As Byte
        Dim auswertung_char As Byte
        Dim tosend As Byte()

        serial_string = ""

        ' Keeps the requested line count, because answers is counted down while replies arrive and
        ' the final result compares the two.
        anzahl = answers 'Anzahl der erwarteten Antworten
        i = time_out 'Anzahl der Schleifeniterationen

        ' Each branch below checks only its radio button, so the link that is open must match the
        ' current mode for anything to be sent.
        If server.Connected Or SerialPort.IsOpen Or usb_connected Then
            If command <> "" Then
                If RadioButtonLAN.Checked Then

                    ' Drains stale data first so that leftovers from an earlier exchange are not
                    ' read as this reply. The socket is non-blocking, so Receive throws when
                    ' nothing is waiting, and the exception is ignored.
                    Try
                        Call server.Receive(char_array)
                    Catch exp As Exception
                    End Try

                    'Übertragung vom PC
                    tosend = System.Text.Encoding.ASCII.GetBytes(command & vbCr)
                    'Übertragung vom PC
                    Call server.Send(tosend)

                End If

                If RadioButtonSerial.Checked Then

                    ' Discards every byte already buffered on the port before writing, for the
                    ' same reason as the LAN drain.
                    Do While SerialPort.BytesToRead > 0
                        SerialPort.ReadByte()
                    Loop

                    SerialPort.Write(command & vbCr)
                End If

                If RadioButtonUSB.Checked Then
                    ' GetReadStatusFromUSB returns 0 when the status call fails, so this drain
                    ' also stops when the device is in error.
                    Do While GetReadStatusFromUSB() > 0
                        ReadByteFromUSB()
                    Loop

                    WriteStringToUSB(command & vbCr)

                End If
            End If

            ' Loops until every expected line has arrived or time_out polls pass with no new line
            ' ending.
            Do While (i > 0 And answers > 0)
                If RadioButtonLAN.Checked Then
                    Try
                        ' If Receive throws because no data is waiting, received stays at 0: the
                        ' byte loop below always counts it back down to 0 after each batch.
                        received = server.Receive(char_array)
                    Catch exp As Exception
                    End Try
                End If

                If RadioButtonSerial.Checked Then
                    received = 0
                    Do While SerialPort.BytesToRead > 0
                        char_array(received) = SerialPort.ReadByte
                        received = received + 1
                    Loop
                End If

                If RadioButtonUSB.Checked Then
                    received = 0
                    Do While GetReadStatusFromUSB() > 0
                        char_array(received) = ReadByteFromUSB()
                        received = received + 1
                    Loop
                End If

                Dim z As Integer = 0
                ' Splits the batch at CR bytes. Each CR completes one line and restarts the
                ' silence countdown. Every other byte, including any LF, is appended to
                ' serial_string as a character.
                Do While (received > 0)
                    received = received - 1

                    auswertung_char = char_array(z)
                    z = z + 1

                    If auswertung_char = 13 Then
                        answers = answers - 1
                        i = time_out

                    Else
                        serial_string = serial_string & ChrW(auswertung_char)
                    End If
                Loop
                Threading.Thread.Sleep(10)
                i = i - 1
            Loop
        End If

        ' Success means at least one line was completed. For example, asking for 2 lines and
        ' receiving only the "OK!" line still returns True, which leaves callers to check the
        ' content.
        If answers = 0 Or answers < anzahl Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the number of bytes waiting in the USB receive queue, or 0 when the status query
    ''' fails, so that callers' read loops end instead of spinning on an error.
    ''' </summary>
    Private Function GetReadStatusFromUSB() As Integer

        Dim events, rx_bytes, tx_bytes As Integer

        If FT_GetStatus(usb_handle, rx_bytes, tx_bytes, events) = FT_OK Then
            Return rx_bytes
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Reports device health for Timer_Tick: 0 when the status query succeeds, and 1 when it fails.
    ''' A failure happens, for instance, once the device has been unplugged.
    ''' </summary>
    Private Function GetStatusFromUSB() As Integer

        Dim events, rx_bytes, tx_bytes As Integer

        If FT_GetStatus(usb_handle, rx_bytes, tx_bytes, events) = FT_OK Then
            Return 0
        Else
            Return 1
        End If

    End Function

    ''' <summary>
    ''' Writes the whole string only if a status query on the handle succeeds first. The
    ''' written-count output goes into tx_bytes and is not checked.
    ''' </summary>
    Private Sub WriteStringToUSB(ByVal usb_string As String)

        Dim events, rx_bytes, tx_bytes As Integer

        If FT_GetStatus(usb_handle, rx_bytes, tx_bytes, events) = FT_OK Then

            FT_Write(usb_handle, usb_string, usb_string.Length, tx_bytes)

        End If

    End Sub

    ''' <summary>
    ''' Reads one character into a one-space string buffer and returns its character code. It
    ''' returns 0 when nothing is waiting or the status query fails, which is not distinguishable
    ''' from a received 0 byte.
    ''' </summary>
    Private Function ReadByteFromUSB() As Byte

        Dim events, rx_bytes, tx_bytes As Integer
        Dim usb_string As String

        If FT_GetStatus(usb_handle, rx_bytes, tx_bytes, events) = FT_OK Then
            If rx_bytes > 0 Then

                usb_string = Space(1)
                FT_Read(usb_handle, usb_string, 1, rx_bytes)

                Return AscW(usb_string)

            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Succeeds only when the reply starts with "OK!" and the three characters after the first
    ''' "OK!" equal answer_string. For example, "OK!GS:01 …" matches "GS:". The length test keeps
    ''' Substring(0, 3) in range.
    ''' </summary>
    Private Function sendControlCommandToModule(ByVal control_command As String, ByVal answers As Integer, ByVal answer_string As String, ByVal time_out As Integer) As Boolean

        If sendCommandToModule(control_command, answers, time_out) Then
            If serial_string.Length > 3 Then
                If serial_string.Substring(0, 3) = "OK!" And GetStringFromSerialString("OK!", 0, 3) = answer_string Then
                    Return True
                End If
            End If
        End If

        Return False

    End Function


    ''' <summary>
    ''' Listens for a single line with a 500-poll silence limit, about five seconds, without sending
    ''' anything, and compares the first three characters of that line with answer_string.
    ''' </summary>
    Private Function waitForAnswerFromModule(ByVal answer_string As String, ByVal monitor As Boolean) As Boolean

        If sendCommandToModule("", 1, 500) Then
            If serial_string.Substring(0, 3) = answer_string Then
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Saves the four connection fields, then opens the link for the selected mode. Opening does
    ''' not change the UI; the next Timer_Tick sees the open link and switches the form to the
    ''' connected state.
    ''' </summary>
    Private Sub ButtonCOMConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCOMConnect.Click

        Dim ds As System.IO.FileStream
        Dim filename_Last As String = "last_ip_address.txt"
        Dim file_length, y As Integer

        ' OpenWrite keeps an existing file's old bytes, so the file is cut to the new length after
        ' writing. Create is used only if opening fails.
        Try
            ds = File.OpenWrite(filename_Last)
        Catch ex As Exception
            ds = File.Create(filename_Last)
        End Try

        y = 0

        ' Each field is written one character per byte and ended with CR LF, which is the layout
        ' Form1_Load parses back.
        Do While y < TextBoxIPAddress.Text.Length

            ds.WriteByte(AscW(TextBoxIPAddress.Text(y)))

            y = y + 1
        Loop
        ds.WriteByte(13)
        ds.WriteByte(10)
        y = 0

        Do While y < TextBoxDNS.Text.Length

            ds.WriteByte(AscW(TextBoxDNS.Text(y)))

            y = y + 1
        Loop
        ds.WriteByte(13)
        ds.WriteByte(10)
        y = 0

        Do While y < TextBoxCOMPort.Text.Length

            ds.WriteByte(AscW(TextBoxCOMPort.Text(y)))

            y = y + 1
        Loop

        ds.WriteByte(13)
        ds.WriteByte(10)
        y = 0

        Do While y < TextBoxBaudrate.Text.Length

            ds.WriteByte(AscW(TextBoxBaudrate.Text(y)))

            y = y + 1
        Loop

        ds.WriteByte(13)
        ds.WriteByte(10)

        ' Exact size of what was just written: the four field lengths plus four CR LF pairs. For
        ' example, 13 + 10 + 4 + 6 + 8 = 41 bytes. Anything after that in the file comes from an
        ' older, longer save and is cut off.
        file_length = TextBoxIPAddress.Text.Length + TextBoxDNS.Text.Length + TextBoxCOMPort.Text.Length + TextBoxBaudrate.Text.Length + 8

        If ds.Length > file_length Then
            ds.SetLength(file_length)
        End If

        ds.Close()

        If RadioButtonLAN.Checked Then

            Try
                ' The port text is converted implicitly. A bad address or port, or a refused
                ' connection, ends up in the message box instead.
                EP.Address = IPAddress.Parse(TextBoxIPAddress.Text)
                EP.Port = TextBoxTCPPort.Text
                Call server.Connect(EP)
                ' Non-blocking mode lets sendCommandToModule's Receive calls return at once, by
                ' throwing when no data is waiting, instead of freezing the form.
                server.Blocking = False
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

        If RadioButtonSerial.Checked Then

            Try
                SerialPort.PortName = TextBoxCOMPort.Text
                SerialPort.BaudRate = TextBoxBaudrate.Text
                SerialPort.Open()
                ' The port counts as connected only if the device holds CTS. Otherwise the port is
                ' closed again and the timer never sees an open link.
                If SerialPort.CtsHolding = False Then
                    SerialPort.Close()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        If RadioButtonUSB.Checked Then

            ' Skips the whole sequence if a handle is already open, so pressing Connect twice does
            ' not open the device a second time.
            If usb_connected = False Then

                Dim number_of_devices As Integer
                Dim ft_device_info As String

                number_of_devices = 0
                ft_device_info = ""

                If FT_GetNumDevices(number_of_devices, ft_device_info, FT_LIST_BY_NUMBER_ONLY) = FT_OK Then

                    ' A 256-character buffer for FT_ListDevices to write the description into. The
                    ' same string is then used to open the device and is shown in the label.
                    usb_description = Space(256)
                    ' Always takes the device at index 0, so with several devices attached only
                    ' the first listed one is used.
                    If FT_ListDevices(0, usb_description, FT_LIST_BY_INDEX Or FT_OPEN_BY_DESCRIPTION) = FT_OK Then

                        If FT_OpenEx(usb_description, FT_OPEN_BY_DESCRIPTION, usb_handle) = FT_OK Then

                            ' The baud rate and flow-control results are not checked; the
                            ' connection is marked open once FT_OpenEx succeeds.
                            FT_SetBaudRate(usb_handle, 921600)
                            FT_SetFlowControl(usb_handle, &H100, 0, 0)
                            usb_connected = True

                            LabelUSB.Text = "USB-Device: " + usb_description

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Resets the UI to the disconnected state, restores the last connection settings from
    ''' last_ip_address.txt, falling back to fixed defaults, and builds the socket and endpoint that
    ''' the LAN connect reuses.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call DeleteAllEntries()

        RadioButtonLAN.Checked = True

        Dim ds As System.IO.FileStream = Nothing
        Dim filename_Last As String = "last_ip_address.txt"
        Dim laenge_datei As Integer
        Dim speicher As Byte

        Try

            ds = File.OpenRead(filename_Last)

            TextBoxIPAddress.Text = ""
            TextBoxDNS.Text = ""
            TextBoxCOMPort.Text = ""
            TextBoxBaudrate.Text = ""

            ' laenge_datei counts down the unread bytes. For a single well-formed record such as
            ' "A CR LF B CR LF C CR LF D CR LF" (12 bytes), the decrements total 13, so it ends at
            ' -1 and the outer loop runs once. Extra records would be appended onto the same text
            ' boxes.
            laenge_datei = ds.Length

            Do While laenge_datei > 0

                speicher = ds.ReadByte()
                laenge_datei = laenge_datei - 2

                ' Each inner loop copies bytes up to the CR; the two reads that follow skip the LF
                ' and fetch the first byte of the next field. If a field has no CR, ReadByte
                ' returns -1 at end of file, the assignment to a Byte throws, and the Catch loads
                ' the defaults.
                Do While speicher <> 13
                    TextBoxIPAddress.Text = TextBoxIPAddress.Text + ChrW(speicher)
                    speicher = ds.ReadByte()
                    laenge_datei = laenge_datei - 1
                Loop
                speicher = ds.ReadByte()
                speicher = ds.ReadByte()
                laenge_datei = laenge_datei - 2

                Do While speicher <> 13
                    TextBoxDNS.Text = TextBoxDNS.Text + ChrW(speicher)
                    speicher = ds.ReadByte()
                    laenge_datei = laenge_datei - 1
                Loop

                speicher = ds.ReadByte()
                speicher = ds.ReadByte()
                laenge_datei = laenge_datei - 2

                Do While speicher <> 13
                    TextBoxCOMPort.Text = TextBoxCOMPort.Text + ChrW(speicher)
                    speicher = ds.ReadByte()
                    laenge_datei = laenge_datei - 1
                Loop

                speicher = ds.ReadByte()
                speicher = ds.ReadByte()
                laenge_datei = laenge_datei - 2

                Do While speicher <> 13
                    TextBoxBaudrate.Text = TextBoxBaudrate.Text + ChrW(speicher)
                    speicher = ds.ReadByte()
                    laenge_datei = laenge_datei - 1
                Loop

                speicher = ds.ReadByte()
                laenge_datei = laenge_datei - 1

            Loop

            ds.Close()

        Catch ex As Exception
            ' Any failure while reading, including a missing file, closes the stream if it was
            ' opened and replaces all four fields with defaults. Fields already read from the file
            ' are overwritten too.
            If ds IsNot Nothing Then ds.Close()
            TextBoxIPAddress.Text = "192.168.0.200"
            TextBoxDNS.Text = "branevio.example"
            TextBoxCOMPort.Text = "COM1"
            TextBoxBaudrate.Text = "115200"
        End Try

        server = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' This address is replaced from the text box when Connect is pressed, so a saved address
        ' that does not parse leaves it at Any.
        Try
            ' IPAddressToLong yields the numeric form that this IPEndPoint constructor takes. The
            ' port text is converted implicitly.
            EP = New IPEndPoint(IPAddressToLong(TextBoxIPAddress.Text), TextBoxTCPPort.Text)
        Catch ex As Exception
            EP = New IPEndPoint(IPAddress.Any, TextBoxTCPPort.Text)
        End Try
        LabelUSB.Text = "USB-Device: ---"
        usb_connected = False

    End Sub

    ''' <summary>
    ''' Tears down the link of the currently selected mode and resets module_connected to 0, so that
    ''' the next connection runs Timer_Tick's setup again.
    ''' </summary>
    Private Sub ButtonCOMDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCOMDisconnect.Click

        If server.Connected Or SerialPort.IsOpen Or usb_connected Then
            module_connected = 0
            Call DeleteAllEntries()

            If RadioButtonLAN.Checked Then
                ' A closed Socket cannot be connected again, so a fresh one is created for the
                ' next LAN connect.
                server.Shutdown(SocketShutdown.Both)
                server.Close()
                server = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            End If

            If RadioButtonSerial.Checked Then
                SerialPort.Close()
            End If

            If RadioButtonUSB.Checked Then
                FT_Close(usb_handle)
                usb_connected = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Periodic driver for all background traffic: it checks that the USB device is alive, runs
    ''' one-time setup or teardown when the link state changes, reloads the track list on request
    ''' and polls the player status. The timer is off for the whole tick and re-enabled at the end,
    ''' so the blocking exchanges inside do not stack up.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick

        Dim i As Integer

        Timer.Enabled = False

        If usb_connected Then

            ' A failing status query is taken as a lost device. The handle is closed and the flag
            ' cleared, so the test below sees the link as gone and tears the UI down.
            If GetStatusFromUSB() = 1 Then
                FT_Close(usb_handle)
                usb_connected = False
            End If

        End If

        If server.Connected Or SerialPort.IsOpen Or usb_connected Then

            ' First tick with an open link: lock the connection controls and force a track list
            ' load.
            If module_connected = 0 Then
                module_connected = -1
                Call SetAllEntries()

                refresh_mp3_list = True
            End If

            If refresh_mp3_list Then

                Me.Cursor = Cursors.WaitCursor

                ' In "OK!GS:…", index 7 is the second digit after "GS:". The list is read only
                ' after an ST! command whenever that digit is not "1", the value the status branch
                ' below treats as not playing.
                If sendControlCommandToModule("GS!", 2, "GS:", 50) Then
                    If (serial_string.Chars(7) <> "1") Then
                        sendControlCommandToModule("ST!", 2, "ST:", 50)
                    End If

                End If

                If sendControlCommandToModule("GB!", 2, "GB:", 5) Then
                    ' The model label depends only on whether "UL2" appears anywhere in the GB!
                    ' reply.
                    If (serial_string.IndexOf("UL2") >= 0) Then
                        LabelModule.Text = "Module: ULTRA 2"
                    Else
                        LabelModule.Text = "Module: ULTRA"
                    End If
                End If

                If sendControlCommandToModule("GN!", 2, "GN:", 50) Then

                    refresh_mp3_list = False
                    ' The count is the four digits right after "GN:", e.g. "OK!GN:0012" gives 12.
                    ' A malformed reply gives -1, which adds no entries.
                    number_of_files = GetIntFromSerialString("GN:", 0, 4)

                    LabelTrack.Text = "Tracks: " + CStr(number_of_files)

                    ListBoxMP3Liste.Items.Clear()

                    ' Each entry costs two exchanges with the module (TX? and GX!), so a long list
                    ' keeps the form busy for a while.
                    For i = 0 To number_of_files - 1

                        ListBoxMP3Liste.Items.Add(GetListEntry(i))

                    Next

                    If ListBoxMP3Liste.Items.Count > 0 Then
                        ListBoxMP3Liste.SelectedIndex = 0 'select the default entry
                    End If

                End If

                Me.Cursor = Cursors.Default

            End If

            ' Status poll. Digit "1" is handled as idle and "2" as playing; any other value only
            ' disables the configuration controls.
            If sendControlCommandToModule("GS!", 2, "GS:", 50) Then

                If (serial_string.Chars(7) = "1") Then
                    ' The player time is the 19 characters right after "GS:01 ".
                    LabelTime.Text = "Player time: " + GetStringFromSerialString("GS:01 ", 0, 19)

                    LabelPlayback.Text = "No playback!"
                    If ListBoxMP3Liste.Items.Count = 0 Then ButtonStartStopPlayback.Enabled = False Else ButtonStartStopPlayback.Enabled = True
                    ButtonStartStopPlayback.Text = "Start playback"
                    LabelPlaybackTime.Text = "Playback time: ---"
                    LabelPlaybackInfo.Text = "Playback info: ---"

                    ' Schedule controls stay disabled while the list is empty.
                    If number_of_files > 0 Then
                        Call enableConfigButtons()
                    End If

                    ' Re-reads the track count with a short timeout. A change schedules a full
                    ' reload on the next tick and clears the schedule editor, whose contents may
                    ' now belong to a different track.
                    If sendControlCommandToModule("GN!", 2, "GN:", 5) Then
                        If GetIntFromSerialString("GN:", 0, 4) <> number_of_files Then
                            refresh_mp3_list = True
                            Call disableConfigButtons()
                            Call deleteConfig()
                        End If
                    End If

                Else

                    If (serial_string.Chars(7) = "2") Then

                        ' The list follows the playing track only when the reply is exactly 34
                        ' characters long and its two-digit track number after "GS:02 " indexes an
                        ' existing entry.
                        If serial_string.Length = 34 And ListBoxMP3Liste.Items.Count > GetIntFromSerialString("GS:02 ", 0, 2) Then
                            ListBoxMP3Liste.SelectedIndex = GetIntFromSerialString("GS:02 ", 0, 2)
                        End If
                        LabelTime.Text = "Player time: " + GetStringFromSerialString("GS:02 ", 3, 19)

                        LabelPlayback.Text = "Playback!"
                        If sendControlCommandToModule("GT!", 2, "GT:", 50) Then
                            ' With "GT:" right after "OK!", the start offset len-23 after the
                            ' marker works out to the last 17 characters of the reply.
                            LabelPlaybackTime.Text = "Playback time: " + GetStringFromSerialString("GT:", serial_string.Length - 23, 17)
                        End If

                        If sendControlCommandToModule("GH!", 2, "GH:", 50) Then
                            ' With "GH:" right after "OK!", the length len-6 covers everything
                            ' after "OK!GH:".
                            LabelPlaybackInfo.Text = "Playback info: " + GetStringFromSerialString("GH:", 0, serial_string.Length - 6)
                        End If
                        ButtonStartStopPlayback.Enabled = True
                        ButtonStartStopPlayback.Text = "Stop playback"

                    End If

                    ' Schedule editing is blocked in every state except idle.
                    Call disableConfigButtons()

                End If
            End If
        Else
            ' The link is gone, either closed elsewhere or dropped. If the UI still shows
            ' connected, reset it once and release the link the same way the Disconnect button
            ' does.
            If module_connected = -1 Then
                module_connected = 0
                Call DeleteAllEntries()

                If RadioButtonLAN.Checked Then
                    server.Shutdown(SocketShutdown.Both)
                    server.Close()
                    server = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                End If

                If RadioButtonSerial.Checked Then
                    SerialPort.Close()
                End If

                ' The USB handle was already closed by the health check above, so only the label
                ' and flag are reset here.
                If RadioButtonUSB.Checked Then
                    LabelUSB.Text = "USB-Device: ---"
                    usb_connected = False

                End If
            End If
        End If

        Timer.Enabled = True

    End Sub

    ''' <summary>
    ''' Builds the list text for one track: its name from GX!, followed, when the TX? reply carries
    ''' a non-zero weekday mask, by the interval, the time range and the days. Returns "" when GX!
    ''' fails.
    ''' </summary>
    Private Function GetListEntry(ByVal index As Integer) As String

        Dim split_string As String = ""
        Dim commando_string As String = ""
        Dim configuration_string As String = ""
        Dim modus As Integer
        Dim count_configuration As Integer
        Dim weekdays_string As String = ""

        If sendControlCommandToModule("TX?" + CStr2New(index), 2, "TX:", 50) Then
            ' The 19 characters after the three following "TX:" use the layout ButtonSaveSettings
            ' sends: "HH:mm HH:mm wwww cc", i.e. start time, stop time, decimal weekday mask and
            ' interval code.
            split_string = GetStringFromSerialString("TX:", 3, 19)
        End If

        If split_string <> "" And split_string <> "---" Then
            ' Both fields are converted implicitly as decimal numbers, so "0062" becomes 62, i.e.
            ' &H3E.
            modus = split_string.Substring(12, 4)
            count_configuration = split_string.Substring(17, 2)

            ' The mask uses bit 0 for Sunday and bits 1 to 6 for Monday through Saturday. The
            ' three common sets get short labels, and any other set is listed Monday first, e.g.
            ' &H0A gives "Monday, Wednesday".
            If (modus And &H7F) = &H7F Then
                weekdays_string = "Monday - Sunday "
            Else

                If (modus And &H7F) = &H3E Then
                    weekdays_string = "Monday - Friday"
                Else

                    If (modus And &H7F) = &H41 Then
                        weekdays_string = "Saturday - Sunday"
                    Else

                        Dim counter As Integer = 0

                        If Not (modus And &H2) = 0 Then
                            weekdays_string = weekdays_string + "Monday"
                            counter = counter + 1
                        End If

                        If Not (modus And &H4) = 0 Then
                            If counter > 0 Then
                                weekdays_string = weekdays_string + ", "
                            End If

                            weekdays_string = weekdays_string + "Tuesday"
                            counter = counter + 1

                        End If

                        If Not (modus And &H8) = 0 Then
                            If counter > 0 Then
                                weekdays_string = weekdays_string + ", "
                            End If

                            weekdays_string = weekdays_string + "Wednesday"
                            counter = counter + 1

                        End If

                        If Not (modus And &H10) = 0 Then
                            If counter > 0 Then
                                weekdays_string = weekdays_string + ", "
                            End If
                            weekdays_string = weekdays_string + "Thursday"
                            counter = counter + 1

                        End If

                        If Not (modus And &H20) = 0 Then
                            If counter > 0 Then
                                weekdays_string = weekdays_string + ", "
                            End If

                            weekdays_string = weekdays_string + "Friday"
                            counter = counter + 1
                        End If

                        If Not (modus And &H40) = 0 Then
                            If counter > 0 Then
                                weekdays_string = weekdays_string + ", "
                            End If

                            weekdays_string = weekdays_string + "Saturday"
                            counter = counter + 1

                        End If

                        If Not (modus And &H1) = 0 Then
                            If counter > 0 Then
                                weekdays_string = weekdays_string + ", "
                            End If

                            weekdays_string = weekdays_string + "Sunday"
                            counter = counter + 1
                        End If

                    End If
                End If
            End If

            ' Code 0 means a single start at the start time. Codes 1 to 5 mean repeats between
            ' start and stop every 5, 10, 20, 30 or 60 minutes. Any other code shows the range
            ' with no interval text.
            If count_configuration = 0 Then

                configuration_string = " at " + split_string.Substring(0, 5) + " on "
                commando_string = " : Once"

            Else

                configuration_string = " from " + split_string.Substring(0, 5) + " till " + split_string.Substring(6, 5) + " on "

            End If

            If count_configuration = 1 Then
                commando_string = " : Every 5 Minutes"

            End If

            If count_configuration = 2 Then
                commando_string = " : Every 10 Minutes"

            End If

            If count_configuration = 3 Then
                commando_string = " : Every 20 Minutes"

            End If
            If count_configuration = 4 Then
                commando_string = " : Every 30 Minutes"

            End If

            If count_configuration = 5 Then
                commando_string = " : Every 60 Minutes"

            End If

        End If

        ' The length IndexOf(".") - 2 assumes "GF:" sits right after "OK!". The name then runs
        ' from index 6 through the dot and the three characters after it, e.g. "OK!GF:abcd.xyz"
        ' gives "abcd.xyz".
        If sendControlCommandToModule("GX!" + CStr2New(index), 2, "GF:", 50) Then

            ' modus is still 0 when TX? failed or no day is set, so only the name is shown then.
            If modus <> 0 Then
                Return GetStringFromSerialString("GF:", 0, serial_string.IndexOf(".") - 2) + commando_string + configuration_string + weekdays_string
            Else
                Return GetStringFromSerialString("GF:", 0, serial_string.IndexOf(".") - 2)
            End If

        End If

        Return ""

    End Function

    ''' <summary>
    ''' Finds the first occurrence of commando in serial_string, skips position characters after it,
    ''' and parses length digits with CIntNew. It returns -1 for bad arguments, a missing marker, a
    ''' reply too short, or any non-digit.
    ''' </summary>
    Private Function GetIntFromSerialString(ByVal commando As String, ByVal position As Integer, ByVal length As Integer) As Integer

        Dim index_first_char As Integer

        If commando = "" Or position < 0 Or length < 0 Then
            Return -1
        Else
            index_first_char = serial_string.IndexOf(commando)
            If index_first_char >= 0 Then
                If serial_string.Length >= (index_first_char + commando.Length + position + length) Then
                    Return CIntNew(serial_string.Substring(index_first_char + commando.Length + position, length))
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        End If

    End Function

    ''' <summary>
    ''' Same lookup as GetIntFromSerialString but returns the raw text. "---" is the failure value,
    ''' and callers compare against it.
    ''' </summary>
    Private Function GetStringFromSerialString(ByVal commando As String, ByVal position As Integer, ByVal length As Integer) As String

        Dim index_first_char As Integer

        If commando = "" Or position < 0 Or length < 0 Then
            Return "---"
        Else
            index_first_char = serial_string.IndexOf(commando)
            If index_first_char >= 0 Then
                If serial_string.Length >= (index_first_char + commando.Length + position + length) Then
                    Return serial_string.Substring(index_first_char + commando.Length + position, length)
                Else
                    Return "---"
                End If
            Else
                Return "---"
            End If
        End If

    End Function

    ''' <summary>
    ''' Zero-pads a non-negative number to four digits, e.g. 62 becomes "0062". Values of 1000 and
    ''' above are returned unchanged.
    ''' </summary>
    Private Function CStr4New(ByVal index As Integer) As String

        If index < 10 Then
            Return "000" & index
        ElseIf index < 100 Then
            Return "00" & index
        ElseIf index < 1000 Then
            Return "0" & index
        Else
            Return index
        End If

    End Function

    ''' <summary>
    ''' Zero-pads to two digits, e.g. 5 becomes "05". Values of 10 and above are returned unchanged,
    ''' so 123 stays three digits.
    ''' </summary>
    Private Function CStr2New(ByVal index As Integer) As String

        If index < 10 Then
            Return "0" & index
        Else
            Return index
        End If

    End Function

    ''' <summary>
    ''' Parses unsigned decimal digits only, so "0042" gives 42. An empty string or any other
    ''' character, including a sign or a space, gives -1.
    ''' </summary>
    Private Function CIntNew(ByVal text As String) As Integer

        Dim i, y As Integer

        If text = "" Then
            Return -1
        End If

        y = 0
        i = 0

        Do While i < text.Length
            If text(i) >= "0"c And text(i) <= "9"c Then
                y = y * 10 + (AscW(text(i)) - 48)
            Else
                Return -1
            End If
            i = i + 1
        Loop

        Return y

    End Function


    Private Function IPAddressToLong(ByVal ip_address As String) As Long 'Function to convert and return the decimal value of IP address 

        Dim parts() As String = Split(ip_address, ".") 'Split up the Ip address into four parts 

        Dim lngDecimalplaces As Long

        lngDecimalplaces = parts(3) 'Convert the fourth (last) part of the IP address into decimal (1 dot = 1*256*256*256) 

        lngDecimalplaces = 256 * lngDecimalplaces + parts(2) 'Convert the third part of the IP address into decimal (1 dot = 256*256) 

        lngDecimalplaces = 256 * lngDecimalplaces + parts(1) 'Convert the second part of the IP address into decimal (1 dot = 256)

        lngDecimalplaces = 256 * lngDecimalplaces + parts(0) 'Convert the first part of the IP address into decimal

        Return lngDecimalplaces

    End Function

    ''' <summary>
    ''' Enables every schedule editing control, with no_checkbox_flag raised for the duration.
    ''' </summary>
    Private Sub enableConfigButtons()

        no_checkbox_flag = True

        ButtonTimeDate.Enabled = True

        TimeStartTime.Enabled = True
        TimeStopTime.Enabled = True

        CheckBoxMonday.Enabled = True
        CheckBoxTuesday.Enabled = True
        CheckBoxWednesday.Enabled = True
        CheckBoxThursday.Enabled = True
        CheckBoxFriday.Enabled = True
        CheckBoxSaturday.Enabled = True
        CheckBoxSunday.Enabled = True
        CheckBoxAllday.Enabled = True

        CheckBoxOnce.Enabled = True
        CheckBox5Minutes.Enabled = True
        CheckBox10Minutes.Enabled = True
        CheckBox20Minutes.Enabled = True
        CheckBox30Minutes.Enabled = True
        CheckBox60Minutes.Enabled = True

        ButtonSaveSettings.Enabled = True

        no_checkbox_flag = False


    End Sub

    ''' <summary>
    ''' Counterpart of enableConfigButtons. Timer_Tick calls it whenever the player is not idle or
    ''' the track list is about to be reloaded.
    ''' </summary>
    Private Sub disableConfigButtons()

        no_checkbox_flag = True

        ButtonTimeDate.Enabled = False

        TimeStartTime.Enabled = False
        TimeStopTime.Enabled = False

        CheckBoxMonday.Enabled = False
        CheckBoxTuesday.Enabled = False
        CheckBoxWednesday.Enabled = False
        CheckBoxThursday.Enabled = False
        CheckBoxFriday.Enabled = False
        CheckBoxSaturday.Enabled = False
        CheckBoxSunday.Enabled = False
        CheckBoxAllday.Enabled = False

        CheckBoxOnce.Enabled = False
        CheckBox5Minutes.Enabled = False
        CheckBox10Minutes.Enabled = False
        CheckBox20Minutes.Enabled = False
        CheckBox30Minutes.Enabled = False
        CheckBox60Minutes.Enabled = False

        ButtonSaveSettings.Enabled = False

        no_checkbox_flag = False

    End Sub

    ''' <summary>
    ''' Clears the schedule editor: both pickers go to midnight, which their HH:mm format shows as
    ''' 00:00, and all day and interval boxes are unchecked.
    ''' </summary>
    Private Sub deleteConfig()

        TimeStartTime.Value = New Date(2016, 1, 10, 0, 0, 0)
        TimeStopTime.Value = New Date(2016, 1, 10, 0, 0, 0)

        CheckBoxMonday.Checked = False
        CheckBoxTuesday.Checked = False
        CheckBoxWednesday.Checked = False
        CheckBoxThursday.Checked = False
        CheckBoxFriday.Checked = False
        CheckBoxSaturday.Checked = False
        CheckBoxSunday.Checked = False
        CheckBoxAllday.Checked = False

        CheckBoxOnce.Checked = False
        CheckBox5Minutes.Checked = False
        CheckBox10Minutes.Checked = False
        CheckBox20Minutes.Checked = False
        CheckBox30Minutes.Checked = False
        CheckBox60Minutes.Checked = False

    End Sub

    ''' <summary>
    ''' Locks every connection setting and the mode choice while a link is in use, so they cannot
    ''' change under an open connection.
    ''' </summary>
    Private Sub SetAllEntries()

        ButtonCOMConnect.Enabled = False
        ButtonCOMDisconnect.Enabled = True
        LabelStatus.Text = "Status: Connected!"

        ButtonDomainIP.Enabled = False
        TextBoxIPAddress.Enabled = False
        TextBoxDNS.Enabled = False
        TextBoxTCPPort.Enabled = False
        TextBoxCOMPort.Enabled = False
        TextBoxBaudrate.Enabled = False

        RadioButtonLAN.Enabled = False
        RadioButtonSerial.Enabled = False
        RadioButtonUSB.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns the whole form to the disconnected state. Only the settings for the selected mode
    ''' are re-enabled, and the checkbox handlers are held off while the schedule boxes are cleared.
    ''' </summary>
    Private Sub DeleteAllEntries()

        no_checkbox_flag = True

        ButtonCOMConnect.Enabled = True
        ButtonCOMDisconnect.Enabled = False
        LabelStatus.Text = "Status: Not connected!"

        If RadioButtonLAN.Checked Then
            ButtonDomainIP.Enabled = True
            TextBoxIPAddress.Enabled = True
            TextBoxDNS.Enabled = True
            TextBoxTCPPort.Enabled = True
        End If

        If RadioButtonSerial.Checked Then
            TextBoxCOMPort.Enabled = True
            TextBoxBaudrate.Enabled = True
        End If

        If RadioButtonUSB.Checked Then
            LabelUSB.Text = "USB-Device: ---"
        End If

        RadioButtonLAN.Enabled = True
        RadioButtonSerial.Enabled = True
        RadioButtonUSB.Enabled = True

        LabelModule.Text = "Module: ---"

        LabelFirmware.Text = "Firmware: ---"

        LabelTime.Text = "Player time: ---"

        ButtonStartStopPlayback.Text = "Start playback"
        LabelPlaybackTime.Text = "Playback time: ---"
        LabelPlaybackInfo.Text = "Playback info: ---"

        LabelPlayback.Text = "No playback!"

        LabelTrack.Text = "Tracks: ---"

        TimeStartTime.Format = DateTimePickerFormat.Custom
        TimeStartTime.CustomFormat = "HH:mm"

        TimeStopTime.Format = DateTimePickerFormat.Custom
        TimeStopTime.CustomFormat = "HH:mm"

        ListBoxMP3Liste.Items.Clear()

        deleteConfig()

        ButtonStartStopPlayback.Enabled = False

        disableConfigButtons()

        no_checkbox_flag = False

    End Sub

    ''' <summary>
    ''' The button caption, set by Timer_Tick from the polled status, decides whether this press
    ''' plays the selected track with PX! or stops with ST!.
    ''' </summary>
    Private Sub ButtonStartStopPlayback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStartStopPlayback.Click

        Timer.Enabled = False

        If ButtonStartStopPlayback.Text = "Start playback" Then
            ' Nothing is sent when no list entry is selected.
            If ListBoxMP3Liste.SelectedIndex >= 0 Then
                sendCommandToModule("PX!" + CStr2New(ListBoxMP3Liste.SelectedIndex), 2, 5)
            End If
        Else
            sendCommandToModule("ST!", 2, 50)
        End If

        Timer.Enabled = True

    End Sub

    ''' <summary>
    ''' Sends the PC clock to the module as "TI!dd.MM.yyyy HH:mm:ss ww" with zero-padded fields. ww
    ''' is the weekday, 00 for Sunday through 06 for Saturday under the default first day of the
    ''' week.
    ''' </summary>
    Private Sub ButtonTimeDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTimeDate.Click

        Timer.Enabled = False
        Dim datum As Date = Now
        Dim weekday As Integer = DatePart(DateInterval.Weekday, datum) - 1
        Dim date_mess, time_mess As String


        date_mess = ""
        If DatePart(DateInterval.Day, datum) < 10 Then
            date_mess = date_mess + "0"
        End If

        date_mess = date_mess + CStr(DatePart(DateInterval.Day, datum)) + "."

        If DatePart(DateInterval.Month, datum) < 10 Then
            date_mess = date_mess + "0"
        End If
        date_mess = date_mess + CStr(DatePart(DateInterval.Month, datum)) + "." + CStr(DatePart(DateInterval.Year, datum))

        time_mess = ""
        If DatePart(DateInterval.Hour, datum) < 10 Then
            time_mess = time_mess + "0"
        End If
        time_mess = time_mess + CStr(DatePart(DateInterval.Hour, datum)) + ":"

        If DatePart(DateInterval.Minute, datum) < 10 Then
            time_mess = time_mess + "0"
        End If
        time_mess = time_mess + CStr(DatePart(DateInterval.Minute, datum)) + ":"

        If DatePart(DateInterval.Second, datum) < 10 Then
            time_mess = time_mess + "0"
        End If
        time_mess = time_mess + CStr(DatePart(DateInterval.Second, datum))

        Call sendCommandToModule("TI!" + date_mess + " " + time_mess + " " + CStr2New(weekday), 1, 5)

        Timer.Enabled = True

    End Sub

    ''' <summary>
    ''' Loads the selected track's schedule into the editor. no_checkbox_flag is held up so that the
    ''' handlers do not react while the boxes are set; otherwise, for instance, clearing Allday
    ''' after setting the days would uncheck them all again.
    ''' </summary>
    Private Sub ListBoxMP3Liste_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxMP3Liste.SelectedIndexChanged

        Timer.Enabled = False
        no_checkbox_flag = True

        Dim modus, count_configuration As Integer
        Dim split_string As String = ""

        ' Uses a short 5-poll timeout. On failure the editor keeps whatever it showed before.
        If sendControlCommandToModule("TX?" + CStr2New(ListBoxMP3Liste.SelectedIndex), 2, "TX:", 5) Then
            split_string = GetStringFromSerialString("TX:", 3, 19)
        End If

        If split_string <> "" And split_string <> "---" Then

            ' Hours and minutes come from fixed offsets in the "HH:mm HH:mm" part and are
            ' converted implicitly; only the time of day is used by the HH:mm pickers.
            TimeStartTime.Value = New Date(2016, 1, 10, split_string.Substring(0, 2), split_string.Substring(3, 2), 0)
            TimeStopTime.Value = New Date(2016, 1, 10, split_string.Substring(6, 2), split_string.Substring(9, 2), 0)

            modus = split_string.Substring(12, 4)
            count_configuration = split_string.Substring(17, 2)

            If Not (modus And &H1) = 0 Then
                CheckBoxSunday.Checked = True
            Else
                CheckBoxSunday.Checked = False
            End If


            If Not (modus And &H2) = 0 Then
                CheckBoxMonday.Checked = True
            Else
                CheckBoxMonday.Checked = False
            End If


            If Not (modus And &H4) = 0 Then
                CheckBoxTuesday.Checked = True
            Else
                CheckBoxTuesday.Checked = False
            End If

            If Not (modus And &H8) = 0 Then
                CheckBoxWednesday.Checked = True
            Else
                CheckBoxWednesday.Checked = False
            End If

            If Not (modus And &H10) = 0 Then
                CheckBoxThursday.Checked = True
            Else
                CheckBoxThursday.Checked = False
            End If

            If Not (modus And &H20) = 0 Then
                CheckBoxFriday.Checked = True
            Else
                CheckBoxFriday.Checked = False
            End If

            If Not (modus And &H40) = 0 Then
                CheckBoxSaturday.Checked = True
            Else
                CheckBoxSaturday.Checked = False
            End If

            ' Allday reflects the mask only when all seven day bits are set.
            If (modus And &H7F) = &H7F Then
                CheckBoxAllday.Checked = True
            Else
                CheckBoxAllday.Checked = False
            End If

            If count_configuration = 0 Then
                CheckBoxOnce.Checked = True
            Else
                CheckBoxOnce.Checked = False
            End If

            If count_configuration = 1 Then
                CheckBox5Minutes.Checked = True
            Else
                CheckBox5Minutes.Checked = False
            End If

            If count_configuration = 2 Then
                CheckBox10Minutes.Checked = True
            Else
                CheckBox10Minutes.Checked = False
            End If

            If count_configuration = 3 Then
                CheckBox20Minutes.Checked = True
            Else
                CheckBox20Minutes.Checked = False
            End If

            If count_configuration = 4 Then
                CheckBox30Minutes.Checked = True
            Else
                CheckBox30Minutes.Checked = False
            End If

            If count_configuration = 5 Then
                CheckBox60Minutes.Checked = True
            Else
                CheckBox60Minutes.Checked = False
            End If

        End If

        no_checkbox_flag = False

        Timer.Enabled = True

    End Sub


    ''' <summary>
    ''' Packs the editor state into a TX! command for the selected track and, when the module
    ''' confirms, redraws that list entry from a fresh read.
    ''' </summary>
    Private Sub ButtonSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveSettings.Click

        Timer.Enabled = False

        ' Bit layout matches GetListEntry: Sunday is &H1, Monday &H2, through Saturday &H40.
        Dim weekday As Integer = 0 'Mo - Su
        Dim count_configuration As Integer
        Dim commando As String
        If CheckBoxSunday.Checked = True Then
            weekday = weekday Or &H1
        End If

        If CheckBoxMonday.Checked = True Then
            weekday = weekday Or &H2
        End If

        If CheckBoxTuesday.Checked = True Then
            weekday = weekday Or &H4
        End If

        If CheckBoxWednesday.Checked = True Then
            weekday = weekday Or &H8
        End If

        If CheckBoxThursday.Checked = True Then
            weekday = weekday Or &H10
        End If

        If CheckBoxFriday.Checked = True Then
            weekday = weekday Or &H20
        End If

        If CheckBoxSaturday.Checked = True Then
            weekday = weekday Or &H40
        End If

        ' If several interval boxes were checked, the last one tested wins. If none is checked,
        ' the code stays at its initial 0, which means once.
        If CheckBoxOnce.Checked = True Then
            count_configuration = 0
        End If
        If CheckBox5Minutes.Checked = True Then
            count_configuration = 1
        End If
        If CheckBox10Minutes.Checked = True Then
            count_configuration = 2
        End If
        If CheckBox20Minutes.Checked = True Then
            count_configuration = 3
        End If
        If CheckBox30Minutes.Checked = True Then
            count_configuration = 4
        End If
        If CheckBox60Minutes.Checked = True Then
            count_configuration = 5
        End If

        ' A stop time not after the start time is moved to 23:59. For example, 22:00 to 06:00 is
        ' saved as 22:00 to 23:59.
        If TimeStopTime.Value.Hour < TimeStartTime.Value.Hour Or (TimeStopTime.Value.Hour = TimeStartTime.Value.Hour And TimeStopTime.Value.Minute <= TimeStartTime.Value.Minute) Then
            TimeStopTime.Value = New Date(2016, 1, 10, 23, 59, 0)
        End If

        ' For track 3, from 08:00 to 17:30, Monday to Friday, every 10 minutes, this gives "TX!03
        ' 08:00 17:30 0062 02", the same layout TX? returns.
        commando = "TX!" + CStr2New(ListBoxMP3Liste.SelectedIndex) + " " + CStr2New(TimeStartTime.Value.Hour) + ":" + CStr2New(TimeStartTime.Value.Minute) + " " + CStr2New(TimeStopTime.Value.Hour) + ":" + CStr2New(TimeStopTime.Value.Minute) + " " + CStr4New(weekday) + " " + CStr2New(count_configuration)
        If sendCommandToModule(commando, 1, 50) Then
            ListBoxMP3Liste.Items.Item(ListBoxMP3Liste.SelectedIndex) = GetListEntry(ListBoxMP3Liste.SelectedIndex)
        End If

        Timer.Enabled = True

    End Sub

    ''' <summary>
    ''' Checking Allday sets all seven days and unchecking clears them all. Changing a single day
    ''' does not update Allday.
    ''' </summary>
    Private Sub CheckBoxAllday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAllday.CheckedChanged

        If no_checkbox_flag = False Then
            If CheckBoxAllday.Checked Then
                CheckBoxMonday.Checked = True
                CheckBoxTuesday.Checked = True
                CheckBoxWednesday.Checked = True
                CheckBoxThursday.Checked = True
                CheckBoxFriday.Checked = True
                CheckBoxSaturday.Checked = True
                CheckBoxSunday.Checked = True
            Else
                CheckBoxMonday.Checked = False
                CheckBoxTuesday.Checked = False
                CheckBoxWednesday.Checked = False
                CheckBoxThursday.Checked = False
                CheckBoxFriday.Checked = False
                CheckBoxSaturday.Checked = False
                CheckBoxSunday.Checked = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Together with the five interval handlers below, this makes the six boxes behave like radio
    ''' buttons: checking one unchecks the others. Unchecking a box leaves all of them clear.
    ''' </summary>
    Private Sub CheckBoxOnce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOnce.CheckedChanged

        If no_checkbox_flag = False Then
            If CheckBoxOnce.Checked Then
                CheckBox5Minutes.Checked = False
                CheckBox10Minutes.Checked = False
                CheckBox20Minutes.Checked = False
                CheckBox30Minutes.Checked = False
                CheckBox60Minutes.Checked = False
            End If
        End If

    End Sub


    Private Sub CheckBox5Minutes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5Minutes.CheckedChanged

        If no_checkbox_flag = False Then
            If CheckBox5Minutes.Checked Then
                CheckBoxOnce.Checked = False
                CheckBox10Minutes.Checked = False
                CheckBox20Minutes.Checked = False
                CheckBox30Minutes.Checked = False
                CheckBox60Minutes.Checked = False
            End If
        End If

    End Sub

    Private Sub CheckBox10Minutes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10Minutes.CheckedChanged

        If no_checkbox_flag = False Then
            If CheckBox10Minutes.Checked Then
                CheckBoxOnce.Checked = False
                CheckBox5Minutes.Checked = False
                CheckBox20Minutes.Checked = False
                CheckBox30Minutes.Checked = False
                CheckBox60Minutes.Checked = False
            End If
        End If


    End Sub

    Private Sub CheckBox20Minutes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox20Minutes.CheckedChanged

        If no_checkbox_flag = False Then
            If CheckBox20Minutes.Checked Then
                CheckBoxOnce.Checked = False
                CheckBox5Minutes.Checked = False
                CheckBox10Minutes.Checked = False
                CheckBox30Minutes.Checked = False
                CheckBox60Minutes.Checked = False
            End If
        End If

    End Sub

    Private Sub CheckBox30Minutes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox30Minutes.CheckedChanged

        If no_checkbox_flag = False Then
            If CheckBox30Minutes.Checked Then
                CheckBoxOnce.Checked = False
                CheckBox5Minutes.Checked = False
                CheckBox10Minutes.Checked = False
                CheckBox20Minutes.Checked = False
                CheckBox60Minutes.Checked = False
            End If
        End If
    End Sub

    Private Sub CheckBox60Minutes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox60Minutes.CheckedChanged

        If no_checkbox_flag = False Then
            If CheckBox60Minutes.Checked Then
                CheckBoxOnce.Checked = False
                CheckBox5Minutes.Checked = False
                CheckBox10Minutes.Checked = False
                CheckBox20Minutes.Checked = False
                CheckBox30Minutes.Checked = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves the host name and copies the first returned address into the IP field. Lookup
    ''' errors are only shown as a warning.
    ''' </summary>
    Private Sub ButtonDomainIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDomainIP.Click
        Try
            Dim objIPHostEntry As IPHostEntry = Dns.GetHostEntry(TextBoxDNS.Text)
            Dim objIPAddress As IPAddress() = objIPHostEntry.AddressList

            TextBoxIPAddress.Text = objIPAddress(0).ToString()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Enables the network fields and disables the serial ones. The handler runs on any change of
    ''' the radio button, whether it was checked or unchecked.
    ''' </summary>
    Private Sub RadioButtonLAN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonLAN.CheckedChanged

        ButtonDomainIP.Enabled = True
        TextBoxIPAddress.Enabled = True
        TextBoxDNS.Enabled = True
        TextBoxTCPPort.Enabled = True
        TextBoxCOMPort.Enabled = False
        TextBoxBaudrate.Enabled = False

    End Sub

    ''' <summary>
    ''' Mirror of the LAN handler: only the COM port and baud rate fields stay editable.
    ''' </summary>
    Private Sub RadioButtonSerial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSerial.CheckedChanged

        ButtonDomainIP.Enabled = False
        TextBoxIPAddress.Enabled = False
        TextBoxDNS.Enabled = False
        TextBoxTCPPort.Enabled = False
        TextBoxCOMPort.Enabled = True
        TextBoxBaudrate.Enabled = True

    End Sub

    ''' <summary>
    ''' The USB link takes no typed settings, so every connection field is disabled.
    ''' </summary>
    Private Sub RadioButtonUSB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUSB.CheckedChanged

        ButtonDomainIP.Enabled = False
        TextBoxIPAddress.Enabled = False
        TextBoxDNS.Enabled = False
        TextBoxTCPPort.Enabled = False
        TextBoxCOMPort.Enabled = False
        TextBoxBaudrate.Enabled = False

    End Sub

End Class
