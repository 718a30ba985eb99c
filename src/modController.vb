''' <summary>
''' Link to the two controllers over Modbus TCP: unit 1 is the heating controller, unit 2 the
''' load-cell controller, and the channel argument of each routine is the unit id. Host and port
''' come from the ini file (section General). Reads use function 3 on one holding register, writes
''' function 6; a failed read or a missing link gives 65535.
''' </summary>
Module modController
    ' Holding registers; the device stand-in (stubs/Controllers) uses the same numbers.
    Const regPV1 As Integer = 1                                 ' Process value 1 (force in hundredths, old method)
    Const regPV2 As Integer = 2                                 ' Process value 2: product temperature in tenths
    Const regPV1LoadCell As Integer = 3                         ' Load-cell force in tenths
    Const regSV As Integer = 10                                 ' Set value: heating temperature, force limit in tenths
    Const regSensCorr1 As Integer = 20                          ' Sensor correction 1
    Const regSensCorr2 As Integer = 21                          ' Sensor correction 2
    Const regEV1 As Integer = 30                                ' Event 1 (alarm), 0 = OFF
    Const regControlOut As Integer = 31                         ' Control output (motor), 0 = OFF
    Const regMotorON As Integer = 32                            ' Motor switch

    Public Const intSensInvalid As Integer = 4001               ' Raw corrections 0..4000 are positive, 61536..65535 negative
    Public Const dblResistanceInvalid As Double = 100           ' The force is clamped to ±100, NaN marks a pass with no reading
    Public bolCh1 As Boolean = False                            ' Link open and heating controller answered

    Private tcpLink As Net.Sockets.TcpClient
    Private intTransaction As Integer

    ''' <summary>
    ''' Opens the link to General/Controller-Host and General/Controller-Port of the ini file.
    ''' </summary>
    Sub openController()
        Try
            tcpLink = New Net.Sockets.TcpClient()
            tcpLink.ReceiveTimeout = 1000
            tcpLink.SendTimeout = 1000
            If Not tcpLink.ConnectAsync(clsAppIni.WertLesen("General", "Controller-Host", "", 1024), CInt(clsAppIni.WertLesen("General", "Controller-Port", "0", 1024))).Wait(2000) Then
                tcpLink = Nothing
            End If
        Catch ex As Exception
            tcpLink = Nothing
        End Try
        bolCh1 = getSV(1) <> 65535
    End Sub

    Function getPV1(ByVal intChannel As Integer) As Integer
        Return readRegister(intChannel, regPV1)
    End Function
    Function getPV2(ByVal intChannel As Integer) As Integer
        Return readRegister(intChannel, regPV2)
    End Function
    Function getPV1LoadCell(ByVal intChannel As Integer) As Integer
        Return readRegister(intChannel, regPV1LoadCell)
    End Function
    Function getSV(ByVal intChannel As Integer) As Integer
        Return readRegister(intChannel, regSV)
    End Function
    Function getSensCorr1(ByVal intChannel As Integer) As Integer
        Return readRegister(intChannel, regSensCorr1)
    End Function
    Function getSensCorr2(ByVal intChannel As Integer) As Integer
        Return readRegister(intChannel, regSensCorr2)
    End Function
    Function getEV1(ByVal intChannel As Integer) As String
        Return onOff(readRegister(intChannel, regEV1))
    End Function
    Function getControlOut(ByVal intChannel As Integer) As String
        Return onOff(readRegister(intChannel, regControlOut))
    End Function
    Sub setSV(ByVal intChannel As Integer, ByVal intValue As Integer)
        modbusRequest(intChannel, 6, regSV, intValue)
    End Sub
    Sub setSensCorr1(ByVal intChannel As Integer, ByVal intValue As Integer)
        modbusRequest(intChannel, 6, regSensCorr1, intValue)
    End Sub
    Sub setMotorON(ByVal intChannel As Integer, ByVal intValue As Integer)
        modbusRequest(intChannel, 6, regMotorON, intValue)
    End Sub

    ''' <summary>
    ''' "OFF" for 0, "ON" for any other value, "****" for a failed read.
    ''' </summary>
    Private Function onOff(ByVal intValue As Integer) As String
        If intValue = 65535 Then
            Return "****"
        ElseIf intValue = 0 Then
            Return "OFF"
        End If
        Return "ON"
    End Function

    Private Function readRegister(ByVal intUnit As Integer, ByVal intRegister As Integer) As Integer
        Dim bytPdu() As Byte = modbusRequest(intUnit, 3, intRegister, 1)
        If bytPdu Is Nothing OrElse bytPdu.Length < 4 Then
            Return 65535
        End If
        Return CInt(bytPdu(2)) << 8 Or bytPdu(3)
    End Function

    ''' <summary>
    ''' Sends one request (register and value or count) and gives the answer's PDU, or Nothing when
    ''' the link is missing or fails, or the unit answers with an exception. A failed link is closed.
    ''' </summary>
    Private Function modbusRequest(ByVal intUnit As Integer, ByVal bytFunction As Byte, ByVal intRegister As Integer, ByVal intValue As Integer) As Byte()
        If tcpLink Is Nothing Then
            Return Nothing
        End If
        Try
            intTransaction = (intTransaction + 1) And &HFFFF
            intValue = intValue And &HFFFF
            Dim bytRequest() As Byte = {CByte(intTransaction >> 8), CByte(intTransaction And &HFF), 0, 0, 0, 6, CByte(intUnit),
                bytFunction, CByte(intRegister >> 8), CByte(intRegister And &HFF), CByte(intValue >> 8), CByte(intValue And &HFF)}
            Dim stream As Net.Sockets.NetworkStream = tcpLink.GetStream()
            stream.Write(bytRequest, 0, bytRequest.Length)
            Dim bytHeader() As Byte = readBytes(stream, 7)
            Dim bytPdu() As Byte = readBytes(stream, (CInt(bytHeader(4)) << 8 Or bytHeader(5)) - 1)
            If bytPdu(0) <> bytFunction Then
                Return Nothing
            End If
            Return bytPdu
        Catch ex As Exception
            tcpLink.Close()
            tcpLink = Nothing
            Return Nothing
        End Try
    End Function

    Private Function readBytes(ByVal stream As Net.Sockets.NetworkStream, ByVal intCount As Integer) As Byte()
        Dim bytData(intCount - 1) As Byte
        Dim intRead As Integer = 0
        While intRead < intCount
            Dim intNow As Integer = stream.Read(bytData, intRead, intCount - intRead)
            If intNow = 0 Then
                Throw New IO.EndOfStreamException()
            End If
            intRead += intNow
        End While
        Return bytData
    End Function
End Module
