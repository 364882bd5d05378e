Imports BrisaRel
Imports Xunit

''' <summary>
''' The 208 decoder rules the report rests on: block order and sizes, error paths, and the
''' half-second slots of the day.
''' </summary>
Public Class DecoderTests
    <Fact>
    Public Sub UnknownBlockCode_StopsWithItsMessageInBothFormats()
        Dim errMsg As String = ""
        Dim decoder As New Decoder
        Assert.Equal("208", decoder.Decode(Write("20150203_X_CAR03.bin", Dynamic(Block(20, "未知", {0, 0}))), errMsg))
        Assert.Contains("「20」，但此區塊編號不在預設定義之範圍內", errMsg)
        Assert.Equal(3, Protocol208.listRPM_Data.Count)

        errMsg = ""
        Dim fixedBad As Byte() = Fixed()
        fixedBad(2) = 9
        decoder.Decode(Write("20150203_X_CAR04.bin", fixedBad), errMsg)
        Assert.Contains("「9」，但此區塊編號不在預設定義之範圍內", errMsg)
    End Sub

    <Fact>
    Public Sub BlockLongerThanTheFile_StopsWithItsMessage()
        Dim errMsg As String = ""
        Dim bytes As Byte() = Dynamic()
        Array.Copy(BitConverter.GetBytes(100000), 0, bytes, 21, 4)
        Call New Decoder().Decode(Write("20150203_L_CAR05.bin", bytes), errMsg)
        Assert.Contains("資料長度(100000)超出檔案長度", errMsg)
    End Sub

    <Fact>
    Public Sub SequentialDecode_ReadsSixBlocksIntoHalfSecondSlots()
        Dim file As Byte() = Join({5, 0},
            Block(1, "故障事件", Join(Faults(), Events())), Block(2, "速度", Speeds()),
            Block(3, "技術資料", Join(Card(), Corrections(), TimeAdjustments(), Thresholds(), Thresholds())),
            Block(4, "活動", Activities()), Block(5, "定位", MinutePositions()), Block(5, "其他擴充", Expansions()), {&HA})
        Dim errMsg As String = ""
        Dim decoder As New Decoder
        Assert.Equal("208", decoder._208_Decode(Write("20150203_S_CAR06.bin", file), errMsg))
        Assert.Equal("", errMsg)
        Assert.Equal({2, 2, 2, 2, 3, 2}, {Protocol208.listFault_Data.Count, Protocol208.listEvent_Data.Count, Protocol208.listSpeed_Data.Count,
                                         Protocol208.listCorrection_Data.Count, Protocol208.listActivity_Type_Change_Data.Count, Protocol208.listPosition_Data.Count})
        Assert.Equal({"00000110", "ON", "OFF"}, {Protocol208.listOther_Expansion_Data(0).IO_Status_String, Protocol208.listOther_Expansion_Data(0).ACC_Status,
                                                 Protocol208.listOther_Expansion_Data(1).ACC_Status})
        Assert.Equal("ABC-1234", decoder.Get_BusID())
        Dim data As ArrayList = decoder.Get_Data()
        Assert.Equal(172800, data.Count)
        ' 08:02:00.5 is slot 57841; drivers change at 07:59 and, driving again under another ID, at 12:00.
        Assert.Equal(30, data(57841).Speed)
        Assert.Equal(123456UI, data(57841).Total_Sum_Speed)
        Assert.Equal({"尚未打卡", "12345678", "12345678", "87654321"}, {data(0).Driver_Num, data(57841).Driver_Num, data(2 * 39600).Driver_Num, data(2 * 43200).Driver_Num})
    End Sub
End Class
