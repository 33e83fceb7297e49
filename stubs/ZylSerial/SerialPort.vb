' Stand-in for ZylSoft.Serial's SerialPort component, which no registry serves. It holds only the
' members that BeldeLio calls, and does the real input and output on the tty of a port found in the
' folder named by SETUPAPI_DEVICE_DIR (see stubs/setupapi): an entry "... (COM3)" is a link to the
' tty of COM3. Line settings are kept but not applied, since a pseudo-terminal ignores them.
Imports System.ComponentModel
Imports System.IO
Imports Mono.Unix
Imports Mono.Unix.Native

''' <summary>
''' Only the one value each of these enumerations needs is defined here, while the library's own
''' enumerations of baud rates, data widths, stop bits, parity and flow control list other settings
''' as well.
''' </summary>
Public Enum SerialBaudRate As UInteger
    Baud19200 = 19200
End Enum

Public Enum SerialDataWidth
    Bits8 = 8
End Enum

Public Enum SerialStopBits
    One = 0
End Enum

Public Enum SerialParityBits
    None = 0
End Enum

Public Enum SerialHardwareFlowControl
    None = 0
End Enum

Public Enum SerialSoftwareFlowControl
    None = 0
End Enum

''' <summary>COMn has the value n; 0 names no port.</summary>
Public Enum SerialCommPort
    None = 0
End Enum

Public Class SerialPort
    Inherits Component

    Private tty As UnixStream

    Public Shared Property UnlockKey As String

    Public Property AutoReceive As Boolean
    Public Property AutoReconnect As Boolean
    Public Property AutoReconnectCheckInterval As Integer
    Public Property BaudRate As SerialBaudRate
    Public Property CloseWhenLineStatusIsZero As Boolean
    Public Property CustomBaudRate As UInteger
    Public Property CustomPortName As String
    Public Property DataWidth As SerialDataWidth
    Public Property Delay As Integer
    Public Property DiscardNulls As Boolean
    Public Property DsrSensitivity As Boolean
    Public Property EnableDtrOnOpen As Boolean
    Public Property EnableRtsOnOpen As Boolean
    Public Property EofChar As UInteger
    Public Property ErrorChar As UInteger
    Public Property EvtChar As UInteger
    Public Property HardwareFlowControl As SerialHardwareFlowControl
    Public Property IdleInterval As Integer
    Public Property InputBuffer As Integer
    Public Property Interval As Integer
    Public Property LogDateTime As Boolean
    Public Property LogFile As String
    Public Property LogInput As Boolean
    Public Property MaxLineLength As Integer
    Public Property MinCheckDisconnectedInterval As Integer
    Public Property NeedSynchronization As Boolean
    Public Property NewLine As String
    Public Property OutputBuffer As Integer
    Public Property PacketSize As UInteger
    Public Property ParityBits As SerialParityBits
    Public Property ParityCheck As Boolean
    Public Property Port As SerialCommPort
    Public Property Priority As Threading.ThreadPriority
    Public Property ReadIntervalTimeout As UInteger
    Public Property ReadTotalTimeoutConstant As UInteger
    Public Property ReadTotalTimeoutMultiplier As UInteger
    Public Property ReplaceParityErrors As Boolean
    Public Property SkipSetupFailed As Boolean
    Public Property SoftwareFlowControl As SerialSoftwareFlowControl
    Public Property StopBits As SerialStopBits
    Public Property TxContinueOnXoff As Boolean
    Public Property WriteTotalTimeoutConstant As Integer
    Public Property WriteTotalTimeoutMultiplier As Integer
    Public Property XoffChar As UInteger
    Public Property XoffLim As UShort
    Public Property XonChar As UInteger
    Public Property XonLim As UShort

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>"COM3" gives port 3.</summary>
    Public Shared Function StringToSerialCommPort(name As String) As SerialCommPort
        Return CType(Integer.Parse(name.Trim().Substring(3)), SerialCommPort)
    End Function

    Public Sub Open()
        Close()
        Dim suffix As String = "(COM" & CInt(Port) & ")"
        Dim folder As String = Environment.GetEnvironmentVariable("SETUPAPI_DEVICE_DIR")
        If folder IsNot Nothing AndAlso Directory.Exists(folder) Then
            For Each entry In Directory.GetFileSystemEntries(folder)
                If entry.EndsWith(suffix, StringComparison.OrdinalIgnoreCase) Then
                    Dim fd As Integer = Syscall.open(entry, OpenFlags.O_RDWR Or OpenFlags.O_NOCTTY Or OpenFlags.O_NONBLOCK)
                    If fd >= 0 Then
                        tty = New UnixStream(fd, True)
                        Return
                    End If
                End If
            Next
        End If
        Throw New IOException("COM" & CInt(Port) & " cannot be opened")
    End Sub

    Public Sub Close()
        If tty IsNot Nothing Then tty.Close()
        tty = Nothing
    End Sub

    Public Function IsConnected() As Boolean
        Return tty IsNot Nothing
    End Function

    ''' <summary>Discards whatever has arrived and not been read.</summary>
    Public Sub ClearInputBuffer()
        Dim buffer(255) As Byte
        While WaitForInput(0)
            If tty.Read(buffer, 0, buffer.Length) <= 0 Then Exit While
        End While
    End Sub

    ''' <summary>Nothing to discard: SendByteArray writes straight to the tty.</summary>
    Public Sub ClearOutputBuffer()
    End Sub

    Public Sub SendByteArray(bytes As Byte(), count As Integer)
        OpenTty().Write(bytes, 0, count)
    End Sub

    ''' <summary>
    ''' Waits up to timeoutMs for count bytes. Returns Nothing when none came, else those that came.
    ''' </summary>
    Public Function ReadBytes(count As Integer, timeoutMs As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim received As Integer = 0
        Dim deadline As Date = Date.UtcNow.AddMilliseconds(timeoutMs)
        While received < count AndAlso WaitForInput(Math.Max(0, CInt((deadline - Date.UtcNow).TotalMilliseconds)))
            Dim n As Integer = tty.Read(buffer, received, count - received)
            If n <= 0 Then Exit While
            received += n
        End While
        If received = 0 Then Return Nothing
        ReDim Preserve buffer(received - 1)
        Return buffer
    End Function

    Private Function WaitForInput(timeoutMs As Integer) As Boolean
        Dim fds As Pollfd() = {New Pollfd With {.fd = OpenTty().Handle, .events = PollEvents.POLLIN}}
        Return Syscall.poll(fds, 1UI, timeoutMs) > 0
    End Function

    Private Function OpenTty() As UnixStream
        If tty Is Nothing Then Throw New InvalidOperationException("the port is not open")
        Return tty
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        Close()
        MyBase.Dispose(disposing)
    End Sub
End Class
