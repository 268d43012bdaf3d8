''' <summary>
''' Drives the real Form1 as the program starts it, in a temporary working folder, against the
''' module stand-in started in-process on a free loopback port with a temporary card folder.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly card As String = Path.Combine(folder, "card")
    Private ReadOnly previous As String = Directory.GetCurrentDirectory()
    Protected server As ModuleServer
    Protected port As Integer
    Protected form As ULTRARTCControl.Form1

    Protected Sub New()
        Directory.CreateDirectory(card)
        Directory.SetCurrentDirectory(folder)
        AddTrack("A.MP3")
        AddTrack("B.MP3")
        AddTrack("C.MP3")
    End Sub

    ''' <summary>A file of ten minutes' playback on the card.</summary>
    Protected Sub AddTrack(ByVal name As String)
        Using track As FileStream = File.Create(Path.Combine(card, name))
            track.SetLength(16000 * 600)
        End Using
    End Sub

    Protected Sub StartModule(Optional ByVal board As String = "UL2")
        server = New ModuleServer(card, board)
        port = server.Start(0)
    End Sub

    Protected Sub Open()
        form = New ULTRARTCControl.Form1()
        form.Show()
    End Sub

    Protected Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Protected Function Text(ByVal name As String) As String
        Return Find(Of Control)(name).Text
    End Function

    Protected Sub Click(ByVal name As String)
        Find(Of Button)(name).PerformClick()
    End Sub

    Protected Function Checked(ByVal name As String) As Boolean
        Return Find(Of CheckBox)(name).Checked
    End Function

    Protected ReadOnly Property List As ListBox
        Get
            Return Find(Of ListBox)("ListBoxMP3Liste")
        End Get
    End Property

    ''' <summary>Pumps the form's messages, so that its timer ticks, until the condition holds.</summary>
    Protected Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            Assert.True(watch.Elapsed.TotalSeconds < 10, "timed out waiting for the form")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Pumps the form's messages for a few timer ticks.</summary>
    Protected Sub Ticks()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do While watch.ElapsedMilliseconds < 1000
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Connect, then wait until the track list is read and an idle tick has run.</summary>
    Protected Sub Connect()
        Click("ButtonCOMConnect")
        WaitFor(Function() Text("LabelStatus") = "Status: Connected!" And List.Items.Count = Directory.GetFiles(card).Length And
                    Text("LabelTime") <> "Player time: ---")
    End Sub

    Protected Sub ConnectLan()
        Find(Of TextBox)("TextBoxIPAddress").Text = "127.0.0.1"
        Find(Of TextBox)("TextBoxTCPPort").Text = port
        Connect()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then
            If Find(Of Button)("ButtonCOMDisconnect").Enabled Then Click("ButtonCOMDisconnect")
            form.Close()
            form.Dispose()
        End If
        If server IsNot Nothing Then server.Stop()
        Directory.SetCurrentDirectory(previous)
        Directory.Delete(folder, True)
    End Sub

End Class
