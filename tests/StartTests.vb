''' <summary>
''' Checks the form's start-up with no module running: the four fields read from the saved-fields
''' file, their defaults when the file is absent or cut short, which fields each interface choice
''' enables, and resolving a DNS name into the address field.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub StartShowsDefaultsSavedFieldsAndDefaultsForADamagedFile()
        Open()
        Assert.Equal("Status: Not connected!", Text("LabelStatus"))
        Assert.Equal("COM1", Text("TextBoxCOMPort"))
        Assert.Equal("115200", Text("TextBoxBaudrate"))
        form.Dispose()

        ' Lines in order: address, DNS name, COM port, baud rate.
        File.WriteAllText("last_ip_address.txt", "127.0.0.1" & vbCrLf & "localhost" & vbCrLf & "/dev/ttyS1" & vbCrLf & "9600" & vbCrLf)
        Open()
        Assert.Equal("127.0.0.1", Text("TextBoxIPAddress"))
        Assert.Equal("localhost", Text("TextBoxDNS"))
        Assert.Equal("/dev/ttyS1", Text("TextBoxCOMPort"))
        Assert.Equal("9600", Text("TextBoxBaudrate"))
        form.Dispose()

        ' A file cut short ends in the reader's catch, which puts back all four defaults.
        File.WriteAllText("last_ip_address.txt", "127.0.0.1" & vbCrLf & "localhost")
        Open()
        Assert.Equal("COM1", Text("TextBoxCOMPort"))
        Assert.Equal("branevio.example", Text("TextBoxDNS"))
    End Sub

    <Fact>
    Public Sub ChoosingTheInterfaceEnablesItsFields()
        Open()
        Find(Of RadioButton)("RadioButtonSerial").Checked = True
        ' Order: address, DNS name, TCP port, DNS-to-IP button, COM port, baud rate; serial
        ' enables the last two, LAN the first four, USB none.
        Assert.Equal({False, False, False, False, True, True}, Fields())
        Find(Of RadioButton)("RadioButtonUSB").Checked = True
        Assert.Equal({False, False, False, False, False, False}, Fields())
        Find(Of RadioButton)("RadioButtonLAN").Checked = True
        Assert.Equal({True, True, True, True, False, False}, Fields())
    End Sub

    Private Function Fields() As Boolean()
        Return {Find(Of TextBox)("TextBoxIPAddress").Enabled, Find(Of TextBox)("TextBoxDNS").Enabled, Find(Of TextBox)("TextBoxTCPPort").Enabled,
                Find(Of Button)("ButtonDomainIP").Enabled, Find(Of TextBox)("TextBoxCOMPort").Enabled, Find(Of TextBox)("TextBoxBaudrate").Enabled}
    End Function

    <Fact>
    Public Sub DnsToIpResolvesTheDomain()
        Open()
        Find(Of TextBox)("TextBoxDNS").Text = "localhost"
        Click("ButtonDomainIP")
        ' localhost must come back as the IPv4 loopback address.
        Assert.Equal("127.0.0.1", Text("TextBoxIPAddress"))
    End Sub

End Class
