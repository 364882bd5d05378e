' Decodes one block of a binary record stream, chosen by its numeric Code, into the Decoder's
' shared counters, fields and record lists. The caller passes the whole byte array and a ByRef
' cursor Idx, and the function advances Idx past every byte it reads so the caller can continue at
' the next block. Each case parses only when Data_Length is at least Min_Data_Length; otherwise it
' reads nothing and leaves Idx where it was. Decoded records are appended to lists that persist
' across calls, and numeric codes are swapped for message text using the tables held by
' mSystemLog. The function returns False for an unknown Code or any exception, with ErrorMsg set
' and a log entry written, and True otherwise.
Imports System.Text, System.Text.RegularExpressions
Imports QualaTia
Imports ValvoNix

Partial Public Class Decoder

#Region "內部方法"

#Region "解碼208動態區塊 (Block)"
    ''' <summary>
    ''' 解碼208動態區塊 (Block)
    ''' </summary>
    Private Function _208_Dynamic_Region_DeCode(ByRef bArray() As Byte, ByRef Idx As Long, ByVal Code As String, ByVal Name As String, ByVal Data_Length As Integer, ByVal Min_Data_Length As Integer, ByRef ErrorMsg As String) As Boolean
        ' Any exception raised while reading is caught below, such as reading past the end of
        ' bArray or a date string DateTime.Parse cannot read. Records already appended before the
        ' failure stay in their lists, and Idx is left wherever the read stopped.
        Try

            ' Code is compared as decimal text from "0" to "12". Any other value falls to Case
            ' Else.
            Select Case Code
                Case "0" '故障記錄
                    ' When the block is shorter than its minimum, the whole case is skipped and
                    ' Idx does not move. Unlike several later cases, Fault_Count is not reset to 0
                    ' here.
                    If Data_Length >= Min_Data_Length Then
                        ' Hex then base-16 parsing turns the single count byte back into its
                        ' value, 0 to 255. For example, byte 0x1A becomes "1A" and then 26.
                        Fault_Count = Convert.ToInt32(Hex(bArray(Idx)), 16)
                        Idx += 1

                        ' Each fault record takes 15 bytes: a 1-byte type code, a 7-byte BCD start
                        ' time and a 7-byte BCD end time.
                        For i As Integer = 0 To Fault_Count - 1
                            Dim _obj As New Fault_Data
                            ' The type starts as the hex text of the code byte. It is replaced
                            ' below by the first non-empty matching entry in ListBreakMsg, and
                            ' stays as hex text if no entry matches.
                            _obj.Type = ByteToHex(bArray, Idx, 1)

                            '代碼轉訊息(原本去查 SystemLog.setBreakMsg() 裡寫的)
                            If Not mSystemLog.ListBreakMsg Is Nothing Then
                                For c As Integer = 0 To mSystemLog.ListBreakMsg.Count - 1
                                    If Not String.IsNullOrEmpty(mSystemLog.ListBreakMsg(c).Code) Then
                                        If mSystemLog.ListBreakMsg(c).Code = _obj.Type Then
                                            _obj.Type = mSystemLog.ListBreakMsg(c).ErrorMsg
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            ' The cursor moves only after the lookup, because the type byte at Idx
                            ' is what was just read.
                            Idx += 1
                            _obj.StartDateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            _obj.EndDateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7

                            listFault_Data.Add(_obj)
                        Next
                    End If

                Case "1" '事件記錄
                    If Data_Length >= Min_Data_Length Then
                        ' The event count is one byte. Each event record takes 16 bytes: type,
                        ' start time, end time, and a 1-byte occurrence count.
                        Event_Count = Convert.ToInt32(Hex(bArray(Idx)), 16)
                        Idx += 1

                        For i As Integer = 0 To Event_Count - 1
                            Dim _obj As New Event_Data
                            _obj.Type = ByteToHex(bArray, Idx, 1)

                            '代碼轉訊息(原本去查 SystemLog.setBreakMsg() 裡寫的)
                            If Not mSystemLog.ListEventMsg Is Nothing Then
                                For c As Integer = 0 To mSystemLog.ListEventMsg.Count - 1
                                    If Not String.IsNullOrEmpty(mSystemLog.ListEventMsg(c).Code) Then
                                        If mSystemLog.ListEventMsg(c).Code = _obj.Type Then
                                            _obj.Type = mSystemLog.ListEventMsg(c).ErrorMsg
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            Idx += 1
                            _obj.StartDateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            _obj.EndDateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            ' OccurTimes uses the same Hex-and-parse step, so it ranges from 0 to
                            ' 255.
                            _obj.OccurTimes = Convert.ToInt32(Hex(bArray(Idx)), 16)
                            Idx += 1

                            listEvent_Data.Add(_obj)
                        Next
                    End If

                Case "2" '速度記錄(09張讀取時 讀空值會不斷增加 Position_Count)
                    ' Speed_Count is reset before the length check, so a short block leaves it at
                    ' 0 rather than holding the previous block's count.
                    Speed_Count = 0 '先歸0
                    If Data_Length >= Min_Data_Length Then
                        ' The record count takes two bytes. Each speed record is 127 bytes: a
                        ' 7-byte start time followed by 120 one-byte speed values.
                        Speed_Count = ByteToInt32(bArray, Idx, 2, False)
                        Idx += 2
                        Dim _str_Start_DaetTime As String
                        Dim _hour_speed As Integer
                        For i As Integer = 0 To Speed_Count - 1
                            _str_Start_DaetTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            Dim _obj As New Speed_Data(_str_Start_DaetTime)
                            ' Exactly 120 values are read per record, whatever their content, so
                            ' the cursor always advances 120 bytes here.
                            For j As Integer = 0 To 119
                                _hour_speed = Convert.ToInt32(Hex(bArray(Idx)), 16)
                                _obj.Speed.Add(_hour_speed)
                                Idx += 1
                            Next
                            listSpeed_Data.Add(_obj)
                        Next
                    End If

                Case "3" '記錄卡資訊檔
                    ' This block is read as a fixed 120-byte layout: 36 + 36 + 8 + 4 + 7 + 4 + 8 +
                    ' 17.
                    If Data_Length >= Min_Data_Length Then
                        '直接以固定值為主
                        Manufacturer_Name = "示範公司"
                        ' The first two 36-byte fields are skipped rather than decoded, and the
                        ' manufacturer name and address receive fixed text instead.
                        Idx += 36
                        Manufacturer_Address = "示範市示範區示範路1號"
                        Idx += 36
                        Device_ID = ByteToASCII(bArray, Idx, 8)
                        Idx += 8
                        Firmware_Version = ByteToASCII(bArray, Idx, 4)
                        Idx += 4
                        Firmware_Setup_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                        Idx += 7
                        Manufacture_Year = ByteToASCII(bArray, Idx, 4)
                        Idx += 4
                        Certification_No = ByteToASCII(bArray, Idx, 8)
                        Idx += 8
                        License_Plate_No = ByteToASCII(bArray, Idx, 17)
                        Idx += 17
                        ' Bus_ID and Car_Engine are not read from the block; both take the plate
                        ' number text.
                        Bus_ID = License_Plate_No
                        Car_Engine = License_Plate_No
                    End If

                Case "4" '修正記錄
                    If Data_Length >= Min_Data_Length Then
                        ' Two-byte count. Each correction record is 58 bytes: a 36-byte name, two
                        ' 4-byte kilometre values and two 7-byte times.
                        Correction_Count = ByteToInt32(bArray, Idx, 2, False)
                        Idx += 2

                        For i As Integer = 0 To Correction_Count - 1
                            Dim _obj As New Correction_Data
                            _obj.Corrector_Name = ByteToASCII(bArray, Idx, 36)
                            Idx += 36
                            ' Both kilometre fields are read by ByteToBCD_Position with the same
                            ' arguments, so before and after values share one format.
                            _obj.Before_Correction_Kilometer = ByteToBCD_Position(bArray, Idx, 4, True, False)
                            Idx += 4
                            _obj.After_Correction_Kilometer = ByteToBCD_Position(bArray, Idx, 4, True, False)
                            Idx += 4
                            _obj.Before_Correction_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            _obj.After_Correction_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7

                            listCorrection_Data.Add(_obj)
                        Next
                    End If

                Case "5" '時間調整
                    If Data_Length >= Min_Data_Length Then
                        ' The count is one byte here, unlike the two-byte counts in cases 2 and 4.
                        ' Each time-adjustment record is 14 bytes: two 7-byte times.
                        Time_Adjustment_Count = ByteToInt32(bArray, Idx, 1, False)
                        Idx += 1

                        For i As Integer = 0 To Time_Adjustment_Count - 1
                            Dim _obj As New Time_Adjust_Data
                            _obj.Before_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            _obj.After_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7

                            listTime_Adjust_Data.Add(_obj)
                        Next
                    End If

                Case "6" '連續駕駛時間預警門檻值設定
                    If Data_Length >= Min_Data_Length Then
                        ' One-byte count. Each record is 18 bytes: two 7-byte times, then two
                        ' 2-byte thresholds.
                        Continuous_Driving_Time_Threshold_Adjustment_Count = ByteToInt32(bArray, Idx, 1, False)
                        Idx += 1

                        For i As Integer = 0 To Continuous_Driving_Time_Threshold_Adjustment_Count - 1
                            Dim _obj As New Continuous_Driving_Time_Threshold_Adjustment_Data
                            _obj.Before_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            _obj.After_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            ' Both thresholds are rendered by ByteToHex_for_Custom with a colon
                            ' separator, so they are kept as text rather than numbers.
                            _obj.Before_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":")
                            Idx += 2
                            _obj.After_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":")
                            Idx += 2

                            listContinuous_Driving_Time_Threshold_Adjustment_Data.Add(_obj)
                        Next
                    End If

                Case "7" '累計休息時間門檻值設定
                    If Data_Length >= Min_Data_Length Then
                        ' This case has the same 1-byte count and 18-byte record layout as case 6,
                        ' but fills a separate list.
                        Cumulative_Rest_Time_Threshold_Adjustment_Count = ByteToInt32(bArray, Idx, 1, False)
                        Idx += 1

                        For i As Integer = 0 To Cumulative_Rest_Time_Threshold_Adjustment_Count - 1
                            Dim _obj As New Cumulative_Rest_Time_Threshold_Adjustment_Data
                            _obj.Before_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            _obj.After_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            _obj.Before_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":")
                            Idx += 2
                            _obj.After_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":")
                            Idx += 2

                            listCumulative_Rest_Time_Threshold_Adjustment_Data.Add(_obj)
                        Next
                    End If

                Case "8" '活動類型異動 '(只在14張有)
                    Activity_Type_Change_Count = 0 '先歸0
                    ' The count is reset to 0 first, so a short block reports no changes.
                    If Data_Length >= Min_Data_Length Then
                        ' Two-byte count. Each activity record is 26 bytes: an 18-byte driver
                        ' field, a 1-byte activity type and a 7-byte time.
                        Activity_Type_Change_Count = ByteToInt32(bArray, Idx, 2, False)
                        Idx += 2

                        For i As Integer = 0 To Activity_Type_Change_Count - 1
                            Dim _obj As New Activity_Type_Change_Data
                            ' The driver identifier is the 8 characters starting at offset 28 of
                            ' the hex text of the 18-byte field.
                            _obj.Driver_Name = ByteToHex_FillZero(bArray, Idx, 18).Substring(28, 8)
                            Idx += 18
                            _obj.After_Change_Activity_Type = ByteToInt32(bArray, Idx, 1, False)

                            ' Drivers are registered only for activity type 1, and only if no row
                            ' with that Driver_ID exists yet, so repeated records add one row per
                            ' driver. This check must run before the message lookup below, which
                            ' may replace the type value with text.
                            If _obj.After_Change_Activity_Type = "1" Then
                                Dim drArr() As DataRow = Driver_Data.Select("Driver_ID = '" & _obj.Driver_Name & "'")
                                If drArr.Length = 0 Then
                                    Dim dr As DataRow = Driver_Data.NewRow
                                    dr("Driver_ID") = _obj.Driver_Name
                                    Driver_Data.Rows.Add(dr)
                                End If
                            End If

                            '代碼轉訊息(原本去查 SystemLog.setActivityTypeMsg() 裡寫的)
                            If Not mSystemLog.ListActivityTypeMsg Is Nothing Then
                                For c As Integer = 0 To mSystemLog.ListActivityTypeMsg.Count - 1
                                    If Not String.IsNullOrEmpty(mSystemLog.ListActivityTypeMsg(c).Code) Then
                                        If mSystemLog.ListActivityTypeMsg(c).Code = _obj.After_Change_Activity_Type Then
                                            _obj.After_Change_Activity_Type = mSystemLog.ListActivityTypeMsg(c).ErrorMsg
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            ' The cursor passes the type byte only after it has been used for both
                            ' the driver check and the message lookup.
                            Idx += 1
                            _obj.Activity_Type_Change_DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7

                            listActivity_Type_Change_Data.Add(_obj)
                        Next
                    End If

                Case "9" '位置記錄(09張讀取時 讀空值會不斷增加 Position_Count)
                    ' The count is reset before the length check, so a short block leaves
                    ' Position_Count at 0.
                    Position_Count = 0 '先歸0
                    If Data_Length >= Min_Data_Length Then
                        Position_Count = ByteToInt32(bArray, Idx, 2, False)
                        ' Two-byte count. Each position record is 18 bytes: a 7-byte time, two
                        ' 2+2-byte coordinates, a 2-byte altitude and a 1-byte average speed.
                        Idx += 2

                        For i As Integer = 0 To Position_Count - 1
                            Dim _obj As New Position_Data
                            _obj.StartDateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7

                            Dim _listPositionData As New List(Of Minute_Position_Data)
                            Dim _objMinutePositionData As New Minute_Position_Data
                            '經度
                            Dim strA, strB As String
                            strA = CStr(ByteToInt32(bArray, Idx, 2, False))
                            Idx += 2
                            strB = CStr(ByteToInt32(bArray, Idx, 2, False))
                            Idx += 2
                            ' Built as text "whole.fraction" from two separate 2-byte integers,
                            ' the fraction padded to four digits, e.g. 121 and 50 give "121.0050".
                            _objMinutePositionData.Longitude = String.Concat(strA, ".", strB.PadLeft(4, "0"c))
                            '緯度
                            strA = CStr(ByteToInt32(bArray, Idx, 2, False))
                            Idx += 2
                            strB = CStr(ByteToInt32(bArray, Idx, 2, False))
                            Idx += 2
                            _objMinutePositionData.Latitude = String.Concat(strA, ".", strB.PadLeft(4, "0"c))
                            '海拔
                            _objMinutePositionData.Altitude = CStr(ByteToInt32(bArray, Idx, 2, False))
                            Idx += 2
                            '平均速度
                            _objMinutePositionData.Average_Speed = CStr(ByteToInt32(bArray, Idx, 1, False))
                            Idx += 1

                            '檢查該資料日時間是否存在，如存在時，則放入指定日期的每分鐘位置資料內(存原來的日)
                            Dim _tima As DateTime = DateTime.Parse(_obj.StartDateTime)
                            Dim _timaDay As Integer = _tima.Day
                            Dim _timaHour As Integer = _tima.Hour

                            Dim _isExist As Boolean = False
                            ' The search covers every Position_Data already in the list, including
                            ' ones added by earlier calls. For example, 10:01 and 10:02 on day 5
                            ' both match a group that started at 10:00 on day 5.
                            For j As Integer = 0 To listPosition_Data.Count - 1
                                Dim _objPosition As Position_Data = listPosition_Data(j)
                                Dim _tima_2 As DateTime = DateTime.Parse(_objPosition.StartDateTime)
                                Dim _timaDay_2 As Integer = _tima_2.Day
                                Dim _timaHour_2 As Integer = _tima_2.Hour
                                ' On a match, the minute sample is appended to the existing group
                                ' and the new _obj is discarded, keeping that group's original
                                ' start time.
                                If _timaDay_2 = _timaDay AndAlso _timaHour_2 = _timaHour Then
                                    _objPosition = listPosition_Data(j)
                                    _objPosition.ListMinute_Position_Data.Add(_objMinutePositionData)
                                    _isExist = True
                                    Exit For
                                End If
                            Next

                            '如這筆日期資料不存在時才寫入
                            If Not _isExist Then
                                _listPositionData.Add(_objMinutePositionData)
                                _obj.ListMinute_Position_Data = _listPositionData

                                listPosition_Data.Add(_obj)
                            End If
                        Next
                    End If

                Case "10" '其他資訊擴充
                    ' The count is reset first, so a short block reports no expansion records.
                    Other_Expansion_Count = 0 '先歸0
                    If Data_Length >= Min_Data_Length Then
                        ' Two-byte count. Each expansion record is 12 bytes: a 7-byte time, a
                        ' 4-byte total mileage and a 1-byte IO status.
                        Other_Expansion_Count = ByteToInt32(bArray, Idx, 2, False)
                        Idx += 2

                        For i As Integer = 0 To Other_Expansion_Count - 1
                            '時間格式跟行車事件的 printSheet_綠標二代_04_行車事件記錄() 一樣是要年月日時分秒
                            Dim _DateTime As String = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7

                            Dim _obj As New Other_Expansion_Data(_DateTime)
                            _obj.Total_Mileage = ByteToInt32(bArray, Idx, 4, False)
                            Idx += 4
                            ' The raw IO byte is kept alongside its text form from Get_IO_String.
                            ' Both are read before Idx moves.
                            _obj.IO_Status = bArray(Idx)
                            _obj.IO_Status_String = Get_IO_String(bArray(Idx))
                            ' ACC is reported as ON only when the seventh character (index 6) of
                            ' the IO text is "1"; any other character gives OFF.
                            If _obj.IO_Status_String.Substring(6, 1) = "1" Then
                                _obj.ACC_Status = "ON"
                            Else
                                _obj.ACC_Status = "OFF"
                            End If

                            Idx += 1

                            listOther_Expansion_Data.Add(_obj)
                        Next

                    End If

                Case "11" '無線傳輸回應事件(只在14張有)
                    ' The count is reset first, so a short block reports no response events.
                    Wi_Return_Event_Count = 0 '先歸0
                    If Data_Length >= Min_Data_Length Then
                        ' Two-byte count. Each response event is 9 bytes: a 7-byte time and a
                        ' 2-byte event code.
                        Wi_Return_Event_Count = ByteToInt32(bArray, Idx, 2, False)
                        Idx += 2

                        For i As Integer = 0 To Wi_Return_Event_Count - 1
                            Dim _obj As New Wi_Return_Event_Data
                            '序號
                            _obj.Index = CStr(listWi_Return_Event_Data.Count + 1)
                            '時間
                            _obj.DateTime = ByteToBCD_Date(bArray, Idx, 7)
                            Idx += 7
                            '事件代碼
                            _obj.Code = CStr(ByteToInt32(bArray, Idx, 2, False))

                            '代碼轉訊息(原本去查 SystemLog.setWiReturnEventMsg() 裡寫的)
                            If Not mSystemLog.ListWiReturnEventMsg Is Nothing Then
                                For c As Integer = 0 To mSystemLog.ListWiReturnEventMsg.Count - 1
                                    If Not String.IsNullOrEmpty(mSystemLog.ListWiReturnEventMsg(c).Code) Then
                                        If mSystemLog.ListWiReturnEventMsg(c).Code = _obj.Code Then
                                            _obj.Code = mSystemLog.ListWiReturnEventMsg(c).ErrorMsg
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            ' The cursor passes the code bytes only after the lookup, mirroring
                            ' the other message-mapped cases.
                            Idx += 2
                            listWi_Return_Event_Data.Add(_obj)
                        Next

                    End If

                Case "12" 'RPM每秒值
                    ' The count is reset first. Here the count takes four bytes, not two.
                    RPM_Count = 0
                    If Data_Length >= Min_Data_Length Then
                        ' Each RPM record is 13 bytes: a 4-byte Unix timestamp, a 2-byte RPM, a
                        ' 1-byte GPS speed and two 1-byte IO status fields.
                        RPM_Count = ByteToInt32(bArray, Idx, 4, False)
                        Idx += 4

                        For i As Integer = 0 To RPM_Count - 1
                            Dim _obj As New RPM_Data
                            '序號
                            _obj.Index = CStr(listRPM_Data.Count + 1)
                            '時間_UnixTimeStamp
                            _obj.Unix_TimeStamp = ByteToInt32(bArray, Idx, 4, False)
                            Dim dtvUnix As DateTime = mShare.UnixToDateTime(_obj.Unix_TimeStamp)
                            '時間_轉正式時間--------加入UTC=+8 才會變正式時間(09張有給了空值變了大量的資料)
                            _obj.DateTime = Format(dtvUnix.AddHours(8), "yyyy/MM/dd HH:mm:ss")
                            Idx += 4
                            'RPM
                            _obj.RPM = ByteToInt32(bArray, Idx, 2, False)
                            Idx += 2
                            'GPS人工轉速
                            _obj.GPS_Speed = ByteToInt32(bArray, Idx, 1, False)
                            Idx += 1

                            'IO_Status_Low_8bit 9~16縮寫
                            _obj.IO_Status_Low = bArray(Idx)
                            _obj.str_IO_Status_Low = Get_IO_String(bArray(Idx))
                            ' The 8-character IO text is split one character per flag. Index 0
                            ' goes to IO_8 and index 7 goes to IO_1.
                            _obj.IO_8 = _obj.str_IO_Status_Low.Substring(0, 1)
                            _obj.IO_7 = _obj.str_IO_Status_Low.Substring(1, 1)
                            _obj.IO_6 = _obj.str_IO_Status_Low.Substring(2, 1)
                            _obj.IO_5 = _obj.str_IO_Status_Low.Substring(3, 1)
                            _obj.IO_4 = _obj.str_IO_Status_Low.Substring(4, 1)
                            _obj.IO_3 = _obj.str_IO_Status_Low.Substring(5, 1)
                            _obj.IO_2 = _obj.str_IO_Status_Low.Substring(6, 1)
                            _obj.IO_1 = _obj.str_IO_Status_Low.Substring(7, 1)

                            Idx += 1
                            'IO_Status_High_8bit 17~24縮寫
                            _obj.IO_Status_High = bArray(Idx)
                            ' The high byte is turned into binary text, read back as a number by
                            ' Val, and zero-padded to 8 digits. For example, 0x05 becomes "101",
                            ' then 101, then "00000101".
                            _obj.str_IO_Status_High = Format(Val(Convert.ToString(Convert.ToInt32(Hex(bArray(Idx)), 16), 2)), "00000000")
                            ' As with the low byte, index 0 maps to IO_16 and index 7 maps to
                            ' IO_9.
                            _obj.IO_16 = _obj.str_IO_Status_High.Substring(0, 1)
                            _obj.IO_15 = _obj.str_IO_Status_High.Substring(1, 1)
                            _obj.IO_14 = _obj.str_IO_Status_High.Substring(2, 1)
                            _obj.IO_13 = _obj.str_IO_Status_High.Substring(3, 1)
                            _obj.IO_12 = _obj.str_IO_Status_High.Substring(4, 1)
                            _obj.IO_11 = _obj.str_IO_Status_High.Substring(5, 1)
                            _obj.IO_10 = _obj.str_IO_Status_High.Substring(6, 1)
                            _obj.IO_9 = _obj.str_IO_Status_High.Substring(7, 1)

                            Idx += 1
                            ' Records whose timestamp is 0 are not stored, but their 13 bytes were
                            ' still consumed, so the next record still starts at the right offset.
                            If _obj.Unix_TimeStamp <> "0" Then '限制時間為0的空資料都不接收
                                listRPM_Data.Add(_obj)
                            End If

                        Next

                    End If

                Case Else
                    '未知的資料區塊...
                    LogInfo.Add_Log_Decode("目前讀取到的區塊(Block)編號為「" & Code & "」，但此區塊編號不在預設定義之範圍內!")
                    ErrorMsg = "目前讀取到的區塊(Block)編號為「" & Code & "」，但此區塊編號不在預設定義之範圍內!"
                    Return False
            End Select

            Return True
        Catch ex As Exception
            ' The same message, with both the exception message and its full text, goes to the
            ' decode log and to ErrorMsg before False is returned.
            LogInfo.Add_Log_Decode("_208_Dynamic_Region_DeCode()發生異常：" & ex.Message & "(" & ex.ToString & ")")
            ErrorMsg = "_208_Dynamic_Region_DeCode()發生異常：" & ex.Message & "(" & ex.ToString & ")"
            Return False
        End Try
    End Function
#End Region

#End Region

End Class
