Imports BrisaRel
Imports Xunit

''' <summary>
''' The 208 decoder rules the report rests on: block order and sizes, error paths, and the
''' half-second slots of the day.
''' </summary>
Public Class DecoderTests
    ''' <summary>
    ''' The extra block's code 20 comes after blocks 0–12, so Decode still returns "208" and puts
    ''' the code into errMsg; the RPM block before it keeps its three records.
    ''' </summary>
    <Fact>
    Public Sub UnknownBlockCode_StopsWithItsMessageInBothFormats()
        Dim errMsg As String = ""
        Dim decoder As New Decoder
        Assert.Equal("208", decoder.Decode(Write("20150203_X_CAR03.bin", Dynamic(Block(20, "未知", {0, 0}))), errMsg))
        Assert.Contains("「20」，但此區塊編號不在預設定義之範圍內", errMsg)
        Assert.Equal(3, Protocol208.listRPM_Data.Count)

        errMsg = ""
        Dim fixedBad As Byte() = Fixed()
        ' Byte 2 is the first block's code, just after the 05 00 head.
        fixedBad(2) = 9
        decoder.Decode(Write("20150203_X_CAR04.bin", fixedBad), errMsg)
        Assert.Contains("「9」，但此區塊編號不在預設定義之範圍內", errMsg)
    End Sub

    <Fact>
    Public Sub BlockLongerThanTheFile_StopsWithItsMessage()
        Dim errMsg As String = ""
        Dim bytes As Byte() = Dynamic()
        ' Offset 21 is the first block's length field, with 2 head bytes, 1 code byte and 18 name
        ' bytes before it.
        Array.Copy(BitConverter.GetBytes(100000), 0, bytes, 21, 4)
        Call New Decoder().Decode(Write("20150203_L_CAR05.bin", bytes), errMsg)
        Assert.Contains("資料長度(100000)超出檔案長度", errMsg)
    End Sub

    ''' <summary>
    ''' It has the same head as Fixed, but the codes run from 1, positions and extension share code
    ''' 5, and the file ends in 0A; it is read by _208_Decode directly.
    ''' </summary>
    Private Shared Function Sequential(ByVal Expansion As Byte()) As Byte()
        Return Join({5, 0},
            Block(1, "故障事件", Join(Faults(), Events())), Block(2, "速度", Speeds()),
            Block(3, "技術資料", Join(Card(), Corrections(), TimeAdjustments(), Thresholds(), Thresholds())),
            Block(4, "活動", Activities()), Block(5, "定位", MinutePositions()), Block(5, "其他擴充", Expansion), {&HA})
    End Function

    <Fact>
    Public Sub SequentialDecode_ReadsSixBlocksIntoHalfSecondSlots()
        Dim errMsg As String = ""
        Dim decoder As New Decoder
        Assert.Equal("208", decoder._208_Decode(Write("20150203_S_CAR06.bin", Sequential(Expansions())), errMsg))
        Assert.Equal("", errMsg)
        ' Three activities and two of every other record, as RecorderFiles builds them.
        Assert.Equal({2, 2, 2, 2, 3, 2}, {Protocol208.listFault_Data.Count, Protocol208.listEvent_Data.Count, Protocol208.listSpeed_Data.Count,
                                         Protocol208.listCorrection_Data.Count, Protocol208.listActivity_Type_Change_Data.Count, Protocol208.listPosition_Data.Count})
        Assert.Equal({"00000110", "ON", "OFF"}, {Protocol208.listOther_Expansion_Data(0).IO_Status_String, Protocol208.listOther_Expansion_Data(0).ACC_Status,
                                                 Protocol208.listOther_Expansion_Data(1).ACC_Status})
        Assert.Equal("ABC-1234", decoder.Get_BusID())
        Dim data As ArrayList = decoder.Get_Data()
        ' Two slots a second give 172800; slot 57841 lies in the 08:02 speed record, whose second
        ' half-second value is 30 + 1 \ 4 = 30.
        Assert.Equal(172800, data.Count)
        ' 08:02:00.5 is slot 57841; drivers change at 07:59 and, driving again under another ID, at 12:00.
        Assert.Equal(30, data(57841).Speed)
        Assert.Equal(123456UI, data(57841).Total_Sum_Speed)
        ' Slot 0 precedes the first clock-in at 07:59; 2 * 39600 is 11:00, when the same driver
        ' changes activity, and 2 * 43200 is 12:00.
        Assert.Equal({"尚未打卡", "12345678", "12345678", "87654321"}, {data(0).Driver_Num, data(57841).Driver_Num, data(2 * 39600).Driver_Num, data(2 * 43200).Driver_Num})
        ' Degree 121 with fraction 5000 reads 121.5000, and 25 with 300 reads 25.0300.
        Assert.Equal({"121.5000", "25.0300"}, {Protocol208.listPosition_Data(0).ListMinute_Position_Data(0).Longitude, Protocol208.listPosition_Data(0).ListMinute_Position_Data(0).Latitude})

        ' A single extension record gives its mileage to the slots before and after it; none leaves 0.
        decoder._208_Decode(Write("20150203_S_CAR06.bin", Sequential(Join(LE(1, 2), Bcd("20150203080000"), LE(123456, 4), {&H6}))), errMsg)
        Assert.Equal("", errMsg)
        Assert.Equal({123456UI, 123456UI}, {decoder.Get_Data()(0).Total_Sum_Speed, decoder.Get_Data()(172799).Total_Sum_Speed})
        ' LE(0, 2) is an extension block with no records.
        decoder._208_Decode(Write("20150203_S_CAR06.bin", Sequential(LE(0, 2))), errMsg)
        Assert.Equal("", errMsg)
        Assert.Equal(0UI, decoder.Get_Data()(172799).Total_Sum_Speed)
    End Sub

    ''' <summary>
    ''' An empty card block is passed over, and a speed record from a clock left at 1900 is skipped,
    ''' as the rest of the file is decoded.
    ''' </summary>
    <Fact>
    Public Sub DynamicFile_PassesOverAnEmptyCardBlockAndASpeedRecordOfAnUnsetClock()
        Dim errMsg As String = ""
        Dim decoder As New Decoder
        ' The card block is empty, and the extra speed block holds one record dated 1900-01-01;
        ' the full card block's bus ID, ABC-1234, survives the empty one, and slot 57841 keeps 30.
        decoder.Decode(Write("20150203_D_CAR07.bin", Dynamic(Block(3, "記錄卡資訊", {}), Block(2, "速度記錄", Join(LE(1, 2), SpeedRecord("19000101000000", 10))))), errMsg)
        Assert.Equal("", errMsg)
        Assert.Equal("ABC-1234", decoder.Get_BusID())
        ' Two speed records from the standard block plus the 1900 one make three in the list.
        Assert.Equal({3, 30}, {Protocol208.listSpeed_Data.Count, CInt(decoder.Get_Data()(57841).Speed)})
        Assert.Equal("25.0300", Protocol208.listPosition_Data(0).ListMinute_Position_Data(0).Latitude)
    End Sub
End Class
