Imports BrisaRel
Imports Xunit

''' <summary>
''' Job 6: Decoder.Decode on day files of the older formats gives one item per second of the day.
''' </summary>
Public Class DayFileTests
    ''' <summary>Decodes the file and checks the items of 08:00:55, the tenth second of the ramp up.</summary>
    Private Shared Function DecodeDay(ByVal Name As String, ByVal Bytes As Byte(), ByVal Result As String) As Decoder
        Dim decoder As New Decoder
        Assert.Equal(Result, decoder.Decode(Write(Name, Bytes)))
        Assert.Equal(86400, decoder.Get_Data().Count)
        Assert.Equal(#2/3/2015#, decoder.Get_Date().Date)
        Dim item As Decoder.Item = decoder.Get_Data()(28855)
        Assert.Equal("2015-02-03 08:00:55", item.Date_Time.Substring(0, 19))
        Assert.Equal({"1", "0"}, {item.D0, CType(decoder.Get_Data()(28800 + 109), Decoder.Item).D0})
        Return decoder
    End Function

    <Fact>
    Public Sub NewFormat_D0()
        Dim decoder = DecodeDay("20150203_N.bin", NewFormat(), "201")
        Dim item As Decoder.Item = decoder.Get_Data()(28855)
        Assert.Equal({80, 2600}, {item.Speed, CInt(item.RPM)})
        Assert.Equal({"CAR01", "12345678"}, {decoder.Get_BusID(), CStr(decoder.Get_Driver().Rows(0)(0))})
    End Sub

    <Fact>
    Public Sub SpecialFormat_D7()
        Dim decoder = DecodeDay("20150203_CAR02.bin", SpecialFormat(), "201")
        Dim item As Decoder.Item = decoder.Get_Data()(28855)
        Assert.Equal({80, 2600}, {item.Speed, CInt(item.RPM)})
        Assert.Equal({"CAR02", "01020304"}, {decoder.Get_BusID(), CStr(decoder.Get_Driver().Rows(0)(0))})
    End Sub

    <Fact>
    Public Sub OldFormat_FA()
        Dim decoder = DecodeDay("20150203_O.bin", OldFormat(), "301")
        Dim item As Decoder.Item = decoder.Get_Data()(28855)
        ' Speeds are averaged with the two smoothed seconds before: 80, 61 and 56 give 66.
        Assert.Equal({66, 2600}, {item.Speed, CInt(item.RPM)})
        Assert.Equal({"CAR01", "DRV0001"}, {decoder.Get_BusID(), CStr(decoder.Get_Driver().Rows(0)(0))})
    End Sub

    <Fact>
    Public Sub UnknownFirstByte_ReturnsTheErrorText()
        Assert.Contains("第一個byte為「AB」", New Decoder().Decode(Write("20150203_U.bin", {&HAB, 0, 0})))
    End Sub
End Class
