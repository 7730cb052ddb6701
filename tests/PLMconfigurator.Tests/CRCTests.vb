Imports PLM_configurator
Imports Xunit

Public Class CRCTests
    <Fact>
    Public Sub StringAndByteArrayGiveTheSameChecksumAndZerosWhenEmpty()
        ' Both forms must agree on the common check input "123456789", and each is read back
        ' through CRCLow and CRCHigh after CheckCRC.
        Crc16ictt.CheckCRC("123456789")
        ByteArrayCrc16ictt.CheckCRC(System.Text.Encoding.ASCII.GetBytes("123456789"))
        Assert.Equal(New Byte() {&HBB, &H3D}, New Byte() {Crc16ictt.CRCLow, Crc16ictt.CRCHigh})
        Assert.Equal(New Byte() {&HBB, &H3D}, New Byte() {ByteArrayCrc16ictt.CRCLow, ByteArrayCrc16ictt.CRCHigh})

        ' Empty input must leave both bytes zero in each form.
        Crc16ictt.CheckCRC("")
        ByteArrayCrc16ictt.CheckCRC(New Byte() {})
        Assert.Equal(New Byte() {0, 0, 0, 0}, New Byte() {Crc16ictt.CRCLow, Crc16ictt.CRCHigh, ByteArrayCrc16ictt.CRCLow, ByteArrayCrc16ictt.CRCHigh})
    End Sub
End Class
