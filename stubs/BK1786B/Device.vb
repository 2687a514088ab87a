' Stand-in for the BK1786B power supply, so the program can be tried without the device.
' Usage: BK1786B.exe <serial port> [address, default 0]
' It answers 26-byte frames for its address with a correct checksum: command 49 (model, software
' version, serial number) and command 38 (byte 9: bit 0 output on, bits 2 to 3 the mode, 01 constant
' voltage, 10 constant current). Lines typed on standard input change the state: on, off, short,
' clear. The device ends at the end of its input.
Module Device
    Dim outputOn As Boolean = False
    Dim shorted As Boolean = False
    Dim address As Byte = 0

    Sub Main(args As String())
        If args.Length > 1 Then address = CByte(args(1))
        Dim port As New IO.Ports.SerialPort(args(0), 4800)
        port.Open()
        Dim listener As New Threading.Thread(Sub() Listen(port))
        listener.IsBackground = True
        listener.Start()
        Console.WriteLine("BK1786B stand-in on " & args(0) & ", address " & address & ". Type on, off, short or clear.")
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Select Case line.Trim().ToLower()
                Case "on" : outputOn = True
                Case "off" : outputOn = False
                Case "short" : shorted = True
                Case "clear" : shorted = False
                Case Else : Console.WriteLine("Commands: on, off, short, clear")
            End Select
            Console.WriteLine("output " & If(outputOn, "on", "off") & ", mode " & If(State() And 8, "CC", "CV"))
            line = Console.ReadLine()
        Loop
        port.Close()
    End Sub

    ' Byte 9 of the reply to command 38. A short across the output pulls it into constant current.
    Function State() As Byte
        Dim mode As Byte = If(outputOn And shorted, CByte(8), CByte(4))
        Return mode Or If(outputOn, CByte(1), CByte(0))
    End Function

    Function CheckSum(frame As Byte()) As Byte
        Dim total As Integer = 0
        For I As Integer = 0 To 24
            total += frame(I)
        Next
        Return CByte(total Mod 256)
    End Function

    Sub Listen(port As IO.Ports.SerialPort)
        Dim request(25) As Byte
        Dim count As Integer = 0
        Do
            Dim received As Integer = port.ReadByte()
            ' A frame starts with the header &HAA; anything else before it is skipped.
            If count > 0 Or received = &HAA Then
                request(count) = CByte(received)
                count += 1
            End If
            If count = 26 Then
                count = 0
                If request(1) = address And request(25) = CheckSum(request) Then
                    Dim reply As Byte() = Answer(request)
                    If reply IsNot Nothing Then port.Write(reply, 0, 26)
                End If
            End If
        Loop
    End Sub

    Function Answer(request As Byte()) As Byte()
        Dim reply(25) As Byte
        Array.Copy(request, reply, 3)
        Select Case request(2)
            Case 49
                Text.Encoding.ASCII.GetBytes("1786B").CopyTo(reply, 3)
                reply(8) = 1 ' software version 1.0
                Text.Encoding.ASCII.GetBytes("SN00000001").CopyTo(reply, 10)
            Case 38
                reply(9) = State()
            Case Else
                Return Nothing
        End Select
        reply(25) = CheckSum(reply)
        Return reply
    End Function
End Module
