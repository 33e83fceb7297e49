' A plain stand-in for the speed-correction unit, which can't be had here. It serves seven-byte
' frames on a tty, such as one end of a pseudo-terminal pair that socat links to the program's
' port. Usage: Unit.exe TTY FIRMWARE STATUS IGNITION, for example Unit.exe /tmp/unit 300 1 0.
Imports Mono.Unix
Imports Mono.Unix.Native

Public Module Device
    Public FirmwareNo As Integer = 300
    ''' <summary>Stored-settings status: 0 valid, 1 initial, 2 pack bad, 3 diameter bad.</summary>
    Public Status As Integer = 1
    Public IgnitionOn As Boolean = False
    Public Pack As Integer = 0
    Public Ratio As Integer = 0

    Sub Main(args As String())
        FirmwareNo = CInt(args(1))
        Status = CInt(args(2))
        IgnitionOn = args(3) <> "0"
        Serve(args(0), AddressOf Answer)
    End Sub

    ''' <summary>Reads requests from the tty and writes answer's reply to each, until the tty closes.</summary>
    Public Sub Serve(ttyPath As String, answer As Func(Of Byte(), Byte()))
        Using tty As New UnixStream(Syscall.open(ttyPath, OpenFlags.O_RDWR Or OpenFlags.O_NOCTTY), True)
            Dim request(6) As Byte
            Do
                Dim received As Integer = 0
                While received < 7
                    Dim n As Integer = tty.Read(request, received, 7 - received)
                    If n <= 0 Then Return
                    received += n
                End While
                Dim reply As Byte() = answer(request)
                If reply IsNot Nothing Then tty.Write(reply, 0, reply.Length)
            Loop
        End Using
    End Sub

    ''' <summary>The unit's reply to a request: probe (00), read (01) or write (02).</summary>
    Public Function Answer(request As Byte()) As Byte()
        Dim sum As Integer = 0
        For Each b In request
            sum += b
        Next
        If request(0) <> &H5A OrElse (sum And &HFF) <> 0 Then Return Frame(&H80 Or request(1), 1)
        Select Case request(1)
            Case 0
                Return Frame(0, FirmwareNo >> 8, FirmwareNo, Status, If(IgnitionOn, 1, 0))
            Case 1
                Return Frame(1, Pack >> 8, Pack, Ratio >> 8, Ratio)
            Case 2
                If IgnitionOn Then Return Frame(&H82, 4)
                Pack = request(2) * 256 + request(3)
                Ratio = request(4) * 256 + request(5)
                Status = 0
                Return Frame(2)
            Case Else
                Return Frame(&H80 Or request(1), 1)
        End Select
    End Function

    ''' <summary>A reply: A5, the command byte, up to four data bytes (low eight bits of each) and the checksum.</summary>
    Public Function Frame(ParamArray body As Integer()) As Byte()
        Dim reply(6) As Byte
        reply(0) = &HA5
        Dim sum As Integer = &HA5
        For i = 0 To body.Length - 1
            reply(i + 1) = CByte(body(i) And &HFF)
            sum += reply(i + 1)
        Next
        reply(6) = CByte((256 - (sum And &HFF)) And &HFF)
        Return reply
    End Function
End Module
