' Decodes one 208-format recorder file into protocol record lists, then spreads those records over
' a fixed grid of half-second Item slots covering one calendar day. The method resets the shared
' Protocol208 lists, walks the file's block headers and hands each block body to
' _208_Fixed_Region_Decode; every later step reads only those lists. It takes the day from the
' first speed record, builds the 172,800 slots in Data with mileage and driver names, drops each
' speed sample into its slot, and copies each slot's mileage back into the matching speed record.
' Every exit returns "208", and failures are reported through ErrorMsg and the decode log.
Imports System.ComponentModel
Imports QualaTia
Imports ValvoNix

Partial Public Class Decoder

#Region "208Fixed_Region_Decode 定位解析(Fixed Region Decode)"

    ''' <summary>
    ''' 解析檔案的各資料區塊
    ''' </summary>
    Public Function _208_Fixed_Region_Decode_Process(ByVal filename As String, ByRef ErrorMsg As String) As String
        ' Data is cleared first because the slot loop below appends exactly 172,800 items and
        ' later passes index them by slot number; items left from a previous file would shift
        ' every index.
        Data.Clear()

        Dim byteSource() As Byte 'Item陣列來源
        ' The whole file is loaded at once, and _pos is the single read cursor shared by the
        ' header parsing here and the block decoder, which receives it as an argument.
        byteSource = My.Computer.FileSystem.ReadAllBytes(filename)
        Dim _pos As Int64 = 0
        Dim Slot_Index As Int64

        ' A fresh table with a single Driver_ID column replaces any table left from an earlier
        ' call.
        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")

        ' The bus ID comes from the file name: take the last path segment, cut it at its first
        ' dot, then split it on underscores. Only exactly three parts yield an ID, and the third
        ' part is used for both Bus_ID and Car_Engine. For example, "X_Y_123.bin" gives "123". Any
        ' other shape gives "------".
        Dim Path_Split As Array = Split(filename, "\")
        Dim File_Name_Split As Array = Split(Path_Split(Path_Split.Length - 1).ToString, ".")
        Dim File_Info_Split As Array = Split(File_Name_Split(0).ToString, "_")
        If File_Info_Split.Length = 3 Then
            Bus_ID = File_Info_Split(2).ToString
            Car_Engine = File_Info_Split(2).ToString
        Else
            Bus_ID = "------"
            Car_Engine = "------"
        End If

        ' Of these sizes only Block_Size_3 (125) is passed on, for block code 2; every other block
        ' is given a literal 2.
        Dim Block_Size_1 As Int32 = 2
        Dim Block_Size_2 As Int32 = 2
        Dim Block_Size_3 As Int32 = 125
        Dim Block_Size_4 As Int32 = 2
        Dim Block_Size_5 As Int32 = 2
        Dim Block_Size_6 As Int32 = 2
        Try
            ' Every shared Protocol208 counter and list is reset before decoding, so records from
            ' a previously decoded file cannot mix into this one.
            Protocol208.Fault_Count = 0
            Protocol208.listFault_Data = New List(Of Protocol208.Fault_Data)
            Protocol208.Event_Count = 0
            Protocol208.listEvent_Data = New List(Of Protocol208.Event_Data)
            Protocol208.Speed_Count = 0
            Protocol208.listSpeed_Data = New BindingList(Of Protocol208.Speed_Data)
            Protocol208.Correction_Count = 0
            Protocol208.listCorrection_Data = New List(Of Protocol208.Correction_Data)
            Protocol208.Time_Adjustment_Count = 0
            Protocol208.listTime_Adjust_Data = New List(Of Protocol208.Time_Adjust_Data)
            Protocol208.Continuous_Driving_Time_Threshold_Adjustment_Count = 0
            Protocol208.listContinuous_Driving_Time_Threshold_Adjustment_Data = New List(Of Protocol208.Continuous_Driving_Time_Threshold_Adjustment_Data)
            Protocol208.Cumulative_Rest_Time_Threshold_Adjustment_Count = 0
            Protocol208.listCumulative_Rest_Time_Threshold_Adjustment_Data = New List(Of Protocol208.Cumulative_Rest_Time_Threshold_Adjustment_Data)
            Protocol208.Activity_Type_Change_Count = 0
            Protocol208.listActivity_Type_Change_Data = New List(Of Protocol208.Activity_Type_Change_Data)
            Protocol208.Position_Count = 0
            Protocol208.listPosition_Data = New List(Of Protocol208.Position_Data)
            Protocol208.Other_Expansion_Count = 0
            Protocol208.listOther_Expansion_Data = New BindingList(Of Protocol208.Other_Expansion_Data)

            ' The file opens with a 2-byte device code, so the first block header starts at offset
            ' 2.
            Dim Device_Code As Int32 = ByteToInt32(byteSource, _pos, 2, False)
            _pos += 2
            Dim Block_Code As String = String.Empty
            Dim Block_Name As String = String.Empty
            Dim Block_Length As Int32 = 0
            Dim Block_Index As Int32 = 0
            LogInfo.Add_Log_Decode("檔案(" & filename & ")解析開始--------------------")
            ' Each block header is 23 bytes: a 1-byte code, an 18-byte name and a 4-byte body
            ' length. The loop stops once at most one byte remains, and that byte is read as the
            ' end code after the loop.
            While _pos < byteSource.Length - 1
                Block_Code = CStr(ByteToInt32(byteSource, _pos, 1, False))
                ' Block_Index keeps the header's starting offset for the log and error text.
                Block_Index = _pos
                _pos += 1
                Block_Name = ByteToBig5(byteSource, _pos, 18)
                _pos += 18
                Block_Length = ByteToInt32(byteSource, _pos, 4, False)
                _pos += 4
                Dim Code_Text As String = "【代碼：" & Block_Code & "】"
                Dim Name_Text As String = "【名稱：" & Block_Name & "】"
                Dim Index_Text As String = "【代碼所在Byte索引值：" & Block_Index & "】"
                ' Block_Length is compared with the whole file size, not with the bytes left after
                ' _pos. An oversized length stops the decode with ErrorMsg set.
                If Block_Length > byteSource.Length Then
                    ErrorMsg = "【檔案解析NG】：資料區塊" & Code_Text & Index_Text & Name_Text & "資料長度(" & Block_Length & ")超出檔案長度(" & byteSource.Length & ")!"
                    LogInfo.Add_Log_Decode(ErrorMsg)
                    Return "208"
                End If
                LogInfo.Add_Log_Decode("[檔案解析OK]：資料區塊" & Code_Text & Index_Text & Name_Text & "資料長度(" & Block_Length & ") ≦ 檔案長度(" & byteSource.Length & ")!")
                ' _pos is handed over at the start of the block body, and the next loop pass reads
                ' its header from wherever _pos stands after the call.
                If Block_Code = "2" Then
                    If Not _208_Fixed_Region_Decode(byteSource, _pos, Block_Code, Block_Name, Block_Length, Block_Size_3, ErrorMsg) Then
                        Return "208"
                    End If
                Else
                    If Not _208_Fixed_Region_Decode(byteSource, _pos, Block_Code, Block_Name, Block_Length, 2, ErrorMsg) Then
                        Return "208"
                    End If
                End If
            End While

            ' If block decoding has moved _pos past the last byte, this index throws and the outer
            ' Catch reports it.
            Dim End_Code As String = Hex(byteSource(_pos))
            _pos += 1
            LogInfo.Add_Log_Decode("檔案解析完成------------------------------------------------------------------------------------------------------------------------")

            ' The day comes from the first speed record's start time, cut back to midnight. At
            ' least one speed record is therefore required; with none, this index throws and the
            ' outer Catch reports it.
            Dim _tmp As Protocol208.Speed_Data = Protocol208.listSpeed_Data(0)
            Dim tmp_Date_Start As Date
            Date.TryParse(_tmp.StartDateTime, tmp_Date_Start)
            Dim _start As Date = tmp_Date_Start.Date
            Data_Date = _start

            Dim _end As Date
            ' _end is 23:59:59 of the same day, built by formatting the date and parsing it back.
            Date.TryParse(Format(_start, "yyyy/MM/dd") & " 23:59:59", _end)

            ' Only changes strictly inside the day are kept. Both second differences must be
            ' positive, so a change at exactly 00:00:00 or 23:59:59 is dropped. An entry whose
            ' time fails to parse becomes Date.MinValue and is dropped too.
            Dim Activity_Type_Change_Data_tmp As New List(Of Protocol208.Activity_Type_Change_Data)
            For Ctmp As Int32 = 0 To Protocol208.listActivity_Type_Change_Data.Count - 1
                Dim tmp As Protocol208.Activity_Type_Change_Data = Protocol208.listActivity_Type_Change_Data(Ctmp)
                Dim tmp_Activity_Type_Change As Date
                Date.TryParse(tmp.Activity_Type_Change_DateTime, tmp_Activity_Type_Change)
                Dim diff_start As Int64 = DateDiff(DateInterval.Second, _start, tmp_Activity_Type_Change)
                Dim diff_end As Int64 = DateDiff(DateInterval.Second, tmp_Activity_Type_Change, _end)
                '   during time period
                If diff_start > 0 And diff_end > 0 Then
                    Activity_Type_Change_Data_tmp.Add(Protocol208.listActivity_Type_Change_Data(Ctmp))
                End If
            Next

            Dim Slot_Item As Item = Nothing
            Dim Expansion_Index As Int32 = 0
            Dim index_current_Activity As Int32 = 0
            '以變更點作遍尋
            Dim Activity_Type_Change_Data_nonRevised As New List(Of Protocol208.Activity_Type_Change_Data)
            ' The filtered changes are reduced to driver hand-overs. The first change is always
            ' kept. A later one is kept only when its new activity type is "行駛中" or "1" and its
            ' driver differs from the last kept driver. Example: A driving, A driving, B resting,
            ' B driving, A driving keeps A, B driving, A. If the first name is empty, Last_name
            ' stays empty and the next change is also kept.
            Dim Last_name As String = String.Empty
            For _Ctmp As Int32 = 0 To Activity_Type_Change_Data_tmp.Count - 1
                If String.IsNullOrEmpty(Last_name) = True Then
                    Activity_Type_Change_Data_nonRevised.Add(Activity_Type_Change_Data_tmp(_Ctmp))
                    Last_name = Activity_Type_Change_Data_tmp(_Ctmp).Driver_Name
                End If
                If Activity_Type_Change_Data_tmp(_Ctmp).After_Change_Activity_Type = "行駛中" OrElse Activity_Type_Change_Data_tmp(_Ctmp).After_Change_Activity_Type = "1" Then
                    If Last_name <> Activity_Type_Change_Data_tmp(_Ctmp).Driver_Name Then
                        Activity_Type_Change_Data_nonRevised.Add(Activity_Type_Change_Data_tmp(_Ctmp))
                        Last_name = Activity_Type_Change_Data_tmp(_Ctmp).Driver_Name
                    End If
                End If
            Next

            Dim tmp_lastitem As Date
            Dim tmp_nextitem As Date
            Dim tmp_activity_item As Date
            Dim tmp_activity_nextitem As Date
            ' 172,800 slots are 86,400 seconds times two, one per half second from midnight. Slot
            ' ct starts at ct*500 ms, so slot 3 is 00:00:01.500 and slot 172,799 is 23:59:59.500.
            For ct As Int32 = 0 To 172799
                Slot_Item = New Item
                Slot_Item.Date_Time = Format(_start.AddMilliseconds(ct * 500), "yyyy/MM/dd HH:mm:ss.fff")

                If Protocol208.listOther_Expansion_Data.Count > 0 Then
                    ' Slot_Time passes through VB's Date-to-String conversion before Date.Parse,
                    ' which drops the milliseconds. Both half-second slots of a second therefore
                    ' compare as the same whole second.
                    Dim Slot_Time As Date = Date.Parse(_start.AddMilliseconds(ct * 500))
                    ' Expansion_Index only moves forward and is never reset between slots, so
                    ' Other_Expansion records must be in ascending StartDateTime order. Before the
                    ' first record the first record's mileage is shown, and after the last one the
                    ' last record's mileage.
                    Do
                        If Expansion_Index <= Protocol208.listOther_Expansion_Data.Count - 1 Then
                            tmp_lastitem = Date.Parse(Protocol208.listOther_Expansion_Data(Expansion_Index).StartDateTime)
                        End If
                        '   等候SSTC變更
                        If Expansion_Index + 1 <= Protocol208.listOther_Expansion_Data.Count - 1 Then
                            tmp_nextitem = Date.Parse(Protocol208.listOther_Expansion_Data(Expansion_Index + 1).StartDateTime)
                        End If
                        ' Example with records at 08:00 (mileage 100) and 09:00 (150): at 07:30,
                        ' diff3 is below zero and the slot shows 100. At 08:30, diff3 ≥ 0 and
                        ' diff4 < 0, so it also shows 100. At 09:10, diff4 ≥ 0 moves the index to
                        ' 1; on the next pass both differences are non-negative and no record is
                        ' left, so it shows 150. With a single record, tmp_nextitem keeps Date's
                        ' default value and diff4 is never negative.
                        Dim diff3 As TimeSpan = Slot_Time.Subtract(tmp_lastitem)
                        Dim diff3_MS As Int64 = (diff3.TotalMilliseconds)
                        Dim diff4 As TimeSpan = Slot_Time.Subtract(tmp_nextitem)
                        Dim diff4_MS As Int64 = (diff4.TotalMilliseconds)

                        '   改顯示該點最後一次記錄到之總里程，而非未來值
                        If diff3_MS < 0 Then
                            Slot_Item.Total_Sum_Speed = Protocol208.listOther_Expansion_Data(Expansion_Index).Total_Mileage
                            Exit Do
                        ElseIf diff3_MS >= 0 And diff4_MS < 0 Then
                            Slot_Item.Total_Sum_Speed = Protocol208.listOther_Expansion_Data(Expansion_Index).Total_Mileage
                            Exit Do
                        Else
                            If diff4_MS >= 0 Then
                                If Expansion_Index < Protocol208.listOther_Expansion_Data.Count - 1 Then
                                    Expansion_Index += 1
                                Else
                                    Slot_Item.Total_Sum_Speed = Protocol208.listOther_Expansion_Data(Expansion_Index).Total_Mileage
                                    Exit Do
                                End If
                            End If
                        End If
                    Loop
                End If
                '------------------------------------
                ' 活動狀態 SSTC記錄
                If Activity_Type_Change_Data_nonRevised.Count > 0 Then
                    ' The driver walk mirrors the mileage walk with its own forward-only index, so
                    ' the kept change points must also be in ascending time order.
                    Dim Slot_Time As Date = Date.Parse(_start.AddMilliseconds(ct * 500))
                    Do
                        If index_current_Activity <= Activity_Type_Change_Data_nonRevised.Count - 1 Then
                            tmp_activity_item = Date.Parse(Activity_Type_Change_Data_nonRevised(index_current_Activity).Activity_Type_Change_DateTime)
                        End If
                        '   等候SSTC變更
                        If index_current_Activity + 1 <= Activity_Type_Change_Data_nonRevised.Count - 1 Then
                            tmp_activity_nextitem = Date.Parse(Activity_Type_Change_Data_nonRevised(index_current_Activity + 1).Activity_Type_Change_DateTime)
                        Else
                            ' With no later change, the next time equals the current one. Once a
                            ' slot reaches the last change, diff4 is non-negative and that driver
                            ' is shown until the end of the day.
                            tmp_activity_nextitem = tmp_activity_item
                        End If

                        Dim diff3 As TimeSpan = Slot_Time.Subtract(tmp_activity_item)
                        ' The millisecond differences fit in Int32 because both times fall within
                        ' the same day, at most 86,400,000 ms apart.
                        Dim diff3_MS As Int32 = (diff3.TotalMilliseconds)
                        Dim diff4 As TimeSpan = Slot_Time.Subtract(tmp_activity_nextitem)
                        Dim diff4_MS As Int32 = (diff4.TotalMilliseconds)

                        '   判斷顯示
                        If diff3_MS < 0 Then
                            ' 與改日期 第一筆變更點時間尚未到達
                            Slot_Item.Driver_Num = "尚未打卡"
                            Exit Do
                        ElseIf diff3_MS >= 0 And diff4_MS < 0 Then
                            ' A slot between the current change and the next one belongs to the
                            ' driver of the current change.
                            Slot_Item.Driver_Num = Activity_Type_Change_Data_nonRevised(index_current_Activity).Driver_Name
                            Exit Do
                        Else
                            If diff4_MS >= 0 Then
                                If index_current_Activity < Activity_Type_Change_Data_nonRevised.Count - 1 Then
                                    index_current_Activity += 1
                                Else
                                    Slot_Item.Driver_Num = Activity_Type_Change_Data_nonRevised(index_current_Activity).Driver_Name
                                    Exit Do
                                End If
                            End If
                        End If
                    Loop
                Else
                    ' With no kept change point, every slot shows "尚未打卡".
                    Slot_Item.Driver_Num = "尚未打卡"
                End If
                ' Slots are appended in order, so each Data index equals ct; the speed and mileage
                ' passes rely on this.
                Data.Add(Slot_Item)
            Next

            ' Speed samples come two per second. Sample A lands at second A \ 2 after the record's
            ' start: even A goes to slot 2s and odd A to slot 2s+1, where s counts seconds from
            ' midnight. Example: a record starting at 08:00:00 puts A=5 at 08:00:02, so s=28,802
            ' and the slot is 57,605.
            If Protocol208.listSpeed_Data.Count > 0 Then
                For data_index As Int32 = 0 To Protocol208.listSpeed_Data.Count - 1
                    If Protocol208.listSpeed_Data(data_index).Speed.Count > 0 Then
                        Dim _start2 As Date
                        ' A start time that fails to parse becomes Date.MinValue and gives a
                        ' negative slot, which the range check skips. Samples before midnight or
                        ' after the day's end are skipped the same way.
                        Date.TryParse(Protocol208.listSpeed_Data(data_index).StartDateTime, _start2)
                        For A As Int32 = 0 To Protocol208.listSpeed_Data(data_index).Speed.Count - 1
                            If A Mod 2 = 0 Then '(Mod = 餘數)
                                Try
                                    Dim _tmpDate As Date = _start2.AddSeconds(A \ 2)
                                    Slot_Index = DateDiff(DateInterval.Second, _start, _tmpDate)
                                    Slot_Index = Slot_Index * 2
                                    If Slot_Index > -1 AndAlso Slot_Index < 172800 Then
                                        ' The item is read, changed and written back, so the new
                                        ' speed is stored whether Item is a class or a structure.
                                        Slot_Item = Data(Slot_Index)
                                        Slot_Item.Speed = Protocol208.listSpeed_Data(data_index).Speed(A)
                                        Data(Slot_Index) = Slot_Item
                                    End If
                                Catch ex As Exception
                                    ' Any failure here stops the whole decode with ErrorMsg set,
                                    ' and Data keeps the speeds placed so far.
                                    LogInfo.Add_Log_Decode("_208_Decode()每秒時速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")")
                                    ErrorMsg = "_208_Decode()每秒時速資料放入Data陣列時發生異常：" & ex.Message & "(" & ex.ToString & ")"
                                    Return "208"
                                End Try
                            ElseIf A Mod 2 = 1 Then '(Mod = 餘數)
                                Try
                                    Dim _tmpDate As Date = _start2.AddSeconds(A \ 2)
                                    Slot_Index = DateDiff(DateInterval.Second, _start, _tmpDate)
                                    Slot_Index = Slot_Index * 2 + 1
                                    If Slot_Index > -1 AndAlso Slot_Index < 172800 Then
                                        Slot_Item = Data(Slot_Index)
                                        Slot_Item.Speed = Protocol208.listSpeed_Data(data_index).Speed(A)
                                        Data(Slot_Index) = Slot_Item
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

            ' _start4 is the same midnight, round-tripped through a string like the slot times.
            Dim _start4 As Date = Date.Parse(_start)
            If Protocol208.listSpeed_Data.Count > 0 Then
                For data_index As Int32 = 0 To Protocol208.listSpeed_Data.Count - 1
                    If Protocol208.listSpeed_Data(data_index).Speed.Count > 0 Then
                        Dim _start2 As Date
                        Date.TryParse(Protocol208.listSpeed_Data(data_index).StartDateTime, _start2)
                        For A As Int32 = 0 To Protocol208.listSpeed_Data(data_index).Speed.Count - 1
                            Try
                                ' Each sample's slot is found a second way here: A*500 ms after
                                ' the record start. The string round-trip drops the half second,
                                ' so whole seconds times two, plus one for odd A, match the slots
                                ' used in the speed pass. Example: A=5 gives the start plus 2.5 s,
                                ' which is read as 2 s.
                                Dim _tmpDate As Date = Date.Parse(_start2.AddMilliseconds(A * 500))
                                Dim diff_Time As TimeSpan = _tmpDate.Subtract(_start4)
                                Dim Data_Gap_Second As Int64 = (diff_Time.TotalSeconds)
                                ' Each in-day sample appends its slot's mileage to the record's
                                ' Total_Mileage, while out-of-day samples append nothing.
                                ' Total_Mileage therefore pairs one-to-one with Speed only when
                                ' the whole record lies within the day.
                                If Data_Gap_Second > -1 AndAlso Data_Gap_Second < 86400 Then
                                    If A Mod 2 = 0 Then '(Mod = 餘數)
                                        Slot_Item = Data(Data_Gap_Second * 2)
                                    ElseIf A Mod 2 = 1 Then
                                        Slot_Item = Data(Data_Gap_Second * 2 + 1)
                                    End If
                                    Protocol208.listSpeed_Data(data_index).Total_Mileage.Add(Slot_Item.Total_Sum_Speed)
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

            ' Success also returns "208". The caller tells outcomes apart only by ErrorMsg, which
            ' this method itself sets only on failure.
            Return "208"
        Catch ex As Exception
            ' This Catch also covers index errors from the header walk, an empty speed list and
            ' Date.Parse failures in the slot walks.
            LogInfo.Add_Log_Decode("_208_Fixed_Region_Decode_Process()發生異常：" & ex.Message & "(" & ex.ToString & ")")
            ErrorMsg = "_208_Fixed_Region_Decode_Process()發生異常：" & ex.Message & "(" & ex.ToString & ")"
            Return "208"
        End Try
    End Function

#End Region
End Class
