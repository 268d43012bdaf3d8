' Stand-in for the ULTRA MP3 player module with its real-time clock: a device that is not
' rebuilt here, only a plain replacement that answers the program's commands over TCP on
' 127.0.0.1. Its memory card is a folder: the files in it, sorted by name, are the tracks, and a
' track plays for its file size / 16000 bytes a second (128 kbit/s).
' Usage: UltraModule.exe CARD_FOLDER [PORT] [--board NAME]   (port 10001, board UL2 by default)
Public Module Program

    Public Sub Main(ByVal args As String())

        Dim port As Integer = 10001
        Dim card As String = Nothing
        Dim board As String = "UL2"
        Dim i As Integer = 0

        Do While i < args.Length
            If args(i) = "--board" And i + 1 < args.Length Then
                i = i + 1
                board = args(i)
            ElseIf Regex.IsMatch(args(i), "^\d+$") Then
                port = CInt(args(i))
            Else
                card = args(i)
            End If
            i = i + 1
        Loop

        If card Is Nothing OrElse Not Directory.Exists(card) Then
            Console.Error.WriteLine("Usage: UltraModule.exe CARD_FOLDER [PORT] [--board NAME]")
            Environment.Exit(2)
        End If

        Dim server As New ModuleServer(card, board)
        Console.WriteLine("ULTRA module stand-in on 127.0.0.1:" & server.Start(port) & ", card " & card)
        Thread.Sleep(Timeout.Infinite)

    End Sub

End Module

