' Holds program-wide shared state: one CRC calculator for strings, one for byte arrays, an FTDI
' device object, and status flags that all start False.
Imports System.IO.Ports

Module AllPublics
    ''' <summary>
    ''' Each CheckCRC call overwrites CRCHigh and CRCLow on this shared instance, so read both
    ''' before the next call.
    ''' </summary>
    Public Crc16ictt As New checkCRC
    Public ByteArrayCrc16ictt As New ByteArrayCRC
    Public FTDI1 As New FTD2XX_NET.FTDI
    Public boolDeviceConnected As Boolean = False
    Public boolConsoleMode As Boolean = False
    Public ReadAllMemoryReady As Boolean = False
    Public boolComOppened As Boolean = False
    Public intFTDIHandle As Integer = 0

    Public AllSettingsRead As Boolean = False


End Module
