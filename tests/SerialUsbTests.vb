''' <summary>
''' Runs the form over its serial and USB paths against the same in-process ModuleServer, whose port
''' is put into the ULTRA_MODULE_PORT environment variable before the form opens. The serial test
''' bridges a pseudo-terminal to that port with an external process, which Dispose kills only after
''' the base cleanup has disconnected the form.
''' </summary>
Public Class SerialUsbTests
    Inherits FormTest

    Private line As Process

    Public Sub New()
        StartModule()
        Environment.SetEnvironmentVariable("ULTRA_MODULE_PORT", port)
        Open()
    End Sub

    <Fact>
    Public Sub ConnectOverRs232ListsTheCardAndSavesASchedule()
        ' The serial line: a pseudo-terminal whose far end is the module stand-in.
        Dim tty As String = Path.Combine(folder, "ttyULTRA")
        ' raw and echo=0 pass the bytes unchanged and keep commands from coming back as replies.
        line = Process.Start("socat", "pty,raw,echo=0,link=" & tty & " tcp:127.0.0.1:" & port)
        ' The link appears only once the process has made the pseudo-terminal.
        WaitFor(Function() File.Exists(tty))
        Find(Of RadioButton)("RadioButtonSerial").Checked = True
        Find(Of TextBox)("TextBoxCOMPort").Text = tty
        Connect()
        Assert.Equal({"A.MP3", "B.MP3", "C.MP3"}, List.Items.Cast(Of String)())
        Find(Of CheckBox)("CheckBoxSunday").Checked = True
        Click("ButtonSaveSettings")
        ' Sunday alone is mask 0001; the untouched times and interval boxes give "Once at 00:00".
        Assert.Equal("A.MP3 : Once at 00:00 on Sunday", List.Items(0))
    End Sub

    Private Sub ConnectUsb()
        Find(Of RadioButton)("RadioButtonUSB").Checked = True
        Connect()
        ' The driver fills the 256-character buffer the form hands it, NUL-terminated.
        Assert.Equal("USB-Device: ULTRA USB (stand-in)", Text("LabelUSB").TrimEnd(ChrW(0), " "c))
        Assert.Equal({"A.MP3", "B.MP3", "C.MP3"}, List.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ConnectOverUsbListsTheCard()
        ConnectUsb()
    End Sub

    <Fact>
    Public Sub LosingTheUsbLinkResetsTheForm()
        ConnectUsb()
        ' Stopping the server closes its connections, which the form must notice during pumped
        ' ticks.
        server.Stop()
        WaitFor(Function() Text("LabelStatus") = "Status: Not connected!")
        Assert.Equal("USB-Device: ---", Text("LabelUSB"))
        Assert.Equal(0, List.Items.Count)
    End Sub

    <Fact>
    Public Sub DisconnectOverUsbResetsTheFormAndConnectWorksAgain()
        ConnectUsb()
        Click("ButtonCOMDisconnect")
        Ticks()
        Assert.Equal("Status: Not connected!", Text("LabelStatus"))
        Assert.Equal("USB-Device: ---", Text("LabelUSB"))
        ConnectUsb()
    End Sub

    <Fact>
    Public Sub UsbConnectWithNoModuleStaysNotConnected()
        server.Stop()
        Find(Of RadioButton)("RadioButtonUSB").Checked = True
        Click("ButtonCOMConnect")
        ' With no server listening, connect must fail, and no tick may show a device.
        Ticks()
        Assert.Equal("Status: Not connected!", Text("LabelStatus"))
        Assert.Equal("USB-Device: ---", Text("LabelUSB"))
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        ' Killed after the base Dispose, so the form disconnects while the line still exists.
        If line IsNot Nothing AndAlso Not line.HasExited Then line.Kill()
    End Sub

End Class
