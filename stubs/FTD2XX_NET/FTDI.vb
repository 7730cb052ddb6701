Imports SabreTools.Hashing

''' <summary>
''' Stand-in for FTDI's managed D2XX driver (namespace FTD2XX_NET), which runs only on Windows
''' through FTD2XX.DLL: one board described "MC_PLM" is attached, and it answers the frames that
''' PLM configurator writes. Only the members that the program calls are here.
''' </summary>
Public Class FTDI
    Public Enum FT_STATUS
        FT_OK
        FT_DEVICE_NOT_FOUND
        FT_DEVICE_NOT_OPENED
        FT_DEVICE_NOT_OPENED_FOR_ERASE
        FT_DEVICE_NOT_OPENED_FOR_WRITE
        FT_EEPROM_ERASE_FAILED
        FT_EEPROM_NOT_PRESENT
        FT_EEPROM_NOT_PROGRAMMED
        FT_EEPROM_READ_FAILED
        FT_EEPROM_WRITE_FAILED
        FT_FAILED_TO_WRITE_DEVICE
        FT_INSUFFICIENT_RESOURCES
        FT_INVALID_ARGS
        FT_INVALID_BAUD_RATE
        FT_INVALID_HANDLE
        FT_INVALID_PARAMETER
        FT_IO_ERROR
        FT_OTHER_ERROR
    End Enum

    Public Enum FT_PURGE
        FT_PURGE_RX = 1
        FT_PURGE_TX = 2
    End Enum

    Public Enum FT_DATA_BITS
        FT_BITS_8 = 8
    End Enum

    Public Enum FT_STOP_BITS
        FT_STOP_BITS_1
    End Enum

    Public Enum FT_PARITY
        FT_PARITY_NONE
    End Enum

    Public Enum FT_FLOW_CONTROL
        FT_FLOW_NONE
    End Enum

    Public Class FT_DEVICE_INFO_NODE
    End Class

    Private ReadOnly START_BYTES() As Byte = {1, 85, 170}
    Private boolOpen As Boolean = False
    ' Bytes the board has answered and the program has not read yet.
    Private ReadOnly ReceiveQueue As New List(Of Byte)
    ' What the board keeps: 8 bytes a configuration topic, and 4 bytes of line settings.
    Private ReadOnly Configurations As New Dictionary(Of Byte, Byte())
    Private LineSettings(3) As Byte

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return boolOpen
        End Get
    End Property

    Public Function GetDeviceList(devicelist As FT_DEVICE_INFO_NODE()) As FT_STATUS
        devicelist(0) = New FT_DEVICE_INFO_NODE
        Return FT_STATUS.FT_OK
    End Function

    Public Function OpenByDescription(description As String) As FT_STATUS
        If description <> "MC_PLM" Then Return FT_STATUS.FT_DEVICE_NOT_FOUND
        boolOpen = True
        Return FT_STATUS.FT_OK
    End Function

    Private Function OpenStatus() As FT_STATUS
        Return If(boolOpen, FT_STATUS.FT_OK, FT_STATUS.FT_DEVICE_NOT_OPENED)
    End Function

    Public Function SetBaudRate(baudRate As Integer) As FT_STATUS
        Return OpenStatus()
    End Function

    Public Function SetDataCharacteristics(dataBits As FT_DATA_BITS, stopBits As FT_STOP_BITS, parity As FT_PARITY) As FT_STATUS
        Return OpenStatus()
    End Function

    Public Function SetFlowControl(flowControl As FT_FLOW_CONTROL, xon As Integer, xoff As Integer) As FT_STATUS
        Return OpenStatus()
    End Function

    Public Function SetTimeouts(readTimeout As Integer, writeTimeout As Integer) As FT_STATUS
        Return OpenStatus()
    End Function

    Public Function SetCharacters(eventChar As Integer, eventCharEnable As Boolean, errorChar As Integer, errorCharEnable As Boolean) As FT_STATUS
        Return OpenStatus()
    End Function

    Public Function Purge(purgeMask As FT_PURGE) As FT_STATUS
        If boolOpen AndAlso (purgeMask And FT_PURGE.FT_PURGE_RX) <> 0 Then ReceiveQueue.Clear()
        Return OpenStatus()
    End Function

    Public Function ResetDevice() As FT_STATUS
        Return OpenStatus()
    End Function

    Public Function Close() As FT_STATUS
        Dim ftStatus As FT_STATUS = OpenStatus()
        boolOpen = False
        Return ftStatus
    End Function

    ''' <summary>
    ''' Hands the bytes to the board as one frame; its answer, if any, waits to be read.
    ''' </summary>
    Public Function Write(dataBuffer As Byte(), numBytesToWrite As Integer, ByRef numBytesWritten As UInt32) As FT_STATUS
        numBytesWritten = 0
        If Not boolOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        Dim frame As Byte() = dataBuffer.Take(numBytesToWrite).ToArray()
        numBytesWritten = CUInt(frame.Length)
        Dim data As Byte() = BoardAnswer(frame)
        If data IsNot Nothing Then
            Dim body As Byte() = New Byte() {1, frame(4), 0, CByte(data.Length)}.Concat(data).ToArray()
            ReceiveQueue.AddRange(START_BYTES.Concat(body).Concat(Checksum(body)))
        End If
        Return FT_STATUS.FT_OK
    End Function

    ''' <summary>
    ''' Reads what is waiting, up to numBytesToRead, and returns at once.
    ''' </summary>
    Public Function Read(dataBuffer As Byte(), numBytesToRead As UInt32, ByRef numBytesRead As UInt32) As FT_STATUS
        numBytesRead = 0
        If Not boolOpen Then Return FT_STATUS.FT_DEVICE_NOT_OPENED
        numBytesRead = CUInt(Math.Min(numBytesToRead, ReceiveQueue.Count))
        ReceiveQueue.CopyTo(0, dataBuffer, 0, CInt(numBytesRead))
        ReceiveQueue.RemoveRange(0, CInt(numBytesRead))
        Return FT_STATUS.FT_OK
    End Function

    ''' <summary>
    ''' The board's side: the data of its answer to a whole, rightly checksummed frame of a command
    ''' it knows, or Nothing when it stays silent.
    ''' </summary>
    Private Function BoardAnswer(frame As Byte()) As Byte()
        If frame.Length < 9 OrElse Not frame.Take(3).SequenceEqual(START_BYTES) OrElse frame(3) <> 1 Then Return Nothing
        Dim payloadLength As Integer = frame(5) * 256 + frame(6)
        If frame.Length <> 9 + payloadLength Then Return Nothing
        If Not frame.Skip(7 + payloadLength).SequenceEqual(Checksum(frame.Skip(3).Take(4 + payloadLength))) Then Return Nothing
        Dim payload As Byte() = frame.Skip(7).Take(payloadLength).ToArray()

        Select Case frame(4)
            Case 5 ' DEVICE_PRESENT
                If payloadLength = 0 Then Return {}
            Case 20 ' SET_CONFIGURATION: topic, then 8 bytes
                If payloadLength = 9 Then
                    Configurations(payload(0)) = payload.Skip(1).ToArray()
                    Return {}
                End If
            Case 36 ' GET_CONFIGURATION: topic
                If payloadLength = 1 Then
                    Return If(Configurations.ContainsKey(payload(0)), Configurations(payload(0)), New Byte(7) {})
                End If
            Case 18 ' SET_LINE_SETTINGS: 4 bytes
                If payloadLength = 4 Then
                    LineSettings = payload
                    Return {}
                End If
            Case 34 ' GET_LINE_SETTINGS
                If payloadLength = 0 Then Return LineSettings
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' CRC-16/ARC (reflected polynomial &amp;HA001, starting at zero), upper byte first: the
    ''' program's CRCLow, then CRCHigh. The library gives the lower byte first.
    ''' </summary>
    Private Shared Function Checksum(bytes As IEnumerable(Of Byte)) As Byte()
        Return HashTool.GetByteArrayHashArray(bytes.ToArray(), HashType.CRC16_ARC).Reverse().ToArray()
    End Function
End Class
