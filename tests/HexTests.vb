''' <summary>
''' Checks the hex conversion helpers directly, without any forms.
''' </summary>
Public Class HexTests
    <Fact>
    Public Sub HexStringToBytesParsesPairsAndRefusesBadText()
        Dim buffer(7) As Byte
        Assert.Equal(3UI, ZCOMA_HexStringToBytes("01 2A ff", buffer, 8))
        Assert.Equal(New Byte() {1, &H2A, &HFF}, buffer.Take(3))
        ' A bad digit or a lone digit makes the parse return 0.
        Assert.Equal(0UI, ZCOMA_HexStringToBytes("01 2g", buffer, 8))
        Assert.Equal(0UI, ZCOMA_HexStringToBytes("01 2", buffer, 8))
        ' A capacity of 2 caps the count at 2 of the three pairs.
        Assert.Equal(2UI, ZCOMA_HexStringToBytes("01 02 03", buffer, 2))
    End Sub

    <Fact>
    Public Sub BytesToHexStringWritesLowercasePairs()
        ' Only the first count bytes are written, each in lowercase with a trailing space.
        Assert.Equal("01 2a ", ZCOMA_BytesToHexString(New Byte() {1, &H2A, 3}, 2))
        Assert.Equal("", ZCOMA_BytesToHexString(New Byte() {}, 0))
    End Sub
End Class
