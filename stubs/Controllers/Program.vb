' Stand-in for the two controllers of the test stand (a device, not rebuilt): the heating
' controller (unit 1) and the load-cell controller (unit 2), served as Modbus TCP on 127.0.0.1.
' Function 3 reads holding registers, function 6 writes one; written values are kept and read
' back. Temperatures are in tenths, the alarm is off, the control output follows the motor
' switch, and once the force limit is written the load-cell force rises steadily from 0.
' Usage: mono Controllers.exe <port> [force rise in tenths per second, default 5]
Module Program
    Sub Main(ByVal args As String())
        Dim server As New ControllerStandIn(CInt(args(0)), If(args.Length > 1, CDbl(args(1)), 5))
        server.Start()
        Console.WriteLine("Controllers stand-in serving Modbus TCP on 127.0.0.1:" & server.Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

Public Class ControllerStandIn
    ' Holding registers, the same numbers as in src/modController.vb
    Const regPV1 As Integer = 1
    Const regPV2 As Integer = 2
    Const regPV1LoadCell As Integer = 3
    Const regSV As Integer = 10
    Const regControlOut As Integer = 31
    Const regMotorON As Integer = 32

    Private ReadOnly registers As New Dictionary(Of Integer, Integer)   ' key: unit * 65536 + register
    Private ReadOnly forceRate As Double
    Private ReadOnly listener As Net.Sockets.TcpListener
    Private forceStart As Date = Date.MinValue

    Public Sub New(ByVal port As Integer, ByVal rate As Double)
        forceRate = rate
        listener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, port)
        registers(1 * 65536 + regPV1) = 230             ' heater temperature 23.0 °C
        registers(1 * 65536 + regPV2) = 215             ' product temperature 21.5 °C
        registers(1 * 65536 + regSV) = 230              ' heating set value 23.0 °C
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        listener.Start()
        Dim accept As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                        Dim worker As New Threading.Thread(Sub() Serve(client))
                        worker.IsBackground = True
                        worker.Start()
                    Loop
                Catch ex As Exception
                End Try
            End Sub)
        accept.IsBackground = True
        accept.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Function ReadRegister(ByVal unit As Integer, ByVal register As Integer) As Integer
        If register = regPV1LoadCell And unit = 2 Then
            If forceStart = Date.MinValue Then Return 0
            Return CInt(Math.Min(1200, (Now - forceStart).TotalSeconds * forceRate))
        End If
        If register = regControlOut Then register = regMotorON
        Dim value As Integer = 0
        registers.TryGetValue(unit * 65536 + register, value)
        Return value
    End Function

    ' Answers requests until the client closes the link.
    Private Sub Serve(ByVal client As Net.Sockets.TcpClient)
        Using client
            Dim stream As Net.Sockets.NetworkStream = client.GetStream()
            Dim request(259) As Byte
            Do
                If Not ReadFully(stream, request, 0, 7) Then Exit Do
                Dim length As Integer = CInt(request(4)) << 8 Or request(5)
                If length < 2 OrElse length > 253 OrElse Not ReadFully(stream, request, 7, length - 1) Then Exit Do
                Dim unit As Integer = request(6)
                Dim code As Byte = request(7)
                Dim register As Integer = CInt(request(8)) << 8 Or request(9)
                Dim value As Integer = CInt(request(10)) << 8 Or request(11)
                Dim pdu As New List(Of Byte) From {code}
                SyncLock registers
                    If unit <> 1 And unit <> 2 Then
                        pdu = New List(Of Byte) From {CByte(code Or &H80), 11}
                    ElseIf code = 3 And value >= 1 And value <= 125 Then
                        pdu.Add(CByte(2 * value))
                        For i = 0 To value - 1
                            Dim word As Integer = ReadRegister(unit, register + i)
                            pdu.Add(CByte(word >> 8))
                            pdu.Add(CByte(word And &HFF))
                        Next
                    ElseIf code = 6 Then
                        registers(unit * 65536 + register) = value
                        If unit = 2 And register = regSV Then forceStart = Now
                        pdu.AddRange(New Byte() {request(8), request(9), request(10), request(11)})
                    Else
                        pdu = New List(Of Byte) From {CByte(code Or &H80), 1}
                    End If
                End SyncLock
                Dim answer As New List(Of Byte) From {request(0), request(1), 0, 0, 0, CByte(pdu.Count + 1), request(6)}
                answer.AddRange(pdu)
                stream.Write(answer.ToArray(), 0, answer.Count)
            Loop
        End Using
    End Sub

    Private Shared Function ReadFully(ByVal stream As Net.Sockets.NetworkStream, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Boolean
        While count > 0
            Dim read As Integer
            Try
                read = stream.Read(buffer, offset, count)
            Catch ex As IO.IOException
                Return False
            End Try
            If read = 0 Then Return False
            offset += read
            count -= read
        End While
        Return True
    End Function
End Class
