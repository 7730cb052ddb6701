' Talks to a board over an FTDI USB serial link using fixed-layout binary frames. Each request is
' START_BYTES, a four-byte header (a 1, a command code, then two bytes whose second equals the
' payload length), the payload, and a two-byte checksum over header and payload, low byte first.
' The command functions build frames as code page 1252 strings, send them with FTsendtoDevice, and
' read a reply of known length with FTreadfromDevice. Each reply is accepted only after its start
' bytes and checksum match, and the outcome is stored in boolDeviceConnected. FTopenDevice must
' have opened and configured FTDI1 before any command is sent, and every driver failure is shown
' through FTErrorTrapper.
Imports System.Text
Imports FTD2XX_NET

Module mdlCommands
    ''' <summary>
    ''' START_BYTES holds the three bytes of START_BYTES_ARRAY as code page 1252 text; replies are
    ''' compared with START_BYTES.
    ''' </summary>
    Public START_BYTES_ARRAY() As Byte = {1, 85, 170}
    Public START_BYTES As String = Encoding.GetEncoding(1252).GetString(START_BYTES_ARRAY)

    'Board constants for Function Settinig
    Public Const RESET_BOARD As Long = 1
    Public Const TEST_BOARD As Long = 2

    Public Const STOP_TEST_MODE As Long = 3
    Public Const START_TEST_MODE As Long = 4

    Public Const DEVICE_PRESENT As Long = 5
    Public Const GET_DATE_TEMP As Long = 6
    Public Const FIND_END_OF_DATA As Long = 7

    Public Const BUSY_ON As Long = 9
    Public Const BUSY_OFF As Long = 10

    Public Const CONSOLE_MODE As Long = 11

    'GPRS commands
    Public Const SET_BOARD_NAME As Long = 17
    Public Const SET_LINE_SETTINGS As Long = 18
    Public Const SET_SYSTEM_INFO As Long = 19
    Public Const SET_CONFIGURATION As Long = 20

    Public Const SET_BOARDS_ADDRESS As Long = 21
    Public Const SET_BOARDS_SERIAL_NUM As Long = 22
    Public Const SET_GSM_SETTINGS As Long = 23
    Public Const ABORT_COMMAND As Long = 24

    Public Const GET_BOARD_NAME As Long = 33
    Public Const GET_LINE_SETTINGS As Long = 34
    Public Const GET_SYSTEM_INFO As Long = 35
    Public Const GET_CONFIGURATION As Long = 36

    Public Const GET_SYSTEMS_ADDRESS As Long = 37
    Public Const GET_SYSTEMS_SERIAL_NUM As Long = 38
    Public Const GET_GSM_SETTINGS As Long = 39
    Public Const GET_DEVICE_STATUS As Long = 40

    'for PLM
    Public Const SET_ALL_RECORDS As Long = 49
    Public Const SET_NEXT_PAGE As Long = 50
    Public Const SET_PREVIOUS_PAGE As Long = 51
    Public Const SET_CURRENT_PAGE As Long = 52

    Public Const SET_TANK_1 As Long = 53
    Public Const SET_TANK_2 As Long = 54
    Public Const SET_TANK_3 As Long = 55
    Public Const SET_TANK_4 As Long = 56
    Public Const SET_TANK_5 As Long = 57
    Public Const SET_TANK_6 As Long = 58
    Public Const SET_TANK_7 As Long = 59

    Public Const SET_LITERMETER As Long = 60
    Public Const SET_STRAGGISI As Long = 61
    Public Const SET_EMERGENCY As Long = 62

    Public Const GET_ALL_RECORDS As Long = 65
    Public Const GET_NEXT_8_PAGES As Long = 66
    Public Const GET_PREVIOUS_8_PAGES As Long = 67
    Public Const GET_CURRENT_8_PAGES As Long = 68

    Public Const SET_SAVE_POINT As Long = 81
    Public Const FORMAT_MEMORY As Long = 82
    Public Const SET_RECORD As Long = 86

    Public Const GET_FROM_DATE As Long = 97
    Public Const GET_RANGE As Long = 98
    Public Const GET_NEXT_PAGE As Long = 99
    Public Const GET_PREVIOUS_PAGE As Long = 100
    Public Const GET_CURRENT_PAGE As Long = 101
    Public Const GET_NEXT_RECORD As Long = 102
    Public Const GET_PREVIOUS_RECORD As Long = 103
    Public Const GET_CURRENT_RECORD As Long = 104
    Public Const GET_RECORD_FROM_ID As Long = 105

    Public Const BOOTLOADER_SEND_PAGE As Long = 240

    'REsponce constants
    Public Const NOT_USED_COMMAND As Long = 1
    Public Const ERROR_CRC As Long = 2
    Public Const BUSY As Long = 3
    Public Const ERROR_COMMAND As Long = 4
    Public Const FINISH_ALL_PACKETS As Long = 5
    Public Const NO_DATA As Long = 6
    Public Const OTHER_COMMAND_FIRST As Long = 7
    Public Const ERROR_COMMAND_FOR_THIS_COOMUNCATION As Long = 8

    Public boolWaitingForEvent As Boolean

    ''' <summary>
    ''' The character of CharCode in code page 1252, the frames' encoding; Chr and Asc follow the
    ''' system code page instead.
    ''' </summary>
    Public Function Chr1252(ByVal CharCode As Byte) As String
        Return Encoding.GetEncoding(1252).GetString({CharCode})
    End Function

    ''' <summary>
    ''' Sends a header-only DEVICE_PRESENT frame and returns "OK" if a well-formed 9-byte reply
    ''' arrives, otherwise "ERROR". It sets boolDeviceConnected to match in both cases. On the wire
    ''' the request is 1, 85, 170, 1, 5, 0, 0, CRCLow, CRCHigh.
    ''' </summary>
    Public Function DevicePresent() As String
        Dim BytesToRead(50) As Byte
        Dim DevicePresentMessage As String = START_BYTES
        Dim RecivedDataString As String

        ' Chr is enough for these header bytes because every value here is below 128, where the
        ' system code page and 1252 agree; bytes that can reach 128 or more must use Chr1252.
        DevicePresentMessage = DevicePresentMessage & Chr(1)
        DevicePresentMessage = DevicePresentMessage & Chr(DEVICE_PRESENT)

        ' Two zero bytes declare an empty payload, so the frame goes straight from the header to
        ' the checksum.
        DevicePresentMessage = DevicePresentMessage & Chr(0)
        DevicePresentMessage = DevicePresentMessage & Chr(0)

        ' Mid starting at position 4 skips the three start bytes, so the checksum covers only the
        ' header and payload. CheckCRC leaves its result in CRCLow and CRCHigh, so it must run
        ' before those are read on the next line.
        Crc16ictt.CheckCRC(Mid(DevicePresentMessage, 4))

        DevicePresentMessage = DevicePresentMessage & Chr1252(Crc16ictt.CRCLow) & Chr1252(Crc16ictt.CRCHigh)

        ' Each character has to become exactly one byte so that the frame length and checksum line
        ' up, so bytes above 127 go through Chr1252 and this encoding is fixed at 1252 too.
        FTsendtoDevice(System.Text.Encoding.GetEncoding(1252).GetBytes(DevicePresentMessage))

        ' A 9-byte reply is laid out as start bytes at indices 0 to 2, a header at 3 to 6, and the
        ' checksum at 7 and 8, with no payload.
        BytesToRead = FTreadfromDevice(9)


        'Convert the byte array to a string
        RecivedDataString = System.Text.Encoding.GetEncoding(1252).GetString(BytesToRead)

        If RecivedDataString.Length = 0 Then
            boolDeviceConnected = False
            DevicePresent = "ERROR"
            Exit Function
        End If

        'Checking the StartBytes of the message
        If RecivedDataString.Substring(0, 3) <> START_BYTES Then
            boolDeviceConnected = False
            DevicePresent = "ERROR"
            Exit Function
        End If

        'Check the CRCLow
        Crc16ictt.CheckCRC(RecivedDataString.Substring(3, 4))

        If RecivedDataString.Substring(7, 1) <> Chr1252(Crc16ictt.CRCLow) Then
            boolDeviceConnected = False
            DevicePresent = "ERROR"
            Exit Function
        End If

        'check the CRCHigh
        If RecivedDataString.Substring(8, 1) <> Chr1252(Crc16ictt.CRCHigh) Then
            boolDeviceConnected = False
            DevicePresent = "ERROR"
            Exit Function
        Else
            ' This is the only path that sets boolDeviceConnected to True; every rejected reply
            ' clears it.
            boolDeviceConnected = True
            DevicePresent = "OK"

        End If

    End Function

    ''' <summary>
    ''' Asks for the configuration entry chosen by topicNumOfCharger and returns the 8 payload bytes
    ''' of a valid 17-byte reply as a string, or "ERROR".
    ''' </summary>
    Public Function GetSettings(ByVal topicNumOfCharger As Byte) As String
        Dim BytesToRead(50) As Byte
        Dim SettingMessage As String = START_BYTES
        Dim RecivedDataString As String


        SettingMessage = SettingMessage & Chr(1)
        SettingMessage = SettingMessage & Chr(GET_CONFIGURATION)
        SettingMessage = SettingMessage & Chr(0)
        ' The second length byte is 1 because exactly one payload byte follows, which is the topic
        ' number.
        SettingMessage = SettingMessage & Chr(1)
        ' topicNumOfCharger can be anything from 0 to 255. Chr1252 keeps it as exactly one byte,
        ' so a value of 200 goes out as the single byte 200 whatever the system code page is.
        SettingMessage = SettingMessage & Chr1252(topicNumOfCharger)

        Crc16ictt.CheckCRC(Mid(SettingMessage, 4))

        SettingMessage = SettingMessage & Chr1252(Crc16ictt.CRCLow) & Chr1252(Crc16ictt.CRCHigh)
        FTsendtoDevice(System.Text.Encoding.GetEncoding(1252).GetBytes(SettingMessage))

        ' A 17-byte reply is laid out as start bytes at 0 to 2, a header at 3 to 6, eight payload
        ' bytes at 7 to 14, and the checksum at 15 and 16.
        BytesToRead = FTreadfromDevice(17)

        'Convert the byte array to a string
        RecivedDataString = System.Text.Encoding.GetEncoding(1252).GetString(BytesToRead)


        If RecivedDataString.Length = 0 Then
            boolDeviceConnected = False
            GetSettings = "ERROR"
            Exit Function
        End If

        'Checking the StartBytes of the message
        If RecivedDataString.Substring(0, 3) <> START_BYTES Then
            boolDeviceConnected = False
            GetSettings = "ERROR"
            Exit Function
        End If

        'Check the CRCLow
        Crc16ictt.CheckCRC(RecivedDataString.Substring(3, 12))

        If RecivedDataString.Substring(15, 1) <> Chr1252(Crc16ictt.CRCLow) Then
            boolDeviceConnected = False
            GetSettings = "ERROR"

            Exit Function
        End If

        'check the CRCHigh
        If RecivedDataString.Substring(16, 1) <> Chr1252(Crc16ictt.CRCHigh) Then
            boolDeviceConnected = False
            GetSettings = "ERROR"
            Exit Function
        Else
            boolDeviceConnected = True
            ' The header is dropped and only the eight payload characters are returned, each one a
            ' single byte decoded as code page 1252.
            GetSettings = RecivedDataString.Substring(7, 8)

        End If


    End Function
    ''' <summary>
    ''' Sends topicSetting as the payload of a SET_CONFIGURATION frame and returns "OK" or "ERROR"
    ''' depending on the 9-byte acknowledgement, updating boolDeviceConnected.
    ''' </summary>
    Public Function SetSettings(ByVal topicSetting As String) As String

        Dim BytesToRead(50) As Byte
        Dim SettingMessage As String = START_BYTES
        Dim RecivedDataString As String


        SettingMessage = SettingMessage & Chr(1)
        SettingMessage = SettingMessage & Chr(SET_CONFIGURATION)
        SettingMessage = SettingMessage & Chr(0)
        ' The declared payload length is always 9 whatever topicSetting holds, so the header
        ' agrees with the payload only when the caller passes exactly nine one-byte characters.
        SettingMessage = SettingMessage & Chr(9)
        SettingMessage = SettingMessage & topicSetting
        Crc16ictt.CheckCRC(Mid(SettingMessage, 4))

        SettingMessage = SettingMessage & Chr1252(Crc16ictt.CRCLow) & Chr1252(Crc16ictt.CRCHigh)
        ' Each character of topicSetting becomes one byte here. A character with no code page 1252
        ' mapping is encoded by the default fallback as a question mark.
        FTsendtoDevice(System.Text.Encoding.GetEncoding(1252).GetBytes(SettingMessage))

        ' The acknowledgement has the same 9-byte, payload-free layout as the DevicePresent reply,
        ' and it is checked the same way.
        BytesToRead = FTreadfromDevice(9)

        'Convert the byte array to a string
        RecivedDataString = System.Text.Encoding.GetEncoding(1252).GetString(BytesToRead)


        If RecivedDataString.Length = 0 Then
            boolDeviceConnected = False
            SetSettings = "ERROR"
            Exit Function
        End If

        'Checking the StartBytes of the message
        If RecivedDataString.Substring(0, 3) <> START_BYTES Then
            boolDeviceConnected = False
            SetSettings = "ERROR"

            Exit Function
        End If

        'Check the CRCLow
        Crc16ictt.CheckCRC(RecivedDataString.Substring(3, 4))

        If RecivedDataString.Substring(7, 1) <> Chr1252(Crc16ictt.CRCLow) Then
            boolDeviceConnected = False
            SetSettings = "ERROR"

            Exit Function
        End If

        'check the CRCHigh
        If RecivedDataString.Substring(8, 1) <> Chr1252(Crc16ictt.CRCHigh) Then
            boolDeviceConnected = False
            SetSettings = "ERROR"

            Exit Function
        Else
            boolDeviceConnected = True
            SetSettings = "OK"

        End If

    End Function

    ''' <summary>
    ''' Sends topicSetting as a SET_LINE_SETTINGS payload and returns "OK" or "ERROR" depending on
    ''' the 9-byte acknowledgement, updating boolDeviceConnected.
    ''' </summary>
    Public Function SetLineSettings(ByVal topicSetting As String) As String

        Dim BytesToRead(50) As Byte
        Dim SettingMessage As String = START_BYTES
        Dim RecivedDataString As String


        SettingMessage = SettingMessage & Chr(1)
        SettingMessage = SettingMessage & Chr(SET_LINE_SETTINGS)
        SettingMessage = SettingMessage & Chr(0)
        ' The declared payload length is 4, so topicSetting is expected to be four one-byte
        ' characters.
        SettingMessage = SettingMessage & Chr(4)
        SettingMessage = SettingMessage & topicSetting

        Crc16ictt.CheckCRC(Mid(SettingMessage, 4))

        SettingMessage = SettingMessage & Chr1252(Crc16ictt.CRCLow) & Chr1252(Crc16ictt.CRCHigh)
        FTsendtoDevice(System.Text.Encoding.GetEncoding(1252).GetBytes(SettingMessage))

        BytesToRead = FTreadfromDevice(9)

        'Convert the byte array to a string
        RecivedDataString = System.Text.Encoding.GetEncoding(1252).GetString(BytesToRead)


        If RecivedDataString.Length = 0 Then
            boolDeviceConnected = False
            SetLineSettings = "ERROR"
            Exit Function

        End If

        'Checking the StartBytes of the message
        If RecivedDataString.Substring(0, 3) <> START_BYTES Then
            boolDeviceConnected = False
            SetLineSettings = "ERROR"

            Exit Function
        End If

        'Check the CRCLow
        Crc16ictt.CheckCRC(RecivedDataString.Substring(3, 4))

        If RecivedDataString.Substring(7, 1) <> Chr1252(Crc16ictt.CRCLow) Then
            boolDeviceConnected = False
            SetLineSettings = "ERROR"

            Exit Function
        End If

        'check the CRCHigh
        If RecivedDataString.Substring(8, 1) <> Chr1252(Crc16ictt.CRCHigh) Then
            boolDeviceConnected = False
            SetLineSettings = "ERROR"

            Exit Function
        Else
            boolDeviceConnected = True
            SetLineSettings = "OK"

        End If

    End Function

    ''' <summary>
    ''' Asks for the line settings with an empty payload and returns the four payload characters of
    ''' a valid 13-byte reply, or "ERROR".
    ''' </summary>
    Public Function GetLineSettings() As String

        Dim BytesToRead(50) As Byte
        Dim SettingMessage As String = START_BYTES
        Dim RecivedDataString As String


        SettingMessage = SettingMessage & Chr(1)
        SettingMessage = SettingMessage & Chr(GET_LINE_SETTINGS)
        SettingMessage = SettingMessage & Chr(0)

        SettingMessage = SettingMessage & (Chr(0))

        Crc16ictt.CheckCRC(Mid(SettingMessage, 4))

        SettingMessage = SettingMessage & Chr1252(Crc16ictt.CRCLow) & Chr1252(Crc16ictt.CRCHigh)
        FTsendtoDevice(System.Text.Encoding.GetEncoding(1252).GetBytes(SettingMessage))

        ' A 13-byte reply is laid out as start bytes at 0 to 2, a header at 3 to 6, four payload
        ' bytes at 7 to 10, and the checksum at 11 and 12. The checksum span is therefore 8
        ' characters from index 3.
        BytesToRead = FTreadfromDevice(13)

        'Convert the byte array to a string
        RecivedDataString = System.Text.Encoding.GetEncoding(1252).GetString(BytesToRead)

        If RecivedDataString.Length = 0 Then
            boolDeviceConnected = False
            GetLineSettings = "ERROR"
            Exit Function

        End If

        'Checking the StartBytes of the message
        If RecivedDataString.Substring(0, 3) <> START_BYTES Then
            boolDeviceConnected = False
            GetLineSettings = "ERROR"

            Exit Function
        End If

        'Check the CRCLow
        Crc16ictt.CheckCRC(RecivedDataString.Substring(3, 8))

        If RecivedDataString.Substring(11, 1) <> Chr1252(Crc16ictt.CRCLow) Then
            boolDeviceConnected = False
            GetLineSettings = "ERROR"

            Exit Function
        End If

        'check the CRCHigh
        If RecivedDataString.Substring(12, 1) <> Chr1252(Crc16ictt.CRCHigh) Then
            boolDeviceConnected = False
            GetLineSettings = "ERROR"

            Exit Function
        Else
            boolDeviceConnected = True
            ' Only the four payload characters are returned; the start bytes, header and checksum
            ' are dropped.
            GetLineSettings = RecivedDataString.Substring(7, 4)

        End If

    End Function

    ''' <summary>
    ''' Reads up to numOfBytesToRead bytes into a 51-byte buffer and always returns the whole
    ''' buffer. Bytes past those received stay zero, so callers always see a length of 51 whatever
    ''' arrived, and no caller may ask for more than 51.
    ''' </summary>
    Public Function FTreadfromDevice(numOfBytesToRead As Integer) As Byte()
        Dim RecivedBytes(50) As Byte
        Dim BytesReceived As UInt32
        ' The read waits at most the 1000 ms read timeout set in FTopenDevice. BytesReceived is
        ' not passed back to the caller, so a short read shows up only as trailing zero bytes,
        ' which the callers' start-byte and checksum checks then reject.
        Dim ftStatus As FTDI.FT_STATUS = FTDI1.Read(RecivedBytes, CType(numOfBytesToRead, UInt32), BytesReceived)
        If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
            FTErrorTrapper(ftStatus)
        End If

        Return RecivedBytes
    End Function

    ''' <summary>
    ''' Writes one complete frame. A purge or write failure is shown through FTErrorTrapper but not
    ''' returned, so callers detect it only when the reply that follows fails their checks.
    ''' </summary>
    Public Sub FTsendtoDevice(strBytesToSend As Byte())
        Dim BytesWritten As UInt32
        Dim ftStatus As FTDI.FT_STATUS = FTDI.FT_STATUS.FT_OK

        ' Clears both queues before writing so stale output is not sent ahead of this frame and
        ' unread bytes from an earlier reply are not read as this one's; a failed purge skips the
        ' write.
        ftStatus = FTDI1.Purge(FTDI.FT_PURGE.FT_PURGE_RX Or FTDI.FT_PURGE.FT_PURGE_TX)
        If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
            FTErrorTrapper(ftStatus)
            Exit Sub
        End If


        ' The whole array is handed to Write in one call; BytesWritten is not compared with the
        ' requested length.
        ftStatus = FTDI1.Write(strBytesToSend, strBytesToSend.Length, BytesWritten)
        If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
            FTErrorTrapper(ftStatus)

        End If


    End Sub
    'Communication functions

    Public Sub FTopenDevice()
        ' Opens and configures FTDI1 only when it is not already open, so calling this again while
        ' connected does nothing. After the device is open, any failed setup step closes it again.
        ' That leaves IsOpen False, so the next call starts over from the device list instead of
        ' using a half-configured port.
        Dim DeviceList(256) As FTDI.FT_DEVICE_INFO_NODE
        Dim ftStatus As FTD2XX_NET.FTDI.FT_STATUS = FTDI.FT_STATUS.FT_OK

        'Communication commands.
        'The sequence must follow in order to be able to communicate with the FTDI chip
        'First open and reset 
        If (FTDI1.IsOpen = False) Then
            ' GetDeviceList fills DeviceList with a node for each attached FTDI device. A failure
            ' here exits before anything is opened.
            ftStatus = FTDI1.GetDeviceList(DeviceList)
            If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                FTErrorTrapper(ftStatus)
                Exit Sub
            Else

                If DeviceList.Count <> 0 Then

                    ' The device is chosen by its USB description string rather than by its index
                    ' or serial number. If the open fails there is nothing to close, so this step
                    ' only reports the error and exits.
                    ftStatus = FTDI1.OpenByDescription("MC_PLM")
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        Exit Sub
                    End If


                    ' The link runs at 9600 baud, 8 data bits, 1 stop bit, no parity and no flow
                    ' control, and the board must use the same settings for frames to arrive
                    ' intact.
                    ftStatus = FTDI1.SetBaudRate(9600)
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        If FTDI1.IsOpen = True Then
                            FTclose()
                        End If
                        Exit Sub
                    End If

                    ftStatus = FTDI1.SetDataCharacteristics(FTDI.FT_DATA_BITS.FT_BITS_8, FTDI.FT_STOP_BITS.FT_STOP_BITS_1, FTDI.FT_PARITY.FT_PARITY_NONE)
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        If FTDI1.IsOpen = True Then
                            FTclose()
                        End If
                        Exit Sub
                    End If

                    ftStatus = FTDI1.SetFlowControl(FTDI.FT_FLOW_CONTROL.FT_FLOW_NONE, &H0, &H0)
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        If FTDI1.IsOpen = True Then
                            FTclose()
                        End If
                        Exit Sub
                    End If
                    ' &H3E8 is a read timeout of 1000 ms, which is how long FTreadfromDevice can
                    ' wait for a reply.
                    ftStatus = FTDI1.SetTimeouts(&H3E8, &H0)
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        If FTDI1.IsOpen = True Then
                            FTclose()
                        End If
                        Exit Sub
                    End If
                    ftStatus = FTDI1.SetCharacters(&H7E, True, &H0, False)
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        If FTDI1.IsOpen = True Then
                            FTclose()
                        End If
                        Exit Sub
                    End If

                    ' Both queues are emptied once at open so that bytes left from before the
                    ' connection are not taken as the first reply. FTsendtoDevice purges again
                    ' before every frame.
                    ftStatus = FTDI1.Purge(FTDI.FT_PURGE.FT_PURGE_RX)
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        If FTDI1.IsOpen = True Then
                            FTclose()
                        End If
                        Exit Sub
                    End If

                    ftStatus = FTDI1.Purge(FTDI.FT_PURGE.FT_PURGE_TX)
                    If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
                        FTErrorTrapper(ftStatus)
                        If FTDI1.IsOpen = True Then
                            FTclose()
                        End If
                        Exit Sub
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Asks the driver to reset the device and reports any failure through FTErrorTrapper. It
    ''' changes none of the settings made in FTopenDevice.
    ''' </summary>
    Public Sub FTresetDevice()
        Dim ftStatus As FTDI.FT_STATUS = FTDI.FT_STATUS.FT_OK

        ftStatus = FTDI1.ResetDevice()
        If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
            FTErrorTrapper(ftStatus)

        End If

    End Sub

    ''' <summary>
    ''' Closes FTDI1 so that IsOpen becomes False and FTopenDevice will reconfigure it on its next
    ''' call. A failed close is only reported.
    ''' </summary>
    Public Sub FTclose()
        Dim ftStatus As FTDI.FT_STATUS = FTDI.FT_STATUS.FT_OK

        ftStatus = FTDI1.Close()
        If (ftStatus <> FTDI.FT_STATUS.FT_OK) Then
            FTErrorTrapper(ftStatus)

        End If

    End Sub

    ''' <summary>
    ''' Maps a driver status to a message in frmMain's status strip, overwriting whatever message
    ''' was there. Statuses that no Case lists leave the label as it was, and nothing is thrown or
    ''' returned, so callers must do their own follow-up such as exiting or closing.
    ''' </summary>
    Public Sub FTErrorTrapper(ByVal ErrorNum As FTDI.FT_STATUS)
        Select Case ErrorNum
            Case FTDI.FT_STATUS.FT_DEVICE_NOT_FOUND
                frmMain.tsslMessages.Text = "FTDI Device not Found"

            Case FTDI.FT_STATUS.FT_DEVICE_NOT_OPENED
                frmMain.tsslMessages.Text = "FTDI Device not Opened"

            Case FTDI.FT_STATUS.FT_DEVICE_NOT_OPENED_FOR_ERASE
                frmMain.tsslMessages.Text = "FTDI Device not Opened for erase"

            Case FTDI.FT_STATUS.FT_DEVICE_NOT_OPENED_FOR_WRITE
                frmMain.tsslMessages.Text = "FTDI Device not Opened for write"

            Case FTDI.FT_STATUS.FT_EEPROM_ERASE_FAILED
                frmMain.tsslMessages.Text = "FTDI EEPROM Erase failed"

            Case FTDI.FT_STATUS.FT_EEPROM_NOT_PRESENT
                frmMain.tsslMessages.Text = "FTDI EEPROM not Present"

            Case FTDI.FT_STATUS.FT_EEPROM_NOT_PROGRAMMED
                frmMain.tsslMessages.Text = "FTDI EEPROM not Programmed"

            Case FTDI.FT_STATUS.FT_EEPROM_READ_FAILED
                frmMain.tsslMessages.Text = "FTDI EEPROM read failed"

            Case FTDI.FT_STATUS.FT_EEPROM_WRITE_FAILED
                frmMain.tsslMessages.Text = "FTDI Write failed"

            Case FTDI.FT_STATUS.FT_FAILED_TO_WRITE_DEVICE
                frmMain.tsslMessages.Text = "FTDI Failed to write device"

            Case FTDI.FT_STATUS.FT_INSUFFICIENT_RESOURCES
                frmMain.tsslMessages.Text = "FTDI Insufficient resouces"

            Case FTDI.FT_STATUS.FT_INVALID_ARGS
                frmMain.tsslMessages.Text = "FTDI Invalid Args"

            Case FTDI.FT_STATUS.FT_INVALID_BAUD_RATE
                frmMain.tsslMessages.Text = "FTDI Ivalid Baud rate"

            Case FTDI.FT_STATUS.FT_INVALID_HANDLE
                frmMain.tsslMessages.Text = "FTDI Invalid handle"

            Case FTDI.FT_STATUS.FT_INVALID_PARAMETER
                frmMain.tsslMessages.Text = "FTDI Invalid parameter"

            Case FTDI.FT_STATUS.FT_IO_ERROR
                frmMain.tsslMessages.Text = "FTDI IO Error"

            Case FTDI.FT_STATUS.FT_OTHER_ERROR
                frmMain.tsslMessages.Text = "FTDI Other error"

        End Select
    End Sub
End Module
