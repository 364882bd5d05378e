Imports ValvoNix
Imports Xunit

''' <summary>
''' Job 9: the byte rules the decoders rest on.
''' </summary>
Public Class ShareTests
    <Fact>
    Public Sub ByteToInt32_ReadsLittleEndianByDefault()
        Dim bytes() As Byte = {&HFF, &H1, &H2}
        ' Bytes 01 02 read little-endian give 0x0201 = 513. With the big-endian flag they give
        ' 0x0102 = 258.
        Assert.Equal(513, mShare.ByteToInt32(bytes, 1, 2))
        Assert.Equal(258, mShare.ByteToInt32(bytes, 1, 2, True))
        ' Four FF bytes fill all 32 bits, so the signed result is -1.
        Assert.Equal(-1, mShare.ByteToInt32({&HFF, &HFF, &HFF, &HFF}, 0, 4))
    End Sub

    <Fact>
    Public Sub ByteToBCD_Date_ReadsEachByteAsTwoDigits()
        Dim bytes() As Byte = {&H20, &H15, &H2, &H3, &H8, &H9, &H10}
        ' Seven bytes give date and time, four give the bare date, and three give an empty string.
        Assert.Equal("2015/02/03 08:09:10", mShare.ByteToBCD_Date(bytes, 0, 7))
        Assert.Equal("20150203", mShare.ByteToBCD_Date(bytes, 0, 4))
        Assert.Equal("", mShare.ByteToBCD_Date(bytes, 0, 3))
    End Sub

    <Fact>
    Public Sub ByteToBCD_Position_DropsLeadingZeroDigits()
        ' Bytes 00 01 20 give the digits 000120 and drop to 120. With False, bytes 01 20 are read
        ' last-first as 20 01, giving 2001.
        Assert.Equal("120", mShare.ByteToBCD_Position({&H0, &H1, &H20}, 0, 3))
        Assert.Equal("2001", mShare.ByteToBCD_Position({&H1, &H20}, 0, 2, False))
        Assert.Equal("0", mShare.ByteToBCD_Position({&H0, &H0}, 0, 2))
    End Sub

    <Fact>
    Public Sub ByteToHex_DropsOnlyLeadingZeroDigits()
        ' Bytes are taken last-first, 0A 00 01, giving 0A0001. Only the leading zero is dropped,
        ' giving A0001, and a single zero byte still gives 0.
        Assert.Equal("A0001", mShare.ByteToHex({&H1, &H0, &HA}, 0, 3))
        Assert.Equal({"5", "0"}, {mShare.ByteToHex({&H5}, 0, 1), mShare.ByteToHex({&H0}, 0, 1)})
    End Sub

    <Fact>
    Public Sub Big5Text_DecodesNamesAndAnswersMarkersOtherwise()
        ' Code page 950 is Big5. ReDim Preserve pads the name with zero bytes up to 18.
        Dim name() As Byte = Text.Encoding.GetEncoding(950).GetBytes("速度 記錄")
        ReDim Preserve name(17)
        ' Four bytes hold the first two characters. Over all 18 bytes the space and padding are
        ' dropped.
        Assert.Equal("速度", mShare.ByteToCHT(name, 0, 4))
        Assert.Equal("速度記錄", mShare.ByteToBig5(name, 0, 18))
        ' The three calls return marker texts for blank or control bytes, for a lone lead byte,
        ' and for a range running past the array's end.
        Assert.Equal("空字串", mShare.ByteToBig5({&H0, &H20, &H9, &H1}, 0, 4))
        Assert.Equal("此Byte陣列非Big5編碼", mShare.ByteToBig5({&HA4}, 0, 1))
        Assert.Equal("此Byte陣列轉換Big5編碼發生異常", mShare.ByteToBig5({&H41}, 0, 5))
    End Sub
End Class