''' <summary>
''' One module: one clock, one playback and one set of schedules, shared by every client.
''' </summary>
Public Class ModuleServer

    Private Const BytesPerSecond As Integer = 16000
    Private Const NeverSet As String = "00:00 00:00 0000 00"
    Private Const Refused As String = "ER!" & vbCr

    Private ReadOnly card As String
    Private ReadOnly board As String
    Private ReadOnly gate As New Object
    Private ReadOnly clients As New List(Of TcpClient)
    Private ReadOnly schedules As New Dictionary(Of String, String)
    Private listener As TcpListener

    ' The clock reads clock_set plus the time run since it was set.
    Private clock_set As New Date(2000, 1, 1, 0, 0, 0)
    Private ReadOnly clock_run As Stopwatch = Stopwatch.StartNew()

    ' The playing track's name, Nothing while idle.
    Private playing As String
    Private playing_length As TimeSpan
    Private ReadOnly playing_run As New Stopwatch

    Public Sub New(ByVal card As String, ByVal board As String)
        Me.card = card
        Me.board = board
    End Sub

    ''' <summary>Listens on 127.0.0.1 at the port (0 takes a free one) and returns the port.</summary>
    Public Function Start(ByVal port As Integer) As Integer
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Thread(AddressOf AcceptClients)
        t.IsBackground = True
        t.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>Stops listening and closes every client's connection, as a module switched off.</summary>
    Public Sub [Stop]()
        listener.Stop()
        SyncLock gate
            For Each client As TcpClient In clients
                client.Close()
            Next
            clients.Clear()
        End SyncLock
    End Sub

    Private Sub AcceptClients()
        Try
            Do
                Dim client As TcpClient = listener.AcceptTcpClient()
                SyncLock gate
                    clients.Add(client)
                End SyncLock
                Dim t As New Thread(AddressOf Serve)
                t.IsBackground = True
                t.Start(client)
            Loop
        Catch ex As SocketException
            ' The listener was stopped.
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>Reads CR-terminated commands from one client and writes each reply back.</summary>
    Private Sub Serve(ByVal state As Object)
        Dim client As TcpClient = state
        Dim line As New StringBuilder
        Try
            Dim stream As NetworkStream = client.GetStream()
            Dim b As Integer = stream.ReadByte()
            Do While b >= 0
                If b = 13 Then
                    Dim reply As Byte() = Encoding.ASCII.GetBytes(Answer(line.ToString()))
                    stream.Write(reply, 0, reply.Length)
                    line.Clear()
                Else
                    line.Append(ChrW(b))
                End If
                b = stream.ReadByte()
            Loop
        Catch ex As IOException
            ' The connection was closed.
        Catch ex As ObjectDisposedException
        End Try
        SyncLock gate
            clients.Remove(client)
        End SyncLock
        client.Close()
    End Sub

    ''' <summary>
    ''' The reply to one command: "OK!" and, where the command has one, a second line, or "ER!"
    ''' when the command is unknown, names no track on the card or has malformed fields.
    ''' </summary>
    Public Overridable Function Answer(ByVal command As String) As String

        SyncLock gate

            Dim tracks As String() = Directory.GetFiles(card)
            For i As Integer = 0 To tracks.Length - 1
                tracks(i) = Path.GetFileName(tracks(i))
            Next
            Array.Sort(tracks, StringComparer.Ordinal)

            ' Playback ends by itself at the track's end, or when its file leaves the card.
            If playing IsNot Nothing AndAlso (playing_run.Elapsed >= playing_length Or Array.IndexOf(tracks, playing) < 0) Then
                playing = Nothing
            End If

            Dim code As String = Left(command, 3)
            Dim arg As String = Mid(command, 4)
            ' The track index that leads the fields, -1 when there is none or the card has no such track.
            Dim number As Match = Regex.Match(arg, "^\d{1,4}")
            Dim index As Integer = If(number.Success AndAlso CInt(number.Value) < tracks.Length, CInt(number.Value), -1)
            Dim nn As String = index.ToString("00")
            Dim line As String = Nothing

            Select Case code
                Case "GS!", "ST!", "GB!", "GN!", "GT!", "GH!"
                    If arg <> "" Then Return Refused
                Case "TX?", "GX!", "PX!"
                    If index < 0 Or arg <> number.Value Then Return Refused
            End Select

            Select Case code
                Case "GS!"
                    Dim now As Date = clock_set + clock_run.Elapsed
                    line = "GS:" & If(playing Is Nothing, "01", "02 " & Array.IndexOf(tracks, playing).ToString("00")) & " " &
                        now.ToString("dd.MM.yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " " & CInt(now.DayOfWeek).ToString("00")
                Case "ST!"
                    playing = Nothing
                    line = "ST:01"
                Case "GB!"
                    line = "GB:" & board
                Case "GN!"
                    line = "GN:" & tracks.Length.ToString("0000")
                Case "GT!"
                    Dim elapsed As TimeSpan = If(playing Is Nothing, TimeSpan.Zero, playing_run.Elapsed)
                    Dim length As TimeSpan = If(playing Is Nothing, TimeSpan.Zero, playing_length)
                    line = "GT:" & elapsed.ToString("hh\:mm\:ss") & "/" & length.ToString("hh\:mm\:ss")
                Case "GH!"
                    line = "GH:" & playing
                Case "TX?"
                    Dim schedule As String = Nothing
                    If Not schedules.TryGetValue(tracks(index), schedule) Then schedule = NeverSet
                    line = "TX:" & nn & " " & schedule
                Case "TX!"
                    Dim fields As Match = Regex.Match(arg, "^\d{1,4} (\d\d):(\d\d) (\d\d):(\d\d) (\d{4}) (\d\d)$")
                    If index < 0 OrElse Not fields.Success Then Return Refused
                    Dim g As GroupCollection = fields.Groups
                    If CInt(g(1).Value) > 23 Or CInt(g(2).Value) > 59 Or CInt(g(3).Value) > 23 Or CInt(g(4).Value) > 59 Or
                        CInt(g(5).Value) > 127 Or CInt(g(6).Value) > 5 Then Return Refused
                    schedules(tracks(index)) = arg.Substring(arg.IndexOf(" ") + 1)
                Case "GX!"
                    line = "GF:" & tracks(index)
                Case "PX!"
                    playing = tracks(index)
                    playing_length = TimeSpan.FromSeconds(New FileInfo(Path.Combine(card, playing)).Length / BytesPerSecond)
                    playing_run.Restart()
                    line = "PX:" & nn
                Case "TI!"
                    Dim clock As Date
                    If Not Regex.IsMatch(arg, "^\d\d\.\d\d\.\d{4} \d\d:\d\d:\d\d \d\d$") OrElse
                        Not Date.TryParseExact(arg.Substring(0, 19), "dd.MM.yyyy HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, clock) Then
                        Return Refused
                    End If
                    clock_set = clock
                    clock_run.Restart()
                Case Else
                    Return Refused
            End Select

            Return "OK!" & vbCr & If(line Is Nothing, "", line & vbCr)

        End SyncLock

    End Function

End Class
