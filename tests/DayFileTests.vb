Imports BrisaRel
Imports Xunit

''' <summary>
''' Job 6: Decoder.Decode on day files of the older formats gives one item per second of the day.
''' </summary>
Public Class DayFileTests
    ''' <summary>
    ''' Decodes the file and checks the day, the bus and driver IDs, and the items of 08:00:55, the
    ''' tenth second of the first ramp up, and of 08:01:49, the first second with the engine off.
    ''' </summary>
    Private Shared Sub DecodeDay(ByVal Name As String, ByVal Bytes As Byte(), ByVal Result As String, ByVal Speed As Integer, ByVal BusID As String, ByVal Driver As String)
        Dim decoder As New Decoder
        ' The decoder has decoded a file already, as when it reads one day after another.
        decoder.Decode(Write(Name, Bytes))
        Assert.Equal(Result, decoder.Decode(Name))
        Assert.Equal(86400, decoder.Get_Data().Count)
        Assert.Equal(#2/3/2015#, decoder.Get_Date().Date)
        Assert.Equal({BusID, Driver}, {decoder.Get_BusID(), CStr(decoder.Get_Driver().Rows(0)(0))})
        Dim item As Decoder.Item = decoder.Get_Data()(28855)
        Assert.Equal("2015-02-03 08:00:55", item.Date_Time.Substring(0, 19))
        Assert.Equal({Speed, 2600}, {item.Speed, CInt(item.RPM)})
        Assert.Equal({"1", "0"}, {item.D0, CType(decoder.Get_Data()(28800 + 109), Decoder.Item).D0})
    End Sub

    <Fact>
    Public Sub NewFormat_D0()
        DecodeDay("20150203_N.bin", NewFormat(), "201", 80, "CAR01", "12345678")
    End Sub

    <Fact>
    Public Sub SpecialFormat_D7()
        DecodeDay("20150203_CAR02.bin", SpecialFormat(), "201", 80, "CAR02", "01020304")
    End Sub

    ''' <summary>Speeds are averaged with the two smoothed seconds before: 80, 61 and 56 give 66.</summary>
    <Fact>
    Public Sub OldFormat_FA()
        DecodeDay("20150203_O.bin", OldFormat(), "301", 66, "CAR01", "DRV0001")
    End Sub

    ''' <summary>
    ''' 6-byte records, where the second record's RPM byte F0 makes the first guess of the length
    ''' wrong and the file is scanned again; a head of the next day at the end is not taken.
    ''' </summary>
    <Fact>
    Public Sub OldFormat_RescannedWithShortRecordsAndANextDayHead()
        Dim bytes As Byte() = Join(OldFormat(6), {&HFA}, Ascii("CAR01     ", 11), Bcd("150204000000"), New Byte(5) {})
        bytes(24 + 21 + 8 + 6 + 1) = &HF0
        DecodeDay("20150203_S.bin", bytes, "101", 66, "CAR01", "DRV0001")
    End Sub

    ''' <summary>
    ''' A D7 file of another day still gives its name's day of empty seconds; a D0 file with only a
    ''' midnight head, or cut inside a record, gives an error text.
    ''' </summary>
    <Fact>
    Public Sub FilesWithoutUsableRecords_GiveAnEmptyDayOrTheErrorText()
        Dim decoder As New Decoder
        Assert.Equal("201", decoder.Decode(Write("20150204_CAR02.bin", SpecialFormat())))
        Assert.Equal({86400, 0}, {decoder.Get_Data().Count, decoder.Get_Data().Cast(Of Decoder.Item)().Count(Function(i) i.Speed > 0)})
        Dim head As Byte() = NewFormat().Take(41).ToArray()
        Seconds(Start.Date).CopyTo(head, 3)
        Assert.StartsWith("Error", decoder.Decode(Write("20150203_H.bin", head)))
        Dim cut As Byte() = NewFormat()
        Assert.StartsWith("Error", decoder.Decode(Write("20150203_T.bin", cut.Take(cut.Length - 5).ToArray())))
    End Sub

    <Fact>
    Public Sub UnknownFirstByte_ReturnsTheErrorText()
        Assert.Contains("第一個byte為「AB」", New Decoder().Decode(Write("20150203_U.bin", {&HAB, 0, 0})))
    End Sub
End Class
