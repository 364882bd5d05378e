' Decodes one binary recorder file into shared decoder state, then builds a day-long timeline of
' 172,800 half-second slots in Data. The file is read as a run of blocks, each with a 23-byte
' header. Each block body goes to _208_Dynamic_Region_DeCode, which fills the shared lists reset
' here, such as speed, activity changes, expansion and RPM. The first speed record fixes the day.
' Mileage and driver are then looked up for every slot, and speed and RPM samples are written into
' their slots, so the slot list must be complete before any indexed write.
Imports ValvoNix
Imports QualaTia
Imports System.ComponentModel
Partial Public Class Decoder
    ''' <summary>
    ''' Every exit returns "208". Failure paths set ErrorMsg before returning, while the normal path
    ''' leaves ErrorMsg as the caller passed it, so callers tell outcomes apart by ErrorMsg.
    ''' </summary>
    Public Function _208_Dynamic_Region_Decode_Process(ByVal filename As String, ByRef ErrorMsg As String) As String
        ' Data is cleared first because the slot loop appends with Data.Add and later steps index
        ' Data by slot number; leftover items would shift every index.
        Data.Clear()  '清空Data(解析後的資料存放於此處) 
        Dim fileByte() As Byte
        ' The whole file is held in memory, and all parsing indexes this array through
        ' Last_ReadIndx, which starts at 0.
        fileByte = My.Computer.FileSystem.ReadAllBytes(filename)

        Dim Last_ReadIndx As Int64

        '初始化DataTable並建立Columns後再存入資料,最後再存入DB改以DataTable方式存入
        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")

        ' The vehicle id comes from the file name: take the last path segment, keep the text
        ' before the first dot and split it on underscores. For "X_Y_Z12.bin" the parts are X, Y
        ' and Z12, so Bus_ID and Car_Engine both become "Z12". Any other part count gives the
        ' dashed placeholder.
        Dim filename_Array() As String = Split(filename, "\")
        Dim tmpName_Array() As String = Split(filename_Array(filename_Array.Length - 1).ToString, ".")
        Dim tmpName2_Array() As String = Split(tmpName_Array(0).ToString, "_")
        If tmpName2_Array.Length = 3 Then
            Bus_ID = tmpName2_Array(2).ToString
            Car_Engine = tmpName2_Array(2).ToString
        Else
            Bus_ID = "------"
            Car_Engine = "------"
        End If

        Try '開始Decode
            '清空 [故障資料]、[事件資料]、[速度資料]、[修正資料]、[時間調整資料]、[疲勞駕駛基準值]、[睡眠時間基準值]、[駕駛狀態變更資料]、[定位資料]共用清單List

            Fault_Count = 0
            ' Every shared list and counter is reset before the block loop, so block decoding
            ' appends only this file's records. Later steps read listSpeed_Data,
            ' listActivity_Type_Change_Data, listOther_Expansion_Data and listRPM_Data.
            listFault_Data = New List(Of Fault_Data)
            Event_Count = 0
            listEvent_Data = New List(Of Event_Data)
            Speed_Count = 0
            listSpeed_Data = New BindingList(Of Speed_Data)
            Correction_Count = 0
            listCorrection_Data = New List(Of Correction_Data)
            Time_Adjustment_Count = 0
            listTime_Adjust_Data = New List(Of Time_Adjust_Data)
            Continuous_Driving_Time_Threshold_Adjustment_Count = 0
            listContinuous_Driving_Time_Threshold_Adjustment_Data = New List(Of Continuous_Driving_Time_Threshold_Adjustment_Data)
            Cumulative_Rest_Time_Threshold_Adjustment_Count = 0
            listCumulative_Rest_Time_Threshold_Adjustment_Data = New List(Of Cumulative_Rest_Time_Threshold_Adjustment_Data)
            Activity_Type_Change_Count = 0
            listActivity_Type_Change_Data = New List(Of Activity_Type_Change_Data)
            Position_Count = 0
            listPosition_Data = New List(Of Position_Data)
            Other_Expansion_Count = 0
            listOther_Expansion_Data = New BindingList(Of Other_Expansion_Data)
            Wi_Return_Event_Count = 0
            listWi_Return_Event_Data = New BindingList(Of Wi_Return_Event_Data)
            RPM_Count = 0
            listRPM_Data = New BindingList(Of RPM_Data)

            ' The first two bytes are read as a total length and then passed over, so block
            ' headers start at offset 2.
            Dim Total_Length As Int32 = mShare.ByteToInt32(fileByte, Last_ReadIndx, 2, False)
            Last_ReadIndx += 2
            Dim item_Code_Value As String = String.Empty
            Dim item_Name As String = String.Empty
            Dim item_Length As Int32 = 0, item_Offset As Int32 = 0
            LogInfo.Add_Log_Decode("檔案(" & filename & ")解析開始--------------------")
            ' Each pass reads a 23-byte header: a 1-byte code, an 18-byte Big5 name and a 4-byte
            ' length. The loop stops with one byte still unread, which is read as the tail
            ' afterwards. The loop itself moves Last_ReadIndx only over the header, so stepping
            ' past the block body has to happen inside _208_Dynamic_Region_DeCode.
            While Last_ReadIndx < fileByte.Length - 1
                item_Code_Value = mShare.ByteToInt32(fileByte, Last_ReadIndx, 1, False)
                ' The position of the code byte is kept only for the log and error messages.
                item_Offset = Last_ReadIndx
                Last_ReadIndx += 1
                item_Name = mShare.ByteToBig5(fileByte, Last_ReadIndx, 18)
                Last_ReadIndx += 18
                item_Length = mShare.ByteToInt32(fileByte, Last_ReadIndx, 4, False)
                Last_ReadIndx += 4
                Dim item_Code_Msg As String = "【代碼：" & item_Code_Value & "】"
                Dim item_Name_Msg As String = "【名稱：" & item_Name & "】"
                Dim item_Offset_Msg As String = "【代碼所在Byte索引值：" & item_Offset & "】"
                ' A block length larger than the whole file aborts decoding with ErrorMsg set. The
                ' comparison is with the file size, not with the bytes left after the header.
                If item_Length > fileByte.Length Then
                    ErrorMsg = "【檔案解析NG】：資料區塊" & item_Code_Msg & item_Offset_Msg & item_Name_Msg & "資料長度(" & item_Length & ")超出檔案長度(" & fileByte.Length & ")!"
                    LogInfo.Add_Log_Decode(ErrorMsg)
                    Return "208"
                Else
                    If My.Settings.DebugMode = True Then LogInfo.Add_Log_Decode("[檔案解析OK]：資料區塊" & item_Code_Msg & item_Offset_Msg & item_Name_Msg & "資料長度(" & item_Length & ") ≦ 檔案長度(" & fileByte.Length & ")!")
                End If
                ' item_Code_Value holds the code as text, so it is compared with the string "3".
                ' Code 3 is decoded with 125 as the last numeric argument and every other code
                ' with 2. A False result from the block decoder ends the whole process.
                If item_Code_Value = "3" Then
                    If _208_Dynamic_Region_DeCode(fileByte, Last_ReadIndx, item_Code_Value, item_Name, item_Length, 125, ErrorMsg) = False Then
                        Return "208"
                    End If
                Else
                    If _208_Dynamic_Region_DeCode(fileByte, Last_ReadIndx, item_Code_Value, item_Name, item_Length, 2, ErrorMsg) = False Then
                        Return "208"
                    End If
                End If
            End While
            ' The final byte is read as a hex tail and the cursor is moved past it.
            Dim tail As String = Hex(fileByte(Last_ReadIndx))
            Last_ReadIndx += 1

            LogInfo.Add_Log_Decode("檔案解析完成------------------------------------------------------------------------------------------------------------------------")

            '+++++++資料處理+++++++
            '依車速資料取得行車日期 Data_Date
            Dim tmp_date As DateTime
            ' The day is taken from the first speed record. An empty listSpeed_Data throws here
            ' and ends in the outer Catch. If the start time does not parse, tmp_date stays
            ' DateTime.MinValue and the day becomes that date.
            DateTime.TryParse(listSpeed_Data(0).StartDateTime, tmp_date)
            Dim z_Data_Date As DateTime = tmp_date.Date
            Data_Date = z_Data_Date
            '行車結束日期
            Dim z_Due_Data_Date As DateTime
            ' The day's end is 23:59:59 on the same date, built as text and parsed back.
            DateTime.TryParse(Format(z_Data_Date, "yyyy/MM/dd") & " 23:59:59", z_Due_Data_Date)


            '違規資料先取出屬於 行車日期內 的資料
            Dim tmp_ActivityChange_Data As New List(Of Activity_Type_Change_Data)
            Dim Second_Diff As Int64, Second_Diff2 As Int64

            ' Only activity changes strictly inside the day are kept, because both second
            ' differences must be positive. A change exactly at 00:00:00 or 23:59:59 is dropped,
            ' and so is one whose time fails to parse, since it becomes MinValue.
            For tmp_i As Int32 = 0 To listActivity_Type_Change_Data.Count - 1
                Dim tmp_Date2 As DateTime
                DateTime.TryParse(listActivity_Type_Change_Data(tmp_i).Activity_Type_Change_DateTime, tmp_Date2)
                Second_Diff = DateDiff(DateInterval.Second, z_Data_Date, tmp_Date2)
                Second_Diff2 = DateDiff(DateInterval.Second, tmp_Date2, z_Due_Data_Date)
                If Second_Diff > 0 And Second_Diff2 > 0 Then
                    tmp_ActivityChange_Data.Add(listActivity_Type_Change_Data(tmp_i))
                End If
            Next

            Dim Slot_Item As New Decoder.Item()
            Dim z_Other_Expansion_Index As Int32 = 0
            Dim z_ActivityChange_Index As Int32 = 0
            '行車日期開始抓取資料
            Dim tmp_z_Tacho_Data As New List(Of Activity_Type_Change_Data)
            Dim z_Old_Driver_Num As String = String.Empty
            ' tmp_z_Tacho_Data becomes a list of driver hand-overs. The first in-day change is
            ' always kept. A later one is kept only when its new activity is "行駛中" or "1" and its
            ' driver name differs from the last kept one; changes by the same driver or to other
            ' activities are skipped.
            For z_i As Int32 = 0 To tmp_ActivityChange_Data.Count - 1
                If String.IsNullOrEmpty(z_Old_Driver_Num) Then
                    Dim tmp_Activity_Type_Change_Data As New Activity_Type_Change_Data
                    tmp_Activity_Type_Change_Data = tmp_ActivityChange_Data(z_i)
                    tmp_z_Tacho_Data.Add(tmp_Activity_Type_Change_Data)
                    z_Old_Driver_Num = tmp_ActivityChange_Data(z_i).Driver_Name
                End If
                If tmp_ActivityChange_Data(z_i).After_Change_Activity_Type = "行駛中" OrElse tmp_ActivityChange_Data(z_i).After_Change_Activity_Type = "1" Then
                    If z_Old_Driver_Num <> tmp_ActivityChange_Data(z_i).Driver_Name Then
                        Dim tmp_Activity_Type_Change_Data As New Activity_Type_Change_Data
                        tmp_Activity_Type_Change_Data = tmp_ActivityChange_Data(z_i)
                        tmp_z_Tacho_Data.Add(tmp_Activity_Type_Change_Data)
                        z_Old_Driver_Num = tmp_ActivityChange_Data(z_i).Driver_Name
                    End If
                End If
            Next
            ' There is one slot per half second, so 0 to 172799 covers 86,400 seconds × 2. Slot
            ' timei starts timei × 500 ms after midnight, so slot 57603 is 08:00:01.500. The Data
            ' index equals timei because Data was cleared and slots are added in order.
            For timei As Int32 = 0 To 172799
                Slot_Item = New Decoder.Item()
                '日期
                Slot_Item.Date_Time = Format(z_Data_Date.AddMilliseconds(timei * 500), "yyyy/MM/dd HH:mm:ss.fff")
                ' Mileage lookup walks listOther_Expansion_Data with an index that only moves
                ' forward from slot to slot, so the records are taken as sorted by StartDateTime.
                ' A slot before the first record takes the first record's mileage. A slot between
                ' records i and i+1 takes record i's, and a slot at or after the last record takes
                ' the last one's.
                If listOther_Expansion_Data.Count > 0 Then
                    Dim Slot_Time As DateTime = DateTime.Parse(z_Data_Date.AddMilliseconds(timei * 500)),
                        start_date_time1 As DateTime, start_date_time2 As DateTime
                    While True
                        If z_Other_Expansion_Index <= listOther_Expansion_Data.Count - 1 Then
                            start_date_time1 = DateTime.Parse(listOther_Expansion_Data(z_Other_Expansion_Index).StartDateTime)
                        End If
                        If z_Other_Expansion_Index + 1 <= listOther_Expansion_Data.Count - 1 Then
                            start_date_time2 = DateTime.Parse(listOther_Expansion_Data(z_Other_Expansion_Index + 1).StartDateTime)
                        End If
                        Dim ts3 As TimeSpan = Slot_Time.Subtract(start_date_time1)
                        Dim afterMs3 As Int64 = ts3.TotalMilliseconds
                        Dim ts2 As TimeSpan = Slot_Time.Subtract(start_date_time2)
                        Dim afterMs2 As Int64 = ts2.TotalMilliseconds

                        If afterMs3 < 0 Then
                            Slot_Item.Total_Sum_Speed = listOther_Expansion_Data(z_Other_Expansion_Index).Total_Mileage
                            Exit While
                        ElseIf afterMs3 >= 0 And afterMs2 < 0 Then
                            Slot_Item.Total_Sum_Speed = listOther_Expansion_Data(z_Other_Expansion_Index).Total_Mileage
                            Exit While
                        Else
                            If afterMs2 >= 0 Then
                                ' The index advances only while a later record exists, so the last
                                ' record covers the rest of the day.
                                If z_Other_Expansion_Index < listOther_Expansion_Data.Count - 1 Then
                                    z_Other_Expansion_Index += 1
                                Else
                                    Slot_Item.Total_Sum_Speed = listOther_Expansion_Data(z_Other_Expansion_Index).Total_Mileage
                                    Exit While

                                End If
                            End If
                        End If
                    End While
                End If
                '駕駛人

                If tmp_z_Tacho_Data.Count > 0 Then
                    ' Driver lookup uses the same forward walk over tmp_z_Tacho_Data. Slots before
                    ' the first hand-over get "尚未打卡", slots from hand-over i up to i+1 get driver
                    ' i, and the last driver runs to the end of the day.
                    Dim Slot_Time As DateTime = DateTime.Parse(z_Data_Date.AddMilliseconds(timei * 500)), start_date_time1 As DateTime, start_date_time2 As DateTime
                    While True
                        If z_ActivityChange_Index <= tmp_z_Tacho_Data.Count - 1 Then
                            start_date_time1 = DateTime.Parse(tmp_z_Tacho_Data(z_ActivityChange_Index).Activity_Type_Change_DateTime)
                        End If
                        If z_ActivityChange_Index + 1 <= tmp_z_Tacho_Data.Count - 1 Then
                            start_date_time2 = DateTime.Parse(tmp_z_Tacho_Data(z_ActivityChange_Index + 1).Activity_Type_Change_DateTime)
                        Else
                            start_date_time2 = start_date_time1
                        End If

                        Dim ts3 As TimeSpan = Slot_Time.Subtract(start_date_time1)
                        ' Millisecond differences are held in Int32. Between an in-day slot and an
                        ' in-day hand-over they stay under 86,400,000, well inside that range.
                        Dim afterMs3 As Int32 = ts3.TotalMilliseconds
                        Dim ts2 As TimeSpan = Slot_Time.Subtract(start_date_time2)
                        Dim afterMs2 As Int32 = ts2.TotalMilliseconds
                        If afterMs3 < 0 Then
                            Slot_Item.Driver_Num = "尚未打卡"
                            Exit While
                        ElseIf afterMs3 >= 0 And afterMs2 < 0 Then
                            Slot_Item.Driver_Num = tmp_z_Tacho_Data(z_ActivityChange_Index).Driver_Name
                            Exit While
                        Else
                            If afterMs2 >= 0 Then
                                If z_ActivityChange_Index < tmp_z_Tacho_Data.Count - 1 Then
                                    z_ActivityChange_Index += 1
                                Else
                                    Slot_Item.Driver_Num = tmp_z_Tacho_Data(z_ActivityChange_Index).Driver_Name
                                    Exit While
                                End If
                            End If
                        End If
                    End While
                Else
                    ' With no hand-overs in the day, every slot is marked "尚未打卡".
                    Slot_Item.Driver_Num = "尚未打卡"
                End If

                Data.Add(Slot_Item)  '將秒資料加入Data
            Next
            '將時速資料塞入Data
            If listSpeed_Data.Count > 0 Then
                ' Speed records hold two samples per second. Sample n belongs to second n\2 after
                ' StartDateTime: even samples go to slot 2s and odd ones to slot 2s+1. For a
                ' record starting 08:00:00, sample 3 falls in second 28801 and lands in slot
                ' 57603. Samples outside the day are skipped.
                For cnt_Speed_1 = 0 To listSpeed_Data.Count - 1
                    If listSpeed_Data(cnt_Speed_1).Speed.Count > 0 Then
                        Dim tmpDate_Speed_Minute As DateTime
                        DateTime.TryParse(listSpeed_Data(cnt_Speed_1).StartDateTime, tmpDate_Speed_Minute)
                        '---------分鐘時速值-------------
                        For cnt_Speed_2 = 0 To listSpeed_Data(cnt_Speed_1).Speed.Count - 1
                            Dim SecondIndex As Int64
                            If cnt_Speed_2 Mod 2 = 0 Then
                                Try
                                    Dim tmpDate As DateTime = tmpDate_Speed_Minute.AddSeconds(cnt_Speed_2 \ 2)
                                    '計算秒索引值 SecondIndex
                                    SecondIndex = DateDiff(DateInterval.Second, z_Data_Date, tmpDate)
                                    SecondIndex = SecondIndex * 2
                                    If SecondIndex > -1 AndAlso SecondIndex < 172800 Then
                                        ' The slot is read, changed and assigned back, so the
                                        ' change is stored whether Item is a class or a structure.
                                        Slot_Item = Data.Item(SecondIndex)
                                        Slot_Item.Speed = listSpeed_Data(cnt_Speed_1).Speed(cnt_Speed_2)
                                        Data.Item(SecondIndex) = Slot_Item
                                    End If
                                Catch ex As Exception
                                    LogInfo.Add_Log_Decode("_208_Decode()每秒時速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")")
                                    ErrorMsg = "_208_Decode()每秒時速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")"
                                    ' Any error while placing speeds stops the whole decode with
                                    ' ErrorMsg set.
                                    Return "208"
                                End Try

                            ElseIf cnt_Speed_2 Mod 2 = 1 Then
                                Try
                                    Dim tmpDate As DateTime = tmpDate_Speed_Minute.AddSeconds(cnt_Speed_2 \ 2)
                                    '計算秒索引值 SecondIndex
                                    SecondIndex = DateDiff(DateInterval.Second, z_Data_Date, tmpDate)
                                    SecondIndex = SecondIndex * 2 + 1
                                    If SecondIndex > -1 AndAlso SecondIndex < 172800 Then
                                        Slot_Item = Data.Item(SecondIndex)
                                        Slot_Item.Speed = listSpeed_Data(cnt_Speed_1).Speed(cnt_Speed_2)
                                        Data.Item(SecondIndex) = Slot_Item
                                    End If
                                Catch ex As Exception
                                    LogInfo.Add_Log_Decode("_208_Decode()每秒時速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")")
                                    ErrorMsg = "_208_Decode()每秒時速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")"
                                    Return "208"
                                End Try
                            End If
                        Next
                    End If
                Next
            End If
            '-----------計算每秒總里程帶入listSpeed_Data(i).Total_Mileage------------
            Dim run_Date_Start As DateTime = DateTime.Parse(z_Data_Date), tmpDate_Total_Mileage As DateTime
            ' Each speed sample gets the mileage of its slot appended to its record's
            ' Total_Mileage. These values come from the per-slot lookup above, so this step must
            ' run after the slot loop. Samples outside the day append nothing, so Total_Mileage
            ' can be shorter than Speed.
            If listSpeed_Data.Count > 0 Then
                For cnt_Speed_1 = 0 To listSpeed_Data.Count - 1
                    If listSpeed_Data(cnt_Speed_1).Speed.Count > 0 Then
                        DateTime.TryParse(listSpeed_Data(cnt_Speed_1).StartDateTime, tmpDate_Total_Mileage)
                        '---------分鐘時速值-------------
                        For cnt_Speed_2 = 0 To listSpeed_Data(cnt_Speed_1).Speed.Count - 1
                            Dim tmpDate As DateTime
                            Dim SecondIndex2 As Int64
                            Try
                                ' Sample n is placed n × 500 ms after StartDateTime. Its
                                ' whole-second offset, together with the sample's parity, then
                                ' picks the even or odd slot, matching the speed placement.
                                tmpDate = DateTime.Parse(tmpDate_Total_Mileage.AddMilliseconds(cnt_Speed_2 * 500))
                                Dim mDiff As TimeSpan = tmpDate.Subtract(run_Date_Start)
                                SecondIndex2 = mDiff.TotalSeconds
                                If SecondIndex2 > -1 AndAlso SecondIndex2 < 86400 Then
                                    If cnt_Speed_2 Mod 2 = 0 Then
                                        Slot_Item = Data.Item(SecondIndex2 * 2)
                                    ElseIf cnt_Speed_2 Mod 2 = 1 Then
                                        Slot_Item = Data.Item(SecondIndex2 * 2 + 1)
                                    End If
                                    listSpeed_Data(cnt_Speed_1).Total_Mileage.Add(Slot_Item.Total_Sum_Speed)
                                End If
                            Catch ex As Exception
                                LogInfo.Add_Log_Decode("_208_Decode()每秒總里程資料放入車速資料區塊時發生異常：" & ex.Message & "(" & ex.ToString & ")")
                                ErrorMsg = "_208_Decode()每秒總里程資料放入車速資料區塊時發生異常：" & ex.Message & "(" & ex.ToString & ")"
                                Return "208"
                            End Try
                        Next
                    End If
                Next
            End If

            '將轉速資料塞入Data
            '資料先同步好後再抓
            Dim rpmSpeedIndex As Int32 = 0
            ' Each RPM record fills two slots, 2s and 2s+1, for its second s. It writes RPM,
            ' GPS_Speed and the eight IO flags, mapped in reverse: IO_8 to D0 through IO_1 to D7.
            If listRPM_Data.Count > 0 Then
                For rpmIndex = 0 To listRPM_Data.Count - 1
                    Try
                        Dim SecondIndex As Int64
                        Dim tmpDateRpm As DateTime
                        DateTime.TryParse(listRPM_Data(rpmIndex).DateTime, tmpDateRpm)

                        SecondIndex = DateDiff(DateInterval.Second, z_Data_Date, tmpDateRpm)
                        SecondIndex = SecondIndex * 2 '可從3 更改為2
                        If SecondIndex > -1 AndAlso SecondIndex < 172800 Then  '可從 86400 更改為172800
                            Slot_Item = Data.Item(SecondIndex)
                            Slot_Item.RPM = listRPM_Data(rpmIndex).RPM
                            Slot_Item.GPS_Speed = listRPM_Data(rpmIndex).GPS_Speed
                            Slot_Item.D0 = listRPM_Data(rpmIndex).IO_8
                            Slot_Item.D1 = listRPM_Data(rpmIndex).IO_7
                            Slot_Item.D2 = listRPM_Data(rpmIndex).IO_6
                            Slot_Item.D3 = listRPM_Data(rpmIndex).IO_5
                            Slot_Item.D4 = listRPM_Data(rpmIndex).IO_4
                            Slot_Item.D5 = listRPM_Data(rpmIndex).IO_3
                            Slot_Item.D6 = listRPM_Data(rpmIndex).IO_2
                            Slot_Item.D7 = listRPM_Data(rpmIndex).IO_1

                            Data.Item(SecondIndex) = Slot_Item

                            ' rpmSpeedIndex holds the even slot of the last in-day record. When
                            ' the new slot is more than two past it, the slots in between take the
                            ' previous record's IO flags, but RPM and GPS_Speed are not carried
                            ' over. For example, a previous record at slot 100 and a current one
                            ' at 106 give tmp_Offset 6: slots 101 to 105 get the previous flags,
                            ' and 106 and 107 get the current ones.
                            Dim tmp_Offset As Int32 = SecondIndex - rpmSpeedIndex
                            If tmp_Offset > 2 Then
                                If rpmIndex = 0 Then
                                Else
                                    If My.Settings.DebugMode = True Then LogInfo.Add_Log_Decode("[RPM時間：" & listRPM_Data(rpmIndex - 1).DateTime & "]&[RPM時間：" & listRPM_Data(rpmIndex).DateTime & "]之間差異為(" & tmp_Offset / 2 & "秒)需要補資料")
                                End If
                                For y = 1 To tmp_Offset - 1
                                    Slot_Item = Data.Item(rpmSpeedIndex + y)
                                    ' For the first record there is no previous one, so the gap
                                    ' slots from 1 upward are read and written back unchanged.
                                    If rpmIndex = 0 Then
                                    Else
                                        Slot_Item.D0 = listRPM_Data(rpmIndex - 1).IO_8
                                        Slot_Item.D1 = listRPM_Data(rpmIndex - 1).IO_7
                                        Slot_Item.D2 = listRPM_Data(rpmIndex - 1).IO_6
                                        Slot_Item.D3 = listRPM_Data(rpmIndex - 1).IO_5
                                        Slot_Item.D4 = listRPM_Data(rpmIndex - 1).IO_4
                                        Slot_Item.D5 = listRPM_Data(rpmIndex - 1).IO_3
                                        Slot_Item.D6 = listRPM_Data(rpmIndex - 1).IO_2
                                        Slot_Item.D7 = listRPM_Data(rpmIndex - 1).IO_1
                                        If My.Settings.DebugMode = True Then LogInfo.Add_Log_Decode("[時間：" & Slot_Item.Date_Time & "]的資料用[RPM時間：" & listRPM_Data(rpmIndex - 1).DateTime & "]來補資料")
                                    End If
                                    Data.Item(rpmSpeedIndex + y) = Slot_Item
                                Next
                            End If
                            rpmSpeedIndex = SecondIndex
                        Else
                            ' An out-of-range record is only logged and leaves rpmSpeedIndex where
                            ' it was, so the next gap is measured from the last in-day record.
                            LogInfo.Add_Log_Decode("轉速時間：" & listRPM_Data(rpmIndex).DateTime & " 超出本日範圍.")
                        End If
                        ' The odd slot of the same second gets the same values, so both halves of
                        ' the second carry this record.
                        SecondIndex = SecondIndex + 1
                        If SecondIndex > -1 AndAlso SecondIndex < 172800 Then
                            Slot_Item = Data.Item(SecondIndex)
                            Slot_Item.RPM = listRPM_Data(rpmIndex).RPM
                            Slot_Item.GPS_Speed = listRPM_Data(rpmIndex).GPS_Speed
                            Slot_Item.D0 = listRPM_Data(rpmIndex).IO_8
                            Slot_Item.D1 = listRPM_Data(rpmIndex).IO_7
                            Slot_Item.D2 = listRPM_Data(rpmIndex).IO_6
                            Slot_Item.D3 = listRPM_Data(rpmIndex).IO_5
                            Slot_Item.D4 = listRPM_Data(rpmIndex).IO_4
                            Slot_Item.D5 = listRPM_Data(rpmIndex).IO_3
                            Slot_Item.D6 = listRPM_Data(rpmIndex).IO_2
                            Slot_Item.D7 = listRPM_Data(rpmIndex).IO_1
                            Data.Item(SecondIndex) = Slot_Item
                        Else
                            LogInfo.Add_Log_Decode("轉速時間：" & listRPM_Data(rpmIndex).DateTime & " 超出本日範圍.")
                        End If

                    Catch ex As Exception
                        LogInfo.Add_Log_Decode("_208_Decode()每秒轉速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")")
                        ErrorMsg = "_208_Decode()每秒轉速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")"
                        Return "208"
                    End Try
                Next
            End If
            ' Normal completion also returns "208" and leaves ErrorMsg untouched.
            Return "208"
        Catch ex As Exception
            ' Any exception not caught above, including an empty speed list, is logged and copied
            ' into ErrorMsg.
            LogInfo.Add_Log_Decode("_208_Dynamic_Region_Decode_Process()發生異常：" & ex.Message & "(" & ex.ToString & ")")
            ErrorMsg = "_208_Dynamic_Region_Decode_Process()發生異常：" & ex.Message & "(" & ex.ToString & ")"
            Return "208"
        End Try
    End Function

End Class
