''' <summary>
''' CRCHigh and CRCLow form one 16-bit register, with CRCLow as the upper byte, starting at zero and
''' shifted right with reflected polynomial 0xA001.
''' </summary>
Public Class ByteArrayCRC
    'This class allows to obtain a check sum "CRCHigh" "CRCLow" to the given byte array.
    Public CRCHigh As Byte
    Public CRCLow As Byte

    Public Sub New()

    End Sub

    ''' <summary>
    ''' An empty array leaves both bytes zero; Nothing throws at Length.
    ''' </summary>
    Public Sub CheckCRC(ByVal SerialBuffer As Byte())
        Dim length As Integer
        Dim i As Integer
        Dim Bit As Integer
        Dim Cy As Byte

        CRCHigh = &H0
        CRCLow = &H0
        length = SerialBuffer.Length

        For i = 0 To length - 1
            CRCHigh = CRCHigh Xor SerialBuffer(i)
            For Bit = 1 To 8
                ' Cy and Cx must be read before shifting: Cy carries into CRCHigh bit 7, and Cx
                ' selects the XOR.
                Cy = CRCLow And CByte(1)
                CRCLow = CRCLow \ CByte(2)

                Dim Cx As Byte
                Cx = CRCHigh And CByte(1)

                CRCHigh = CRCHigh \ CByte(2)
                If Cy Then CRCHigh = CRCHigh Or CByte(&H80)
                If Cx Then
                    CRCLow = CRCLow Xor CByte(&HA0)
                    CRCHigh = CRCHigh Xor CByte(1)
                End If
            Next
        Next

    End Sub

End Class

Public Class checkCRC
        'This class allows to obtain a check sum "CRCHigh" "CRCLow" to the given string.
        Public CRCHigh As Byte
        Public CRCLow As Byte

        Public Sub New()

        End Sub


        ''' <summary>
        ''' Same algorithm on the text's code page 1252 bytes, the frames' encoding. Empty text gives
        ''' zeros.
        ''' </summary>
        Public Sub CheckCRC(ByVal SerialBuffer As String)
            Dim length As Integer
            Dim i As Integer
            Dim Bit As Integer
            Dim Cy As Byte

            CRCHigh = &H0
            CRCLow = &H0
            length = Len(SerialBuffer)

            For i = 1 To length
                CRCHigh = CRCHigh Xor System.Text.Encoding.GetEncoding(1252).GetBytes(Mid(SerialBuffer, i, 1))(0)
                For Bit = 1 To 8

                    Cy = CByte(CRCLow And 1)
                    CRCLow = CRCLow \ CByte(2)
                    Dim Cx As Byte
                    Cx = CByte(CRCHigh And 1)
                    CRCHigh = CRCHigh \ CByte(2)
                    If Cy = 1 Then CRCHigh = CByte(CRCHigh Or &H80)
                    If Not Cx = 0 Then
                        CRCLow = CByte(CRCLow Xor &HA0)
                        CRCHigh = CRCHigh Xor CByte(1)
                    End If

                Next Bit
            Next i
        End Sub

    End Class
