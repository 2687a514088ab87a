' Monitors a serial device, showing whether its output is on and whether it reports overcurrent.
' Connect opens the port and starts tmrConnectionAttempts, which sends a check frame every second
' until a valid reply arrives, then hands over to tmrReader, which polls the output status on each
' tick. Every exchange goes through buildFrame, sendRequest and isDataValid, and calcCheckSum is
' shared by the frame builder and the validator. Settings are loaded at startup and saved on close
' only when validInputs passes.
Imports System.IO.Ports

Public Class frmMain
    Dim attemptsCount As Integer = 0
    ''' <summary>
    ''' Set when an alert beep has been started, so tmrReader_Tick starts no further beep until the
    ''' beep thread or a cleared overcurrent resets it.
    ''' </summary>
    Dim shortcutOccured As Boolean = False
    ''' <summary>
    ''' Keeps savesettings from doing anything until frmMain_Load has filled the lists and loaded
    ''' the stored settings.
    ''' </summary>
    Dim enableSave As Boolean = False

    Private Sub loadSettings()
        With My.Settings
            ' COM is stored as a number, so 3 selects "COM3". BAUD must match one of the list
            ' strings or nothing is selected.
            Me.cmbCOM.SelectedItem = "COM" & CStr(.COM)
            Me.cmbBAUD.SelectedItem = CStr(.BAUD)
            Me.inpAddress.Text = .ADDRESS
            Me.chkSoundAlert.Checked = .soundEnabled

        End With
    End Sub
    Private Sub savesettings()
        Dim dummy As Integer
        If enableSave Then
            With My.Settings
                ' The list starts with "COM1" at index 0, so index 2 ("COM3") stores 3, which
                ' loadSettings turns back into "COM3".
                If Me.cmbCOM.SelectedIndex > -1 Then .COM = Me.cmbCOM.SelectedIndex + 1
                If Integer.TryParse(Me.cmbBAUD.Text, dummy) Then
                    .BAUD = dummy
                End If
                ' Non-numeric text or a number outside 0..255 leaves the stored address unchanged.
                If Integer.TryParse(Me.inpAddress.Text, dummy) Then
                    If (dummy > -1 And dummy < 256) Then
                        .ADDRESS = CByte(dummy)
                    End If
                End If
                .soundEnabled = Me.chkSoundAlert.Checked
            End With
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Me.validInputs Then
            Dim myResponse As Integer
            myResponse = MsgBox("One or more settings are not valid. You can continue closing this program but the settings won't be saved. Do you want to cancel the closing of this program to correct the settings?",
                                MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3, "Close the program?")
            ' Only No lets the form close without saving. Yes and Cancel (the default button) both
            ' keep it open.
            If myResponse <> MsgBoxResult.No Then
                e.Cancel = True
            Else
                'abort save and close
            End If
        Else
            savesettings()
            My.Settings.Save()
        End If

    End Sub


    Private Function buildFrame(command As Byte, Optional byte4 As Integer = 0) As Byte()
        ' Declares indices 0..26, which is 27 bytes. Only 0..25 are sent, so index 26 stays 0.
        Dim newFrame(26) As Byte
        Dim N As Integer
        'empty all bytes to clean up
        For N = 0 To 25
            newFrame(N) = &H0
        Next
        'first byte is always header
        newFrame(0) = &HAA
        'Address is second byte (always)
        ' Text that is not a number from 0 to 255 leaves it 0 instead of overflowing.
        Byte.TryParse(Me.inpAddress.Text, newFrame(1))
        'command is third byte
        newFrame(2) = command
        ' byte4 must be 0..255, because CByte throws an OverflowException for anything else.
        newFrame(3) = CByte(byte4)
        ' For command 49 to address 0 the sum is 170 + 0 + 49 = 219, and that value becomes byte
        ' 25.
        Dim checksum As Integer = Me.calcCheckSum(newFrame)
        newFrame(25) = CByte(checksum)
        Return newFrame
    End Function
    Public Function sendRequest(requestFrame As Byte()) As Byte()
        Try
            Dim numBytes As Integer
            ' Dropping leftover input keeps the remains of an earlier reply from shifting the
            ' bytes of this one.
            SerialPort1.DiscardInBuffer()
            SerialPort1.Write(requestFrame, 0, 26)
            ' Every reply is 26 bytes; ReadByte waits up to ReadTimeout for each one to arrive.
            numBytes = 26
            ' This has the same 27-element size as buildFrame. The last slot is never read into,
            ' so a complete reply passes the 27-length test in isDataValid.
            Dim ReadData(numBytes) As Byte
            Dim N As Integer
            For N = 0 To numBytes - 1
                ReadData(N) = SerialPort1.ReadByte()
            Next
            Debug.Print(Me.ByteArrayToString(ReadData))
            Return ReadData
        Catch ex As Exception
            'for any reason, on error
            Dim errorByte(1) As Byte
            ' Any failure, such as a read timeout or a closed port, returns this 2-element array,
            ' which isDataValid rejects because of its length.
            errorByte(0) = &H0
            Return errorByte
        End Try
    End Function
    Public Function isDataValid(buffer As Byte()) As Boolean
        Dim result As Boolean = True
        ' fist test: length = 27 bytes
        If buffer.Length = 27 Then
            'is checksum the same as the last byte?
            Dim checksum As Integer = calcCheckSum(buffer)
            ' The reply's checksum is recomputed over bytes 0..24 and compared with the byte the
            ' device put at index 25.
            If checksum <> buffer(25) Then
                ' checksum not correct
                Debug.Print("invalid data: checksum is wrong")
                result = False
            End If
        Else
            result = False
            Debug.Print("invalid data: frame too short")
        End If
        Return result
    End Function

    Public Function bkCheckConnection() As Boolean
        Dim requestframe() As Byte = buildFrame(49)
        Dim resultFrame() As Byte = sendRequest(requestframe)
        ' Command 49 acts as a ping. Any reply that passes validation counts as connected,
        ' whatever its contents.
        If isDataValid(resultFrame) Then Return True Else Return False
    End Function
    Private Function bkCheckOutputs(ByRef overcurrent As Boolean, ByRef state As Boolean) As Boolean
        Dim requestframe() As Byte = buildFrame(38)
        Dim resultFrame() As Byte = sendRequest(requestframe)
        If isDataValid(resultFrame) Then
            ' In status byte 9, bit 3 (value 8) means overcurrent and bit 0 (value 1) means output
            ' on. For example, 9 sets both flags.
            Dim result As Byte = resultFrame(9)
            ' The flags are only ever set to True, never cleared, so callers must pass them in as
            ' False.
            If (result And 8) = 8 Then overcurrent = True
            If (result And 1) = 1 Then state = True
            Return True
        Else
            Return False
        End If
    End Function
    Public Function calcCheckSum(aFrame As Byte()) As Integer
        Dim total As Integer = 0
        Dim I As Integer
        ' Only bytes 0..24 are summed, so the checksum byte at 25 never counts toward itself. Mod
        ' 256 keeps the result within byte range.
        For I = 0 To 24
            total = total + aFrame(I)
        Next
        Return total Mod 256
    End Function

    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.lblConnectionStatus.Text = "Not connected"
        'assign the numbers to the COM-dropdown
        For I As Integer = 1 To 255
            ' Adding ports in order from 1 is what makes SelectedIndex + 1 equal the port number
            ' in savesettings.
            Me.cmbCOM.Items.Add("COM" & I)
        Next
        With Me.cmbBAUD.Items
            .Add("4800")
            .Add("9600")
            .Add("19200")
            .Add("38400")
        End With
        ' The lists must be filled first, because SelectedItem only selects an item that already
        ' exists.
        loadSettings()
        enableSave = True
    End Sub

    Private Sub cmdConnect_Click(sender As System.Object, e As System.EventArgs) Handles cmdConnect.Click
        If SerialPort1.IsOpen Then
            'already connected, close communication and disconnect
            Me.tmrConnectionAttempts.Enabled = False
            Me.tmrReader.Enabled = False
            SerialPort1.Close()
            Me.lblConnectionStatus.Text = "Not connected"
            Me.lblShortCut.Text = "N/A"
            Me.lblOutput.Text = "N/A"
            Me.cmdConnect.Text = "Connect"
        Else
            If Me.validInputs Then
                'settings are okay, try to connect
                With SerialPort1
                    .PortName = cmbCOM.Text
                    .Parity = IO.Ports.Parity.None
                    .BaudRate = Val(cmbBAUD.Text)
                    .DataBits = 8 ' hardwired to work with BK1786B
                    .DtrEnable = True
                    .StopBits = IO.Ports.StopBits.One
                End With
                Try
                    SerialPort1.Open()
                    ' The button keeps saying "Connect" until tmrConnectionAttempts gets a valid
                    ' reply and changes it to "Disconnect".
                    cmdConnect.Text = "Connect"
                    Me.Cursor = Cursors.WaitCursor
                    attemptsCount = 0
                    With Me.tmrConnectionAttempts
                        .Enabled = True
                        ' A 1 ms interval makes the first attempt run almost at once. The tick
                        ' handler then raises the interval to 1000.
                        .Interval = 1
                    End With
                Catch ex As Exception 'Situations where the serial port may have trouble opening including: trying to access a port already in use (by another program, or trying to open it 2x) and not specifying a port name before opening
                    MsgBox("An Error occured while connecting: " & ex.Message, MsgBoxStyle.Critical, "Error while connecting")
                End Try

            Else
                MsgBox("Some settings are wrong. Verify them first!", MsgBoxStyle.Information, "Invalid settings")
            End If
        End If
    End Sub

    Private Sub tmrReader_Tick(sender As System.Object, e As System.EventArgs) Handles tmrReader.Tick
        Dim overcurrent As Boolean = False
        Dim state As Boolean = False 'false=low, true=enabled
        If bkCheckOutputs(overcurrent, state) Then
            If overcurrent Then
                Me.lblShortCut.Text = "YES"
                Me.lblShortCut.ForeColor = Color.Red
                ' Ensures only one alert beep is started for each overcurrent episode.
                If Not shortcutOccured Then
                    If Me.chkSoundAlert.Checked Then
                        Application.DoEvents()
                        shortcutOccured = True
                        ' The beep runs on its own thread, so the 2-second Console.Beep does not
                        ' stall the form or its timers.
                        Dim soundThread As New System.Threading.Thread(AddressOf beep)
                        soundThread.Start()
                    End If
                End If
            Else
                Me.lblShortCut.Text = "NO"
                Me.lblShortCut.ForeColor = Color.Black
                shortcutOccured = False
            End If
            If state Then
                Me.lblOutput.Text = " ON"
            Else
                Me.lblOutput.Text = "OFF"
            End If
        End If
    End Sub

    Private Sub tmrConnectionAttempts_Tick(sender As System.Object, e As System.EventArgs) Handles tmrConnectionAttempts.Tick
        attemptsCount += 1
        ' Every attempt after the first waits one second.
        Me.tmrConnectionAttempts.Interval = 1000
        If bkCheckConnection() Then
            Me.tmrConnectionAttempts.Enabled = False
            Me.tmrReader.Enabled = True
            Me.lblConnectionStatus.Text = "Connected!"
            Me.cmdConnect.Text = "Disconnect"
            Me.Cursor = Cursors.Default
        Else
            ' The count includes the first tick, so the port is closed after the sixth failed
            ' attempt, about five seconds after the first.
            If attemptsCount > 5 Then
                Me.tmrConnectionAttempts.Enabled = False
                SerialPort1.Close()
                Me.lblConnectionStatus.Text = "Not connected"
                Me.Cursor = Cursors.Default
                MsgBox("Unable to establish a connection with the BK1786B. Check commununication settings", MsgBoxStyle.Information, "Unable to communicate")
            End If
        End If
    End Sub


    Public Function validInputs() As Boolean
        Dim dummy As Integer
        Dim result As Boolean = True
        ' Old marks are cleared first so only current problems show. All three fields are checked,
        ' so every invalid field is flagged at the same time.
        Me.ErrorProvider1.Clear()
        If Me.cmbCOM.SelectedIndex < 0 Then
            result = False
            Me.ErrorProvider1.SetError(Me.cmbCOM, "Select a valid COM port between 1 and 255")
        End If
        If Me.cmbBAUD.SelectedIndex < 0 Then
            result = False
            Me.ErrorProvider1.SetError(Me.cmbBAUD, "Select a valid BAUD rate from the list. The default is 4800")
        End If
        If Integer.TryParse(Me.inpAddress.Text, dummy) Then
            ' A number that parses but falls outside 0..255, such as 300, is rejected, because the
            ' address must fit in one frame byte.
            If (dummy < 0 Or dummy > 255) Then
                Me.ErrorProvider1.SetError(Me.inpAddress, "Select a valid unique address between 0 and 255")
                result = False
            End If
        Else
            Me.ErrorProvider1.SetError(Me.inpAddress, "Select a valid unique address between 0 and 255")
            result = False
        End If
        Return result

    End Function

    Public Function ByteArrayToString(ByVal byteArray As Byte()) As String
        ' Produces hyphen-separated hex pairs, for example "AA-00-31", for the debug output of
        ' each reply.
        Return BitConverter.ToString(byteArray)
    End Function
    'define thread for sound
    Private Sub beep()
        System.Console.Beep(4000, 2000)
        ' Clearing the flag here lets an overcurrent that is still present after the beep start a
        ' new beep on a later tick.
        shortcutOccured = False
    End Sub
End Class
