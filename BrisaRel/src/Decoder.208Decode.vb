' Decodes one binary recorder file into the Decoder's shared fields and lists, reading its blocks
' strictly in order with a single cursor that each read moves forward by that field's width.
' Blocks one to five hold fault and event records, minute-long speed records, technical and
' calibration data, driver activity changes and position records; a sixth block of mileage and IO
' records is read only when its code byte is 5. After parsing, the date of the first speed record
' becomes the reporting day, and Data is filled with 172,800 half-second Items for that day. Each
' Item gets a driver and, where the data exists, a total mileage and a speed. When block six is
' present, each speed record also gets the mileage of every in-day sample appended to it. Every
' exit returns "208"; a failure is reported through ErrorMsg and a decode log entry.
Imports System.ComponentModel
Imports ValvoNix.mShare
Imports QualaTia.尚未分類模組

Partial Public Class Decoder

    ''' <summary>
    ''' The file at filename is read whole, and its name also supplies a fallback vehicle ID.
    ''' ErrorMsg is written only on the failure paths, so the returned text, which is "208" on every
    ''' path, cannot tell success from failure.
    ''' </summary>
    Public Function _208_Decode(ByVal filename As String, ByRef ErrorMsg As String) As String

        ' Cleared first because the half-second loop appends items in slot order and the speed and
        ' mileage steps index Data by slot number, so item k must be slot k.
        Data.Clear()

        Dim bytes() As Byte

        ' The single read position for the whole file. Nothing skips ahead by a block's declared
        ' length, so every field and record width below must match the file exactly, or all later
        ' fields shift.
        Dim bytesIndex As Long = 0
        Dim UnderScoreSplit() As String

        Dim PathSplit() As String
        Dim DotSplit() As String

        Dim tmpSpeed As Integer
        Dim FileHeader As Integer
        Dim Block1_Code As String
        Dim Block1_Name As String
        Dim Block1_Length As Integer
        Dim Block2_Code As String
        Dim Block2_Name As String
        Dim Block2_Length As Integer
        Dim Block3_Code As String
        Dim Block3_Name As String
        Dim Block3_Length As Integer
        Dim Block4_Code As String
        Dim Block4_Name As String
        Dim Block4_Length As Integer
        Dim Block5_Code As String
        Dim Block5_Name As String
        Dim Block5_Length As Integer
        Dim PositionStatus As String

        ' A fresh one-column table on each call; driver IDs are added to it while block four is
        ' read.
        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")

        ' Only the part after the last backslash and before its first dot is used. For example,
        ' "X_Y_AB1234.dat" splits into "X", "Y" and "AB1234", and "AB1234" becomes the fallback
        ' ID.
        PathSplit = Split(filename, "\")
        DotSplit = Split(PathSplit(PathSplit.Length - 1).ToString(), ".")
        UnderScoreSplit = Split(DotSplit(0).ToString(), "_")

        ' Any other part count, such as two or four, gives the dashed placeholder. Both values are
        ' replaced by the plate number once block three is reached.
        If UnderScoreSplit.Length = 3 Then
            Bus_ID = UnderScoreSplit(2).ToString()
            Car_Engine = UnderScoreSplit(2).ToString()
        Else
            Bus_ID = "------"
            Car_Engine = "------"
        End If

        '資料區塊一(事件資料和故障資料)
        Dim FaultDataLen As Integer = 2
        '資料區塊二(車速資料)
        Dim SpeedDataLen As Integer = 2
        '資料區塊三(技術資料)
        Dim TechnologyDataLen As Integer = 125
        '資料區塊四(駕駛活動類型資料)
        Dim DrivingActivityTypeDataLen As Integer = 2
        '資料區塊五(定位資料)
        Dim PositionInfoDataLen As Integer = 2
        '資料區塊六(其他擴充資料)
        Dim ExtensionDataLen As Integer = 2

        ' Reading past the end of bytes raises an exception that lands in the outer Catch, so a
        ' file shorter than its counts imply ends decoding there.
        Try
            bytes = My.Computer.FileSystem.ReadAllBytes(filename)

            ' 檔案標頭
            FileHeader = ByteToInt32(bytes, bytesIndex, 2)
            bytesIndex += 2
            ' Each block header is a 1-byte code, an 18-byte name and a 4-byte declared length.
            Block1_Code = Hex(bytes(bytesIndex))
            bytesIndex += 1
            Block1_Name = ByteToASCII(bytes, bytesIndex, 18)
            bytesIndex += 18
            Block1_Length = ByteToInt32(bytes, bytesIndex, 4)
            bytesIndex += 4

            ' The declared length is compared with the size of the whole file. A larger value ends
            ' decoding, with the message logged and copied into ErrorMsg.
            If Block1_Length > bytes.Length Then
                QualaTia.尚未分類模組.LogInfo.Add_Log_Decode("[檔案解析異常]：資料區塊一(事件及故障資料)資料長度超出檔案長度!")
                ErrorMsg = "[檔案解析異常]：資料區塊一(事件及故障資料)資料長度超出檔案長度!"
                Return "208"
            End If

            '=======檔案標頭===========
            Fault_Count = 0
            ' Lists and counts are reset before the length test, so a block too short to hold
            ' content leaves them empty instead of keeping values from an earlier call.
            listFault_Data = New List(Of Fault_Data)

            Event_Count = 0
            listEvent_Data = New List(Of Event_Data)

            ' FaultDataLen is a minimum of 2, one byte for each count. Below it no content is read
            ' and the cursor stays just after this header, where the next block's header is then
            ' expected.
            If Block1_Length >= FaultDataLen Then
                '故障次數
                Fault_Count = Convert.ToInt32(Hex(bytes(bytesIndex)), 16)
                bytesIndex += (1)

                ' Each fault record is 15 bytes: a 1-byte type and two 7-byte BCD times. The count
                ' was read as the Hex of one byte parsed back in base 16, which is simply the
                ' byte's value, 0 to 255.
                For i As Integer = 0 To Fault_Count - 1
                    Dim sFault_Data As New Fault_Data
                    '故障類型
                    sFault_Data.Type = ByteToHex(bytes, bytesIndex, 1)
                    ' The first message entry whose Code equals the type text replaces the type
                    ' with its message. With no match, or no list at all, the raw hex code stays
                    ' as the type.
                    If Not ListBreakMsg Is Nothing Then
                        For j = 0 To ListBreakMsg.Count - 1 Step 1
                            If Not String.IsNullOrEmpty(ListBreakMsg(j).Code) Then
                                If ListBreakMsg(j).Code = sFault_Data.Type Then
                                    sFault_Data.Type = ListBreakMsg(j).ErrorMsg
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    ' The cursor passes the type byte here, after the lookup, which keeps the
                    ' record at 15 bytes.
                    bytesIndex += (1)
                    '故障開始時間
                    sFault_Data.StartDateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += (7)
                    '故障結束時間
                    sFault_Data.EndDateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += (7)

                    listFault_Data.Add(sFault_Data)
                Next

                '事件次數
                Event_Count = Convert.ToInt32(Hex(bytes(bytesIndex)), 16)
                bytesIndex += (1)

                ' Event records are 16 bytes: a 1-byte type, two 7-byte BCD times and a 1-byte
                ' occurrence count. The type goes through the same lookup, this time against
                ' ListEventMsg.
                For i As Integer = 0 To Event_Count - 1
                    Dim sEvent_Data As New Event_Data
                    '事件類型
                    sEvent_Data.Type = ByteToHex(bytes, bytesIndex, 1)
                    If Not ListEventMsg Is Nothing Then
                        For j = 0 To ListEventMsg.Count - 1 Step 1
                            If Not String.IsNullOrEmpty(ListEventMsg(j).Code) Then
                                If ListEventMsg(j).Code = sEvent_Data.Type Then
                                    sEvent_Data.Type = ListEventMsg(j).ErrorMsg
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    bytesIndex += (1)
                    '事件開始時間
                    sEvent_Data.StartDateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += (7)
                    '事件結束時間
                    sEvent_Data.EndDateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += (7)
                    '事件發生次數
                    sEvent_Data.OccurTimes = Convert.ToInt32(Hex(bytes(bytesIndex)), 16)
                    ' The occurrence count, like the record count, is the single byte's value, 0
                    ' to 255.
                    bytesIndex += (1)

                    listEvent_Data.Add(sEvent_Data)
                Next
            End If

            '=======資料區塊二=========
            '一般參數(車速相關)
            Block2_Code = Hex(bytes(bytesIndex))
            bytesIndex += 1
            Block2_Name = ByteToASCII(bytes, bytesIndex, 18)
            bytesIndex += 18
            Block2_Length = ByteToInt32(bytes, bytesIndex, 4)
            bytesIndex += 4
            ' Same header layout and length test as block one, here for the speed block.
            If Block2_Length > bytes.Length Then
                QualaTia.尚未分類模組.LogInfo.Add_Log_Decode("[檔案解析異常]：資料區塊二(詳細車速資料)資料長度超出檔案長度!")
                ErrorMsg = "[檔案解析異常]：資料區塊二(詳細車速資料)資料長度超出檔案長度!"
                Return "208"
            End If

            Speed_Count = 0
            ' A BindingList here, while the other blocks use plain lists.
            listSpeed_Data = New BindingList(Of Speed_Data)

            ' Speed_Count takes two bytes, unlike the one-byte fault and event counts.
            If Block2_Length >= SpeedDataLen Then
                Speed_Count = ByteToInt32(bytes, bytesIndex, 2)
                bytesIndex += (2)

                ' Each speed record is 127 bytes: a 7-byte BCD start time followed by 120 one-byte
                ' samples.
                For i As Integer = 0 To Speed_Count - 1
                    Dim sStartDateTime As String = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += (7)

                    Dim sSpeed_Data As New Speed_Data(sStartDateTime)

                    Dim itemp As Integer = 0
                    ' There are 120 samples per record. The placement step further down puts
                    ' sample j at the start time plus j \ 2 seconds, half a second apart, so one
                    ' record spans 60 seconds.
                    Do While itemp <= 119
                        tmpSpeed = Convert.ToInt32(Hex(bytes(bytesIndex)), 16)
                        sSpeed_Data.Speed.Add(tmpSpeed)
                        bytesIndex += (1)
                        itemp += 1
                    Loop

                    listSpeed_Data.Add(sSpeed_Data)
                Next
            End If

            '=======資料區塊三========
            '技術資料
            Block3_Code = Hex(bytes(bytesIndex))
            bytesIndex += 1
            Block3_Name = ByteToASCII(bytes, bytesIndex, 18)
            bytesIndex += 18
            Block3_Length = ByteToInt32(bytes, bytesIndex, 4)
            bytesIndex += 4
            If Block3_Length > bytes.Length Then
                QualaTia.尚未分類模組.LogInfo.Add_Log_Decode("[檔案解析異常]：資料區塊三(技術資料)資料長度超出檔案長度!")
                ErrorMsg = "[檔案解析異常]：資料區塊三(技術資料)資料長度超出檔案長度!"
                Return "208"
            End If

            ' The 36 bytes at this position are skipped, and the field is set to fixed text
            ' instead of being read from the file. The next 36 bytes are handled the same way.
            Manufacturer_Name = "示範儀器行"
            bytesIndex += 36

            Manufacturer_Address = "範例縣範例鄉範例街1號"
            bytesIndex += 36

            ' From the two skipped fields through the plate number the layout is 36 + 36 + 8 + 4 +
            ' 7 + 4 + 8 + 17 = 120 bytes, read whatever Block3_Length says.
            Device_ID = ByteToASCII(bytes, bytesIndex, 8)
            bytesIndex += 8

            Firmware_Version = ByteToASCII(bytes, bytesIndex, 4)
            bytesIndex += 4

            Firmware_Setup_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
            bytesIndex += 7

            Manufacture_Year = ByteToASCII(bytes, bytesIndex, 4)
            bytesIndex += 4

            Certification_No = ByteToASCII(bytes, bytesIndex, 8)
            bytesIndex += 8

            '車牌號碼
            License_Plate_No = ByteToASCII(bytes, bytesIndex, 17)
            bytesIndex += 17
            ' The plate number overrides whatever ID the filename gave.
            Bus_ID = License_Plate_No
            Car_Engine = License_Plate_No

            Correction_Count = 0
            listCorrection_Data = New List(Of Correction_Data)

            Time_Adjustment_Count = 0
            listTime_Adjust_Data = New List(Of Time_Adjust_Data)

            Continuous_Driving_Time_Threshold_Adjustment_Count = 0
            listContinuous_Driving_Time_Threshold_Adjustment_Data = New List(Of Continuous_Driving_Time_Threshold_Adjustment_Data)

            Cumulative_Rest_Time_Threshold_Adjustment_Count = 0
            listCumulative_Rest_Time_Threshold_Adjustment_Data = New List(Of Cumulative_Rest_Time_Threshold_Adjustment_Data)

            ' TechnologyDataLen of 125 is the 120 fixed bytes plus a 2-byte correction count and
            ' three 1-byte counts. A shorter block skips all four lists and leaves them empty.
            If Block3_Length >= TechnologyDataLen Then

                '校正次數
                Correction_Count = ByteToInt32(bytes, bytesIndex, 2)
                bytesIndex += 2
                ' Each correction record is 58 bytes: a 36-byte name, two 4-byte mileages and two
                ' 7-byte times.
                For i = 0 To Correction_Count - 1 Step 1
                    Dim sCorrection_Data As New Correction_Data
                    '校正人員
                    sCorrection_Data.Corrector_Name = ByteToASCII(bytes, bytesIndex, 36)
                    bytesIndex += 36
                    '校正前里程
                    sCorrection_Data.Before_Correction_Kilometer = ByteToBCD_Position(bytes, bytesIndex, 4, True, False)
                    bytesIndex += 4
                    '校正後里程
                    sCorrection_Data.After_Correction_Kilometer = ByteToBCD_Position(bytes, bytesIndex, 4, True, False)
                    bytesIndex += 4
                    '校正前時間
                    sCorrection_Data.Before_Correction_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7
                    '校正後時間
                    sCorrection_Data.After_Correction_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7

                    listCorrection_Data.Add(sCorrection_Data)
                Next

                '校時次數
                Time_Adjustment_Count = ByteToInt32(bytes, bytesIndex, 1)
                bytesIndex += 1
                ' Time adjustment records are 14 bytes, two 7-byte times, and their count is a
                ' single byte.
                For i = 0 To Time_Adjustment_Count - 1 Step 1
                    '校時資訊
                    Dim Time_Adjust As New Time_Adjust_Data
                    '校時前的時間
                    Time_Adjust.Before_Adjustment_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7
                    '校時後的時間
                    Time_Adjust.After_Adjustment_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7

                    listTime_Adjust_Data.Add(Time_Adjust)
                Next
                '連續駕駛時間閾值調整次數
                Continuous_Driving_Time_Threshold_Adjustment_Count = ByteToInt32(bytes, bytesIndex, 1)
                bytesIndex += 1
                ' Continuous-driving threshold records are 18 bytes: two 7-byte times, then two
                ' 2-byte thresholds turned into text with ":" passed as the separator.
                For i = 0 To Continuous_Driving_Time_Threshold_Adjustment_Count - 1 Step 1
                    Dim Continuous_Driving_Time_Threshold_Adjustment As New Continuous_Driving_Time_Threshold_Adjustment_Data
                    '連續駕駛時間閾值調整前時間
                    Continuous_Driving_Time_Threshold_Adjustment.Before_Adjustment_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7
                    '連續駕駛時間閾值調整後時間
                    Continuous_Driving_Time_Threshold_Adjustment.After_Adjustment_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7
                    '調整前閾值
                    Continuous_Driving_Time_Threshold_Adjustment.Before_Adjustment_Threshold = ByteToHex_for_Custom(bytes, bytesIndex, 2, False, ":")
                    bytesIndex += 2
                    '調整後閾值
                    Continuous_Driving_Time_Threshold_Adjustment.After_Adjustment_Threshold = ByteToHex_for_Custom(bytes, bytesIndex, 2, False, ":")
                    bytesIndex += 2

                    listContinuous_Driving_Time_Threshold_Adjustment_Data.Add(Continuous_Driving_Time_Threshold_Adjustment)
                Next
                '累積休息時間閾值調整次數
                Cumulative_Rest_Time_Threshold_Adjustment_Count = ByteToInt32(bytes, bytesIndex, 1)
                bytesIndex += 1
                ' Same 18-byte layout as the continuous-driving threshold records, here for the
                ' rest threshold.
                For i = 0 To Cumulative_Rest_Time_Threshold_Adjustment_Count - 1 Step 1
                    Dim Cumulative_Rest_Time_Threshold_Adjustment As New Cumulative_Rest_Time_Threshold_Adjustment_Data
                    '累積休息時間閾值調整前時間
                    Cumulative_Rest_Time_Threshold_Adjustment.Before_Adjustment_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7
                    '累積休息時間閾值調整後時間
                    Cumulative_Rest_Time_Threshold_Adjustment.After_Adjustment_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7
                    '調整前閾值
                    Cumulative_Rest_Time_Threshold_Adjustment.Before_Adjustment_Threshold = ByteToHex_for_Custom(bytes, bytesIndex, 2, False, ":")
                    bytesIndex += 2
                    '調整後閾值
                    Cumulative_Rest_Time_Threshold_Adjustment.After_Adjustment_Threshold = ByteToHex_for_Custom(bytes, bytesIndex, 2, False, ":")
                    bytesIndex += 2

                    listCumulative_Rest_Time_Threshold_Adjustment_Data.Add(Cumulative_Rest_Time_Threshold_Adjustment)
                Next
            End If

            '=======資料區塊四========
            '駕駛活動類型資料
            Block4_Code = Hex(bytes(bytesIndex))
            bytesIndex += 1
            Block4_Name = ByteToASCII(bytes, bytesIndex, 18)
            bytesIndex += 18
            Block4_Length = ByteToInt32(bytes, bytesIndex, 4)
            bytesIndex += 4
            If Block4_Length > bytes.Length Then
                QualaTia.尚未分類模組.LogInfo.Add_Log_Decode("[檔案解析異常]：資料區塊四(駕駛活動類型資料)資料長度超出檔案長度!")
                ErrorMsg = "[檔案解析異常]：資料區塊四(駕駛活動類型資料)資料長度超出檔案長度!"
                Return "208"
            End If

            Activity_Type_Change_Count = 0
            listActivity_Type_Change_Data = New List(Of Activity_Type_Change_Data)

            ' The 2-byte count is the minimum. Each activity record is 26 bytes: an 18-byte driver
            ' field, a 1-byte activity type and a 7-byte time.
            If Block4_Length >= DrivingActivityTypeDataLen Then
                Activity_Type_Change_Count = ByteToInt32(bytes, bytesIndex, 2)
                bytesIndex += (2)
                For i = 0 To Activity_Type_Change_Count - 1
                    Dim sActivity_Type_Change_Data As New Activity_Type_Change_Data

                    ' Keeps the eight characters starting at offset 28 of the hex text of the
                    ' 18-byte field, so that text must be at least 36 characters long or Substring
                    ' throws into the outer Catch.
                    sActivity_Type_Change_Data.Driver_Name = ByteToHex_FillZero(bytes, bytesIndex, 18).Substring(28, 8)
                    bytesIndex += (18)

                    ' The type byte's value is compared with "1" below and may later be replaced
                    ' with a message. The cursor stays on this byte until after the lookup.
                    sActivity_Type_Change_Data.After_Change_Activity_Type = ByteToInt32(bytes, bytesIndex, 1)

                    ' Type 1 registers the driver, and the Select check keeps each ID to one row
                    ' in Driver_Data, however often it appears.
                    If sActivity_Type_Change_Data.After_Change_Activity_Type = "1" Then
                        Dim selectrow() As DataRow = Driver_Data.Select("Driver_ID = '" + sActivity_Type_Change_Data.Driver_Name + "'")
                        If selectrow.Length = 0 Then
                            Dim newRow As DataRow = Driver_Data.NewRow()
                            newRow(0) = sActivity_Type_Change_Data.Driver_Name
                            Driver_Data.Rows.Add(newRow)
                        End If
                    End If

                    ' Mapping happens after the registration test, so that test sees the raw
                    ' number. The later day filter sees either the mapped message or, with no
                    ' match, the raw "1".
                    If Not ListActivityTypeMsg Is Nothing Then
                        For j = 0 To ListActivityTypeMsg.Count - 1 Step 1
                            If Not String.IsNullOrEmpty(ListActivityTypeMsg(j).Code) Then
                                If ListActivityTypeMsg(j).Code = sActivity_Type_Change_Data.After_Change_Activity_Type Then
                                    sActivity_Type_Change_Data.After_Change_Activity_Type = ListActivityTypeMsg(j).ErrorMsg
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    bytesIndex += (1)

                    sActivity_Type_Change_Data.Activity_Type_Change_DateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += (7)

                    listActivity_Type_Change_Data.Add(sActivity_Type_Change_Data)
                Next
            End If

            '=======資料區塊五========
            '定位資料
            Block5_Code = Hex(bytes(bytesIndex))
            bytesIndex += 1
            Block5_Name = ByteToASCII(bytes, bytesIndex, 18)
            bytesIndex += 18
            Block5_Length = ByteToInt32(bytes, bytesIndex, 4)
            bytesIndex += 4
            If Block5_Length > bytes.Length Then
                QualaTia.尚未分類模組.LogInfo.Add_Log_Decode("[檔案解析異常]：資料區塊五(定位資料)資料長度超出檔案長度!")
                ErrorMsg = "[檔案解析異常]：資料區塊五(定位資料)資料長度超出檔案長度!"
                Return "208"
            End If

            Position_Count = 0
            listPosition_Data = New List(Of Position_Data)

            ' Each position record is 667 bytes: a 7-byte BCD start time and 60 entries of 11
            ' bytes each.
            If Block5_Length >= PositionInfoDataLen Then
                Position_Count = ByteToInt32(bytes, bytesIndex, 2)
                bytesIndex += (2)

                For i = 0 To Position_Count - 1
                    Dim sPosition_Data As New Position_Data

                    '每分鐘開始時間
                    sPosition_Data.StartDateTime = ByteToBCD_Date(bytes, bytesIndex, 7)
                    bytesIndex += 7

                    '每分鐘開始資料
                    Dim listMinute_Position_Data As New List(Of Minute_Position_Data)
                    ' Each entry holds a 2-byte longitude integer, a 2-byte fraction, the same two
                    ' parts for latitude, a 2-byte altitude and a 1-byte average speed.
                    For j As Integer = 0 To 59
                        Dim tmpMinute_Position_Data As New Minute_Position_Data

                        '經度數字
                        Dim Int As String = ByteToInt32(bytes, bytesIndex, 2)
                        bytesIndex += 2
                        '經度小數
                        Dim Decimal_s As String = ByteToInt32(bytes, bytesIndex, 2)
                        bytesIndex += 2

                        ' The parts are joined as decimal text, the fraction padded to four digits.
                        ' For example, 121 and 345 give "121.0345", and 121 and 5 give "121.0005".
                        tmpMinute_Position_Data.Longitude = Int + "." + Decimal_s.PadLeft(4, "0"c)

                        '緯度數字
                        Dim Int_2 As String = ByteToInt32(bytes, bytesIndex, 2)
                        bytesIndex += 2
                        '緯度小數
                        Dim Decimal_s_2 As String = ByteToInt32(bytes, bytesIndex, 2)
                        bytesIndex += 2

                        ' Latitude is built the same way as longitude.
                        tmpMinute_Position_Data.Latitude = Int_2 + "." + Decimal_s_2.PadLeft(4, "0"c)

                        '海拔
                        tmpMinute_Position_Data.Altitude = ByteToInt32(bytes, bytesIndex, 2)
                        bytesIndex += 2

                        '車速
                        tmpMinute_Position_Data.Average_Speed = ByteToInt32(bytes, bytesIndex, 1)
                        bytesIndex += 1

                        listMinute_Position_Data.Add(tmpMinute_Position_Data)
                    Next
                    sPosition_Data.ListMinute_Position_Data = listMinute_Position_Data

                    listPosition_Data.Add(sPosition_Data)
                Next
            End If


            '=======資料區塊六========
            Dim Block6_Code As String

            ' This byte is only peeked. If it is not 5, bytesIndex stays put and the same byte is
            ' read below as PositionStatus.
            Block6_Code = Hex(bytes(bytesIndex))

            ' Hex of a byte has no leading zero, so only the byte value 5 gives "5"; any other
            ' value leaves block six unread.
            If Block6_Code = "5" Then

                '其他擴充資料
                Dim Block6_Name As String
                Dim Block6_Length As Integer
                bytesIndex += 1
                Block6_Name = ByteToASCII(bytes, bytesIndex, 18)
                bytesIndex += 18
                Block6_Length = ByteToInt32(bytes, bytesIndex, 4)
                bytesIndex += 4
                If Block6_Length > bytes.Length Then
                    QualaTia.尚未分類模組.LogInfo.Add_Log_Decode("[檔案解析異常]：資料區塊六(其他擴充資料)資料長度超出檔案長度!")
                    ErrorMsg = "[檔案解析異常]：資料區塊六(其他擴充資料)資料長度超出檔案長度!"
                    Return "208"
                End If

                ' Reset only inside this branch; later code in this method reads them only when
                ' Block6_Code is "5".
                Other_Expansion_Count = 0
                listOther_Expansion_Data = New BindingList(Of Other_Expansion_Data)

                ' Each expansion record is 12 bytes: a 7-byte BCD start time, a 4-byte total
                ' mileage and a 1-byte IO status.
                If Block6_Length >= ExtensionDataLen Then
                    Other_Expansion_Count = ByteToInt32(bytes, bytesIndex, 2)
                    bytesIndex += (2)

                    For i = 0 To Other_Expansion_Count - 1

                        Dim sStartDateTime As String = ByteToBCD_Date(bytes, bytesIndex, 7)
                        bytesIndex += (7)

                        Dim sOther_Expansion_Data As New Other_Expansion_Data(sStartDateTime)

                        sOther_Expansion_Data.Total_Mileage = ByteToInt32(bytes, bytesIndex, 4)
                        bytesIndex += (4)

                        'IO
                        sOther_Expansion_Data.IO_Status = bytes(bytesIndex)
                        ' The same IO byte feeds the raw status, its text form and the ACC state;
                        ' IsAccOn also receives the record index and start time.
                        sOther_Expansion_Data.IO_Status_String = Get_IO_String(bytes(bytesIndex))
                        sOther_Expansion_Data.ACC_Status = If(IsAccOn(i, sStartDateTime, bytes(bytesIndex)), "ON", "OFF")
                        bytesIndex += 1

                        listOther_Expansion_Data.Add(sOther_Expansion_Data)
                    Next
                End If
            End If

            '定位狀態
            PositionStatus = Hex(bytes(bytesIndex))
            ' One status byte follows block five, or block six when that block is present.
            bytesIndex += 1

            '取出車速資料區塊起始時間
            Dim firstSpeed_Data As Speed_Data = listSpeed_Data(0)
            Dim tmpData_Date As DateTime
            Dim mData_Date As Date
            ' The reporting day is the date of the first speed record's start time. If that text
            ' does not parse, tmpData_Date stays DateTime.MinValue and the day becomes that
            ' value's date.
            DateTime.TryParse(firstSpeed_Data.StartDateTime, tmpData_Date)
            mData_Date = tmpData_Date.Date
            Data_Date = mData_Date
            Dim tmpEndDateTime As DateTime
            ' The day ends at 23:59:59 of that date, one second before the next midnight.
            DateTime.TryParse(Format(mData_Date, "yyyy/MM/dd") + " 23:59:59", tmpEndDateTime)

            '取出時間範圍內的駕駛活動      
            Dim nowIncludeListActivity_Type_Change_Data As New List(Of Activity_Type_Change_Data)

            For i As Integer = 0 To listActivity_Type_Change_Data.Count() - 1 Step 1
                Dim tmpActivity_Type_Change_Data As Activity_Type_Change_Data = listActivity_Type_Change_Data(i)
                Dim tmpActivity_Type_Change_DateTime As DateTime
                Dim Activitydiffsec As Long
                Dim Enddiffsec As Long
                DateTime.TryParse(tmpActivity_Type_Change_Data.Activity_Type_Change_DateTime, tmpActivity_Type_Change_DateTime)

                ' Both differences are in whole seconds. A change at 08:30:00 gives 30600 and
                ' 55799 and is kept. One at exactly 00:00:00 or 23:59:59 gives 0 and is dropped,
                ' as is a change whose time does not parse and so becomes MinValue.
                Activitydiffsec = DateDiff(DateInterval.Second, mData_Date, tmpActivity_Type_Change_DateTime)
                Enddiffsec = DateDiff(DateInterval.Second, tmpActivity_Type_Change_DateTime, tmpEndDateTime)

                If Activitydiffsec > 0 And Enddiffsec > 0 Then
                    nowIncludeListActivity_Type_Change_Data.Add(listActivity_Type_Change_Data(i))
                End If
            Next

            ' thisItem1 is replaced by a new Item for every slot, then reused as a scratch copy
            ' when speeds are placed.
            Dim thisItem1 As New Item

            '********************計算每一秒每個項目的時間起始********************
            Dim Expansionindex As Integer = 0
            Dim Activityindex As Integer = 0

            '相解決,在此_208_Decode()回圈之外先取出範圍內的log資料
            '時間範圍內的駕駛活動-排除駕駛警訊巡迴資料     

            Dim nowIncludeListActivity_Type_Change_Data_noAC9 As New List(Of Activity_Type_Change_Data)



            Dim tmpActivityName As String = String.Empty

            ' The first in-day change is kept whatever its type. After it, a change is kept only
            ' if it is a driving change whose driver differs from the last kept one. For example,
            ' A rest, A driving, B driving, B rest, A driving yields A rest, B driving, A driving.
            For i As Integer = 0 To nowIncludeListActivity_Type_Change_Data.Count - 1 Step 1
                '非AP9駕駛狀態
                '第一筆資料，直接加入
                If String.IsNullOrEmpty(tmpActivityName) Then
                    nowIncludeListActivity_Type_Change_Data_noAC9.Add(nowIncludeListActivity_Type_Change_Data(i))
                    tmpActivityName = nowIncludeListActivity_Type_Change_Data(i).Driver_Name
                End If
                'AP9資料
                If nowIncludeListActivity_Type_Change_Data(i).After_Change_Activity_Type = "行駛中" _
                OrElse nowIncludeListActivity_Type_Change_Data(i).After_Change_Activity_Type = "1" Then

                    ' Compared with the last kept driver rather than the previous entry, so
                    ' consecutive driving changes by one driver collapse into one.
                    If tmpActivityName <> nowIncludeListActivity_Type_Change_Data(i).Driver_Name Then

                        nowIncludeListActivity_Type_Change_Data_noAC9.Add(nowIncludeListActivity_Type_Change_Data(i))
                        tmpActivityName = nowIncludeListActivity_Type_Change_Data(i).Driver_Name
                        Continue For
                    End If
                End If
            Next


            '計算資料為整天的?
            Dim Slot_Loop_Start As DateTime = Now


            ' The start and end of the slot loop are logged, with its elapsed whole seconds logged
            ' after it.
            LogInfo.Add_Log_Decode("產生[208車機]的[行車曲線圖]需要的每0.5秒一筆資料~開始~")
            ' 172,800 half-second slots cover 24 hours (86,400 s × 2), and currentSlot counts
            ' half-seconds. Slot k starts at midnight plus k × 500 ms; for example, slot 3 is
            ' 00:00:01.500.
            For currentSlot = 0 To 172799
                '每秒初始化
                thisItem1 = New Item
                ' Date_Time keeps milliseconds, so the two slots of one second differ only in
                ' ".000" and ".500".
                thisItem1.Date_Time = Format(mData_Date.AddMilliseconds(currentSlot * 500), "yyyy/MM/dd HH:mm:ss.fff")

                ' Without block six or its records, Total_Sum_Speed is never set here and keeps
                ' Item's default.
                If Block6_Code = "5" AndAlso listOther_Expansion_Data.Count > 0 Then
                    Dim ExpansionData As Date
                    Dim UnTilExpansionData As Date
                    Dim NextExpansionData As Date

                    '********************計算每一秒OthreExpansion資料********************
                    '總里程,IO資料起始時間 與 (listOther_Expansion_Data集合內第一筆資料起始時間)起始時間 先進行比較(TotalMileage是第一筆資料起始時間)
                    '有一筆資料早於多筆資料之後
                    '如果listOther_Expansion_Data已經存取到第最後一筆資料是 刪除該筆資料之後的Totalmileage數值 使用listOther_Expansion_Data集合內最後一筆資料起始時間為起始時間(combineStartDatetime)

                    '1. 當這一秒的資料(每秒) combineStartDatetime 和 listOther_Expansion_Data集合內起始時間第一筆(TotalMileage順序的第一筆)Sdatetime 先比較
                    '2. 如果這一秒的資料(每秒) combineStartDatetime > listOther_Expansion_Data集合內起始時間第一筆(TotalMileage順序的第一筆)Sdatetime 
                    '   進行 combineStartDatetime 與 (listOther_Expansion_Data集合內起始時間第一筆(TotalMileage順序的第一筆) + listOther_Expansion_Data集合內起始時間第二筆(TotalMileage順序的第二筆))/2 Sdatetime 做比較
                    '才將對應的第一筆數值存到對象數值陣列內
                    '才將對應listOther_Expansion_Data集合內起始時間第一筆(TotalMileage順序的第一筆) + listOther_Expansion_Data集合內起始時間第二筆TotalMileage第一筆資料起始時間與listOther_Expansion_Data集合內起始時間第二筆)/2 存到對象數值陣列內

                    '才將對應listOther_Expansion_Data集合內起始時間第二筆 與 listOther_Expansion_Data集合內起始時間第三筆/2 TotalMileage存到對象數值陣列內
                    '下一組listOther_Expansion_Data集合內起始時間第三筆 與 listOther_Expansion_Data集合內起始時間第四筆/2 TotalMileage存到對象數值陣列內
                    'combineStartDatetime開始時間 > 最後一組listOther_Expansion_Data集合內起始時間第n筆 > 結束時間則使用最後一組listOther_Expansion_Data集合內起始時間第n筆的TotalMileage

                    ExpansionData = DateTime.Parse(mData_Date.AddMilliseconds(currentSlot * 500))
                    ' ExpansionData was made by turning the slot's Date into text and parsing it
                    ' back. That text carries no milliseconds, so both slots of one second compare
                    ' as the whole second. Expansionindex is not reset between slots, so the walk
                    ' only moves forward and matches correctly only when the records are in
                    ' ascending start-time order.
                    Do
                        If Expansionindex <= listOther_Expansion_Data.Count - 1 Then
                            Dim Expansion_Data As Other_Expansion_Data = listOther_Expansion_Data(Expansionindex)
                            UnTilExpansionData = DateTime.Parse(Expansion_Data.StartDateTime)
                        End If

                        ' At the last index NextExpansionData keeps the value set on an earlier
                        ' pass, the last record's time. With a single record it stays
                        ' DateTime.MinValue, so the last branch below takes that record.
                        If Expansionindex + 1 <= listOther_Expansion_Data.Count - 1 Then
                            Dim Expansion_Data As Other_Expansion_Data = listOther_Expansion_Data(Expansionindex + 1)
                            NextExpansionData = DateTime.Parse(Expansion_Data.StartDateTime)
                        End If

                        ' Milliseconds from the current record's start to the slot; a negative
                        ' value means the slot comes before that record.
                        Dim diff_Expansion As TimeSpan = ExpansionData.Subtract(UnTilExpansionData)
                        ' Long, as the records are not limited to the day.
                        Dim PreSdatetimeDiff As Long = diff_Expansion.TotalMilliseconds

                        Dim secdiff_Expansion As TimeSpan = ExpansionData.Subtract(NextExpansionData)
                        Dim NextSdatetimeDiff As Long = secdiff_Expansion.TotalMilliseconds


                        ' Three cases pick a record. Take records at 08:00:00 (mileage 100) and
                        ' 08:01:00 (mileage 101). A slot at 07:59:59 lies before the first and
                        ' takes 100, and 08:00:30 lies between the two and takes 100. At 08:01:00
                        ' the index moves to the second record, whose next time is still 08:01:00,
                        ' so the last-record case gives 101.
                        If PreSdatetimeDiff < 0 Then
                            '取目前index對應的Other_Expansion_Data資料 MileageIO時間 > Combinestartdatetime時間)
                            Dim Expansion_Data As Other_Expansion_Data = listOther_Expansion_Data(Expansionindex)
                            thisItem1.Total_Sum_Speed = Expansion_Data.Total_Mileage

                            Exit Do
                        ElseIf PreSdatetimeDiff >= 0 And NextSdatetimeDiff < 0 Then
                            '取目前index對應的Other_Expansion_Data資料 (排序後的combinestartdate)時間才是Other_Expansion_Data中最接近該累積里程出現的時間
                            Dim Expansion_Data As Other_Expansion_Data = listOther_Expansion_Data(Expansionindex)
                            thisItem1.Total_Sum_Speed = Expansion_Data.Total_Mileage

                            Exit Do
                        ElseIf NextSdatetimeDiff >= 0 Then
                            '判斷已經存取到第最後一筆資料是 刪除該筆資料之後的Totalmileage數值 使用listOther_Expansion_Data集合內最後一筆資料起始時間為起始時間(combineStartDatetime)
                            If Expansionindex < listOther_Expansion_Data.Count - 1 Then
                                Expansionindex += 1
                            Else
                                Dim Expansion_Data As Other_Expansion_Data = listOther_Expansion_Data(Expansionindex)
                                thisItem1.Total_Sum_Speed = Expansion_Data.Total_Mileage
                                Exit Do
                            End If
                        End If
                    Loop
                    '********************計算每一秒OthreExpansion資料 結束********************
                End If

                '********************計算每一秒駕駛識別碼********************
                '先與(每筆)listActivity_Type_Change_Data集合裡第一筆(我用Activity_Type_Change_DateTime來排序)
                '一種是(7/1:35晚上)1:35 與 1:36早上() > 1:34抓前面一組
                '當沒碰到時0秒先抓第一筆 ,3驗時間,7時間 抓第一筆 , 7驗時間,1驗時間 ,3驗時間抓第二筆
                '0:35抓第一筆,0:49抓第二筆 , 每秒都要分是否大於第一組駕駛時間 還是要碰到第二組駕駛所在時間 驗完才碰到第二組
                '1:49    1:50
                '將該秒0:49這個iteam做0驗第一筆,2驗第二筆完,大於第一筆小於第二筆 ,將 thisItem1.Driver_Num塞入第二筆
                '將該秒1:49這個iteam做0驗第一筆,2驗第二筆完,大於第二筆,3:15驗 判斷還有第n筆使用條件,將 thisItem1.Driver_Num塞入第二筆,第二筆 + 1 (第3筆)
                '當時間 > 第二筆 < 第三筆 使用第三筆 eventdate 将 thisItem1.Driver_Num塞入第三筆
                '將該秒1:51這個iteam做0驗第一筆,2驗第二筆完,大於第二筆,3:15驗第三筆 將 thisItem1.Driver_Num塞入第三筆,再判斷第三筆 + 1  後面沒有大於 使用最後一筆eventdate(第3筆)恆定用最後一筆
                If nowIncludeListActivity_Type_Change_Data_noAC9.Count > 0 Then
                    Dim TimelistActivity_Type_Change_Data As Activity_Type_Change_Data
                    Dim EventTime As Date
                    Dim NowEventTime As Date
                    Dim NextEventTime As Date
                    Dim tmpActivity_Type_Change_Data As Activity_Type_Change_Data
                    ' Same text round trip as for the mileage, so the slot's half second is
                    ' dropped here too.
                    EventTime = DateTime.Parse(mData_Date.AddMilliseconds(currentSlot * 500))
                    ' Activityindex also carries over between slots, so the kept changes are
                    ' walked once across the whole day, in their stored order.
                    Do
                        If Activityindex <= nowIncludeListActivity_Type_Change_Data_noAC9.Count - 1 Then
                            TimelistActivity_Type_Change_Data = nowIncludeListActivity_Type_Change_Data_noAC9(Activityindex)
                            NowEventTime = DateTime.Parse(TimelistActivity_Type_Change_Data.Activity_Type_Change_DateTime)
                        End If
                        ' At the last index NextEventTime is set to the current change's time, so
                        ' any slot at or after that time falls into the advance branch and takes
                        ' the last driver.
                        If Activityindex + 1 <= nowIncludeListActivity_Type_Change_Data_noAC9.Count - 1 Then
                            tmpActivity_Type_Change_Data = nowIncludeListActivity_Type_Change_Data_noAC9(Activityindex + 1)
                            NextEventTime = DateTime.Parse(tmpActivity_Type_Change_Data.Activity_Type_Change_DateTime)
                        Else
                            NextEventTime = NowEventTime
                        End If

                        Dim diff_Activity As TimeSpan = EventTime.Subtract(NowEventTime)
                        ' Integer is enough here because every kept change lies inside the
                        ' reporting day, so no difference exceeds 86,400,000 ms.
                        Dim PreSdatetimeDiff As Integer = diff_Activity.TotalMilliseconds

                        Dim secdiff_Activity As TimeSpan = EventTime.Subtract(NextEventTime)
                        Dim NextSdatetimeDiff As Integer = secdiff_Activity.TotalMilliseconds

                        ' Before the first kept change the slot gets the not-yet-clocked-in text.
                        ' With changes by A at 06:00:00 and B at 12:00:00, the slot at 05:00:00
                        ' gets that text, 07:00:00 gets A, and 12:00:00 onward gets B.
                        If PreSdatetimeDiff < 0 Then
                            thisItem1.Driver_Num = "尚未打卡"
                            Exit Do
                        ElseIf PreSdatetimeDiff >= 0 And NextSdatetimeDiff < 0 Then
                            '取目前index對應的driver資料
                            tmpActivity_Type_Change_Data = nowIncludeListActivity_Type_Change_Data_noAC9(Activityindex)
                            thisItem1.Driver_Num = tmpActivity_Type_Change_Data.Driver_Name
                            Exit Do
                        ElseIf NextSdatetimeDiff >= 0 Then
                            If Activityindex < nowIncludeListActivity_Type_Change_Data_noAC9.Count - 1 Then
                                Activityindex += 1
                            Else
                                tmpActivity_Type_Change_Data = nowIncludeListActivity_Type_Change_Data_noAC9(Activityindex)
                                thisItem1.Driver_Num = tmpActivity_Type_Change_Data.Driver_Name
                                Exit Do
                            End If
                        End If
                    Loop
                Else
                    ' With no kept changes, every slot gets the same not-yet-clocked-in text.
                    thisItem1.Driver_Num = "尚未打卡"
                End If

                '將thisItem1的以上資料放入Data內
                Data.Add(thisItem1)
            Next
            Dim Slot_Loop_End As DateTime = Now
            ' The elapsed time is Now taken before and after the loop, counted in whole seconds by
            ' DateDiff.
            Dim NowSeconds As Integer = DateDiff(DateInterval.Second, Slot_Loop_Start, Slot_Loop_End)


            LogInfo.Add_Log_Decode("產生[208車機]的[行車曲線圖]需要的每0.5秒一筆資料~完成~")
            LogInfo.Add_Log_Decode("花費時間：" + CStr(NowSeconds) + "秒")

            '******************************速度********************************
            '產生每秒一筆的資料 結束
            '********************將速度資料區塊的每秒一筆資料放入到Data集合的每秒Item內********************
            If listSpeed_Data.Count > 0 Then
                Dim startTime As Date
                ' Sample j of a record goes to slot 2 × (seconds from midnight to the record's
                ' start + j \ 2) + (j Mod 2). For a record starting at 08:00:00, j = 5 gives 2 ×
                ' 28802 + 1 = slot 57605, time 08:00:02.500.
                For i = 0 To listSpeed_Data.Count - 1
                    Dim newSpeed_Data As Speed_Data = listSpeed_Data(i)
                    If newSpeed_Data.Speed.Count > 0 Then
                        DateTime.TryParse(newSpeed_Data.StartDateTime, startTime)
                        For j As Integer = 0 To newSpeed_Data.Speed.Count - 1
                            If j Mod 2 = 0 Then
                                Dim Diff As Long
                                Dim SpeedTime As Date
                                Try
                                    SpeedTime = startTime.AddSeconds(j \ 2)
                                    Diff = DateDiff(DateInterval.Second, mData_Date, SpeedTime)
                                    Diff = Diff * 2

                                    ' Samples before the day or past its last slot are skipped.
                                    ' For a record starting at 23:59:30, samples 0 to 59 fill
                                    ' 23:59:30 through 23:59:59.500, and the remaining 60 fall
                                    ' past the day and are dropped.
                                    If Diff > -1 AndAlso Diff < 172800 Then
                                        ' The item is copied out, its Speed set, and the copy
                                        ' stored back, which keeps the change whether Item is a
                                        ' class or a structure.
                                        thisItem1 = Data(Diff)
                                        thisItem1.Speed = listSpeed_Data(i).Speed(j)
                                        Data(Diff) = thisItem1
                                    Else
                                        '不是此次行車紀錄時間內的資料
                                    End If
                                Catch ex As Exception
                                    ' An exception while placing any single sample ends the whole
                                    ' decode here, leaving the speeds already placed in Data.
                                    LogInfo.Add_Log_Decode("_208_Decode()每秒時速資料放入Data陣列時發生異常：" + ex.Message + "(" + ex.ToString() + ")")
                                    ErrorMsg = "_208_Decode()每秒時速資料放入Data陣列時發生異常：" + ex.Message + "(" + ex.ToString() + ")"
                                    Return "208"
                                End Try
                            ElseIf j Mod 2 = 1 Then
                                Dim Diff As Long
                                Dim SpeedTime As Date
                                Try
                                    SpeedTime = startTime.AddSeconds(j \ 2)
                                    Diff = DateDiff(DateInterval.Second, mData_Date, SpeedTime)
                                    Diff = Diff * 2 + 1

                                    If Diff > -1 AndAlso Diff < 172800 Then
                                        thisItem1 = Data(Diff)
                                        thisItem1.Speed = listSpeed_Data(i).Speed(j)
                                        Data(Diff) = thisItem1
                                    Else
                                        '不是此次行車紀錄時間內的資料
                                    End If
                                Catch ex As Exception
                                    LogInfo.Add_Log_Decode("_208_Decode()每秒時速資料放入Data陣列時發生異常：" + ex.Message + "(" + ex.ToString() + ")")
                                    ErrorMsg = "_208_Decode()每秒時速資料放入Data陣列時發生異常：" + ex.Message + "(" + ex.ToString() + ")"
                                    Return "208"
                                End Try
                            End If
                        Next
                    End If
                Next
            End If
            '******************************速度********************************

            '******************************總里程********************************
            If Block6_Code = "5" Then
                ' Midnight of the reporting day, obtained through the same text round trip.
                Dim tmpDateTime As DateTime = DateTime.Parse(mData_Date)

                '********************將列表中的資料利用每秒資料的集合來秒放入速度集合內********************
                If listSpeed_Data.Count > 0 Then
                    Dim startTime As Date
                    For i = 0 To listSpeed_Data.Count - 1
                        Dim newSpeed_Data As Speed_Data = listSpeed_Data(i)
                        If newSpeed_Data.Speed.Count > 0 Then
                            DateTime.TryParse(newSpeed_Data.StartDateTime, startTime)
                            For j As Integer = 0 To newSpeed_Data.Speed.Count - 1
                                Try
                                    Dim Diff As Long
                                    Dim SpeedTime As Date
                                    Dim SpeedData As Speed_Data
                                    ' The text round trip drops the half second, so the odd and
                                    ' even samples of one second get the same Diff and are told
                                    ' apart by j Mod 2. For j = 5 of a record at 08:00:00,
                                    ' 08:00:02.500 becomes 08:00:02, giving Diff 28802 and the odd
                                    ' slot 57605, the same slot the speed went to.
                                    SpeedTime = DateTime.Parse(startTime.AddMilliseconds(j * 500))
                                    Diff = SpeedTime.Subtract(tmpDateTime).TotalSeconds
                                    ' Diff counts seconds here, so the day's bound is 86400 rather
                                    ' than the 172800 slots.
                                    If Diff > -1 AndAlso Diff < 86400 Then
                                        If j Mod 2 = 0 Then
                                            thisItem1 = Data(Diff * 2)
                                        ElseIf j Mod 2 = 1 Then
                                            thisItem1 = Data(Diff * 2 + 1)
                                        End If
                                        SpeedData = listSpeed_Data(i)
                                        ' One mileage is appended per in-day sample, in sample
                                        ' order, so a record that crosses midnight gets fewer
                                        ' mileage values than speeds. Total_Sum_Speed is converted
                                        ' with CInt.
                                        SpeedData.Total_Mileage.Add(CInt(thisItem1.Total_Sum_Speed))
                                    End If
                                Catch ex As Exception
                                    LogInfo.Add_Log_Decode("_208_Decode()每秒總里程資料放入車速資料區塊時發生異常：" + ex.Message + "(" + ex.ToString() + ")")
                                    ErrorMsg = "_208_Decode()每秒總里程資料放入車速資料區塊時發生異常：" + ex.Message + "(" + ex.ToString() + ")"
                                    Return "208"
                                End Try
                            Next
                        End If
                    Next
                End If
            End If
            '******************************總里程********************************

            Return "208"

        Catch ex As Exception
            ' Catches anything not handled inside, including reads past the end of bytes. The
            ' message and the full exception text go to both the log and ErrorMsg.
            LogInfo.Add_Log_Decode("_208_Decode()發生異常：" + ex.Message + "(" + ex.ToString() + ")")
            ErrorMsg = "_208_Decode()發生異常：" + ex.Message + "(" + ex.ToString() + ")"
            Return "208"
        End Try

    End Function

End Class
