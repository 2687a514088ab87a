Imports BK1786BshortcutDetector

' The forms and the working folder are shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' All tests use the real frmMain and the program's user settings. The assembly attribute above
''' keeps them sequential, because a form left open or a setting changed by one test would otherwise
''' be seen by another.
''' </summary>
Public Class FrmMainTests
    ''' <summary>
    ''' Showing the form and pumping events once lets its load-time handlers fill the lists and read
    ''' the settings before the caller inspects the controls.
    ''' </summary>
    Private Shared Function ShowMain() As frmMain
        Dim form As New frmMain()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' Pumps the form's events, so its timers run, until the condition holds or 10 seconds pass.
    Friend Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        ' The deadline is wall-clock time, so a stalled serial exchange can block a test for at
        ' most about 10 seconds.
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        ' The condition is checked once more after the loop, so a timeout returns False instead of
        ' throwing, and callers wrap the result in Assert.True.
        Return condition()
    End Function

    <Fact>
    Public Sub StartShowsListsSavedSettingsAndStatus()
        ' The built program is launched under mono from the test output folder to check that it
        ' starts on its own.
        Dim program As Process = Process.Start("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BK1786BshortcutDetector.exe"))
        ' If the process is still running after 3 seconds, it did not fail during start-up.
        Assert.False(program.WaitForExit(3000)) ' still running: its main form is up
        program.Kill()
        ' The settings are set before the form is created, so they show whether the form applies
        ' them to its controls.
        Global.BK1786BshortcutDetector.My.Settings.COM = 3
        Global.BK1786BshortcutDetector.My.Settings.BAUD = 19200
        Global.BK1786BshortcutDetector.My.Settings.ADDRESS = 12
        Global.BK1786BshortcutDetector.My.Settings.soundEnabled = True
        Using form As frmMain = ShowMain()
            ' The port list holds 255 entries, and the last one, at index 254, is COM255.
            Assert.Equal(255, form.cmbCOM.Items.Count)
            Assert.Equal("COM255", form.cmbCOM.Items(254))
            Assert.Equal({"4800", "9600", "19200", "38400"}, form.cmbBAUD.Items.Cast(Of String)())
            Assert.Equal("COM3", form.cmbCOM.Text)
            Assert.Equal("19200", form.cmbBAUD.Text)
            Assert.Equal("12", form.inpAddress.Text)
            Assert.True(form.chkSoundAlert.Checked)
            Assert.Equal("Not connected", form.lblConnectionStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ValidInputsMarksEachWrongSetting()
        Using form As frmMain = ShowMain()
            form.cmbCOM.SelectedIndex = 0
            form.cmbBAUD.SelectedIndex = 0
            ' An address of 255 is accepted and 256 is not, so the accepted range ends at the
            ' largest value one byte holds.
            form.inpAddress.Text = "255"
            Assert.True(form.validInputs())

            form.inpAddress.Text = "256"
            Assert.False(form.validInputs())
            Assert.NotEqual("", form.ErrorProvider1.GetError(form.inpAddress))
            form.inpAddress.Text = "abc"
            Assert.False(form.validInputs())

            form.inpAddress.Text = "0"
            ' Setting SelectedIndex to -1 clears both selections. The address error disappears
            ' once a valid "0" is entered, so each call sets or clears each field's error anew.
            form.cmbCOM.SelectedIndex = -1
            form.cmbBAUD.SelectedIndex = -1
            Assert.False(form.validInputs())
            Assert.NotEqual("", form.ErrorProvider1.GetError(form.cmbCOM))
            Assert.NotEqual("", form.ErrorProvider1.GetError(form.cmbBAUD))
            Assert.Equal("", form.ErrorProvider1.GetError(form.inpAddress))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSavesSettingsForTheNextStart()
        ' This form is not wrapped in Using, because Close is the step under test and is what
        ' saves the settings.
        Dim form As frmMain = ShowMain()
        form.cmbCOM.SelectedItem = "COM7"
        form.cmbBAUD.SelectedItem = "38400"
        form.inpAddress.Text = "42"
        form.chkSoundAlert.Checked = False
        form.Close()
        ' Reload drops the in-memory values and rereads the stored ones, so the second form shows
        ' only what was actually persisted.
        Global.BK1786BshortcutDetector.My.Settings.Reload()
        Using again As frmMain = ShowMain()
            Assert.Equal("COM7", again.cmbCOM.Text)
            Assert.Equal("38400", again.cmbBAUD.Text)
            Assert.Equal("42", again.inpAddress.Text)
            Assert.False(again.chkSoundAlert.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub FrameChecksumAndValidity()
        Using form As New frmMain()
            ' The checksum here covers a header of 170 and command 49 with every other byte zero:
            ' 170 + 49 = 219. A value of 218 in byte 25 must be rejected.
            Dim frame(26) As Byte
            frame(0) = 170
            frame(2) = 49
            Assert.Equal(219, form.calcCheckSum(frame))
            frame(25) = 219
            Assert.True(form.isDataValid(frame))
            frame(25) = 218
            Assert.False(form.isDataValid(frame))
            ' The same bytes copied into a 26-element array, with the correct checksum, are still
            ' expected to fail, so the test also pins the array length isDataValid accepts.
            Dim shortFrame(25) As Byte
            Array.Copy(frame, shortFrame, 26)
            shortFrame(25) = 219
            Assert.False(form.isDataValid(shortFrame))
        End Using
    End Sub
End Class
