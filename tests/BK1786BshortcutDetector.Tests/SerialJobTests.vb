Imports BK1786BshortcutDetector

' Starts the BK1786B stand-in on the far end of a pseudo-terminal pair whose near end is linked as
' COM7 in a folder of its own, which becomes the working folder, so the program's port COM7 opens it.
Public Class DeviceFixture
    Implements IDisposable

    ''' <summary>
    ''' The original working folder is kept so Dispose can restore it, because changing the working
    ''' folder affects the whole test process.
    ''' </summary>
    Private ReadOnly testFolder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' A new GUID-named folder keeps the COM7 and device links from clashing with leftovers from
    ''' earlier runs.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "bk1786b-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly socat As Process
    Public ReadOnly Device As Process

    Public Sub New()
        IO.Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        ' The raw and echo=0 options pass bytes through unchanged and stop a request from being
        ' echoed back to the side that sent it.
        Dim start As New ProcessStartInfo("socat", "pty,raw,echo=0,link=COM7 pty,raw,echo=0,link=device")
        start.WorkingDirectory = folder
        start.UseShellExecute = False
        socat = Process.Start(start)
        ' The device process opens the "device" link, so it starts only after socat has created
        ' that link.
        FrmMainTests.WaitFor(Function() IO.File.Exists(IO.Path.Combine(folder, "device")))
        ' The port path is relative to the shared folder. Address 0 matches what Connected types
        ' into inpAddress.
        start = New ProcessStartInfo("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BK1786B.exe") & " device 0")
        start.WorkingDirectory = folder
        start.UseShellExecute = False
        ' Standard input and output are redirected so Type can send the on, off, short and clear
        ' lines and read the status line printed after each one.
        start.RedirectStandardInput = True
        start.RedirectStandardOutput = True
        Device = Process.Start(start)
        ' Reading this line blocks until the device has opened its end of the pair.
        Device.StandardOutput.ReadLine() ' the greeting comes once the port is open
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Device.Kill()
        socat.Kill()
        ' Both processes are waited for before the folder is deleted, so their links are no longer
        ' in use.
        Device.WaitForExit()
        socat.WaitForExit()
        Environment.CurrentDirectory = testFolder
        IO.Directory.Delete(folder, True)
    End Sub
End Class

''' <summary>
''' The class fixture gives every test in this class one shared device process, so device state
''' carries over between tests.
''' </summary>
Public Class SerialJobTests
    Implements IClassFixture(Of DeviceFixture)

    Private ReadOnly device As DeviceFixture

    Public Sub New(device As DeviceFixture)
        Me.device = device
    End Sub

    ''' <summary>
    ''' Reading the single status line that follows each command keeps the device's output from
    ''' piling up. It also means the command has been applied before the form's next poll.
    ''' </summary>
    Private Sub Type(command As String)
        device.Device.StandardInput.WriteLine(command)
        device.Device.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' A baud rate of 4800 matches the rate the device opens its port at.
    ''' </summary>
    Private Function Connected() As frmMain
        Dim form As New frmMain()
        form.Show()
        form.cmbCOM.SelectedItem = "COM7"
        form.cmbBAUD.SelectedItem = "4800"
        form.inpAddress.Text = "0"
        form.cmdConnect.PerformClick()
        Assert.True(FrmMainTests.WaitFor(Function() form.lblConnectionStatus.Text = "Connected!"))
        Return form
    End Function

    <Fact>
    Public Sub ConnectReachesTheDevice()
        Using form As frmMain = Connected()
            Assert.True(form.SerialPort1.IsOpen)
            Assert.Equal("Disconnect", form.cmdConnect.Text)
            Assert.True(form.tmrReader.Enabled)
            Assert.False(form.tmrConnectionAttempts.Enabled)
        End Using
        ' With an earlier reply left unread, a request must still get its own reply.
        Using form As New frmMain()
            ' The port is opened directly, without the Connect button, so no timer polls and the
            ' stray reply stays unread.
            form.SerialPort1.PortName = "COM7"
            form.SerialPort1.Open()
            Dim request(25) As Byte
            request(0) = 170
            request(2) = 38
            ' The checksum for command 38 with every other byte zero is 170 + 38 = 208, so the
            ' device accepts the request and replies.
            request(25) = 208
            form.SerialPort1.Write(request, 0, 26)
            Threading.Thread.Sleep(300)
            request(2) = 49
            request(25) = 219
            ' The device copies the first three request bytes into its reply, so byte 2 being 49
            ' proves sendRequest returned the reply to its own request, not the leftover reply to
            ' command 38.
            Dim reply As Byte() = form.sendRequest(request)
            Assert.True(form.isDataValid(reply))
            Assert.Equal(49, reply(2))
        End Using
    End Sub

    <Fact>
    Public Sub MonitorFollowsOutputAndShortcut()
        Using form As frmMain = Connected()
            form.chkSoundAlert.Checked = True
            Type("on")
            ' With the output on and no short, the device's byte 9 is 4 Or 1 = 5 (constant
            ' voltage). After "short" it becomes 8 Or 1 = 9 (constant current), which the form
            ' shows as a shortcut.
            Assert.True(FrmMainTests.WaitFor(Function() form.lblOutput.Text = " ON"))
            Assert.Equal("NO", form.lblShortCut.Text)
            Type("short")
            Assert.True(FrmMainTests.WaitFor(Function() form.lblShortCut.Text = "YES"))
            Assert.Equal(Color.Red, form.lblShortCut.ForeColor)
            Type("clear")
            Assert.True(FrmMainTests.WaitFor(Function() form.lblShortCut.Text = "NO"))
            ' The test ends with the output off and the short cleared, leaving the shared device
            ' in its starting state for the next test.
            Type("off")
            Assert.True(FrmMainTests.WaitFor(Function() form.lblOutput.Text = "OFF"))
            ' An address typed above 255 while polling must not throw from the timer.
            form.inpAddress.Text = "300"
            ' Events are pumped for half a second, so several reader timer ticks run with the
            ' invalid address.
            Dim pumpUntil As Date = Date.Now.AddSeconds(0.5)
            FrmMainTests.WaitFor(Function() Date.Now > pumpUntil)
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectStopsAndResets()
        Using form As frmMain = Connected()
            ' The test waits for a first poll to replace "N/A", so the reset checked below is a
            ' real change.
            Assert.True(FrmMainTests.WaitFor(Function() form.lblOutput.Text <> "N/A"))
            form.cmdConnect.PerformClick()
            Assert.False(form.SerialPort1.IsOpen)
            Assert.False(form.tmrReader.Enabled)
            Assert.Equal("N/A", form.lblOutput.Text)
            Assert.Equal("N/A", form.lblShortCut.Text)
            Assert.Equal("Not connected", form.lblConnectionStatus.Text)
            Assert.Equal("Connect", form.cmdConnect.Text)
        End Using
    End Sub
End Class
