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
        Assert.Equal(Result, decoder.Decode(Write(Name, Bytes)))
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

    <Fact>
    Public Sub UnknownFirstByte_ReturnsTheErrorText()
        Assert.Contains("第一個byte為「AB」", New Decoder().Decode(Write("20150203_U.bin", {&HAB, 0, 0})))
    End Sub
End Class
