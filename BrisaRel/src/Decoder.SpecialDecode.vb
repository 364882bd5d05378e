' Decodes one day's binary recording file into a list of Items, one for each second of the day
' named in the file name. The file name sets Bus_ID, Car_Engine and Data_Date. The bytes are then
' scanned for 0xD7 frames, each giving an Item with time, distance, driver, position, filtered
' speed, RPM and eight status flags, while new driver IDs are gathered in Driver_Data. The Items
' are placed into 86400 one-second slots, and Data is rebuilt with one Item per slot, filling gaps
' from the last known distance and position.
Imports QualaTia

Partial Public Class Decoder

    Function Special_Decode(ByVal filename As String) As String
        Data.Clear()
        TmpData.Clear()

        Dim Files As Byte() = My.Computer.FileSystem.ReadAllBytes(filename)
        Dim iTmpData As Item
        Dim Byte_Pos As Long = 0 '每筆資料的每個Byte位置

        Dim Record_Time As DateTime
        ' The epoch is shifted by eight hours, so frame seconds become local time at UTC+8 before
        ' the day check.
        Dim Date0 As DateTime = "1970-01-01 08:00:00"
        Dim Path, CarData As Array
        Dim Car As Array

        Dim History_End_Date As DateTime
        Dim Engine_RPM As Integer
        Dim B_Total_Distance As Int64 = 0
        Dim tmpRow As DataRow

        Dim driver_id As String = ""
        Dim FileDate As String
        Dim SU_Lon, SU_Lan As Int64
        Dim tmpAry As Byte()
        Dim D6_Buf As Int16
        Dim D7_state As Char = "A"
        Dim tmp_Lon, tmp_Lan As Long
        Dim Che_Speed As Integer
        Dim buf_Che_Speed As Int16
        Dim D6_Value As String
        Dim Speed_Seeded As Integer
        Dim Now_Trip_State As Int64

        tmp_Lon = 0
        tmp_Lan = 0
        Now_Trip_State = 0
        iTmpData = Nothing
        buf_Che_Speed = 0
        Speed_Seeded = 0

        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")
        ' A name such as yyyyMMdd_ID.ext gives Car = {yyyyMMdd, ID}, so Bus_ID and Car_Engine both
        ' become ID and Data_Date is that day at midnight; with no underscore Data_Date is left as
        ' it was.
        Path = Split(filename, "\")
        CarData = Split(Path(Path.Length - 1).ToString, ".")
        Car = Split(CarData(0).ToString, "_")
        If Car.Length = 1 Then
            Bus_ID = "------"
            Car_Engine = "------"
        Else
            Bus_ID = Car(1).ToString
            Car_Engine = Car(1).ToString
            FileDate = Car(0)
            FileDate = FileDate.Substring(0, 4) & "-" & FileDate.Substring(4, 2) & "-" & FileDate.Substring(6, 2)
            Data_Date = DateTime.Parse(FileDate)
        End If

        ' Any 0xD7 byte starts a 32-byte frame made of the marker plus 31 payload bytes; after a
        ' frame, Byte_Pos += 31 and the loop step land on the byte after the payload, while other
        ' bytes are passed one at a time.
        For Byte_Pos = 0 To Files.Length - 1
            Try
                Select Case Hex(Files(Byte_Pos))
                    Case "D7"
                        tmpAry = New Byte(30) {}
                        ' If fewer than 31 bytes follow the marker, Array.Copy throws, the catch
                        ' logs it, and Byte_Pos is not advanced, so scanning resumes at the next
                        ' byte.
                        Array.Copy(Files, Byte_Pos + 1, tmpAry, 0, 0 + 31)
                        ' Payload offsets 2 to 5 hold the seconds count as a little-endian Int32.
                        Record_Time = Date0.AddSeconds(BitConverter.ToInt32(tmpAry, 2))
                        History_End_Date = DateTime.Parse(Format(Record_Time, "yyyy-MM-dd 00:00:00"))
                        ' Frames from another day are skipped whole; the GoTo leaves the Try for
                        ' the label just before Next.
                        If (History_End_Date <> Data_Date) Then Byte_Pos += 31 : GoTo Err_Jump

                        ' Integer division by 100, e.g. 123456 becomes 1234.
                        B_Total_Distance = BitConverter.ToUInt32(tmpAry, 6) \ 100
                        ' Payload bytes 13, 12, 11 and 10 are written as hex in that order, so
                        ' bytes 10..13 = 01 02 03 04 give "04030201".
                        driver_id = BitConverter.ToString(tmpAry, 13, 1) & BitConverter.ToString(tmpAry, 12, 1) & BitConverter.ToString(tmpAry, 11, 1) & BitConverter.ToString(tmpAry, 10, 1)
                        Dim Driver_Rows As DataRow() = Driver_Data.Select("Driver_ID = '" & driver_id & "'")
                        If Driver_Rows.Length = 0 Then
                            tmpRow = Driver_Data.NewRow
                            tmpRow.Item(0) = driver_id
                            Driver_Data.Rows.Add(tmpRow)
                        End If
                        SU_Lon = BitConverter.ToUInt32(tmpAry, 15)
                        SU_Lan = BitConverter.ToUInt32(tmpAry, 19)
                        ' A zero in either coordinate marks the fix void, and only a valid fix
                        ' updates tmp_Lon/tmp_Lan, so a void fix repeats the last valid position,
                        ' or 0 before any.
                        If SU_Lon = 0 OrElse SU_Lan = 0 Then D7_state = "V" Else D7_state = "A"
                        If D7_state = "A" Then
                            tmp_Lon = SU_Lon
                            tmp_Lan = SU_Lan
                        End If
                        ' Speed comes from one byte, so it is 0 to 255 before clamping to
                        ' Speed_Limit.
                        Che_Speed = Val(tmpAry(24).ToString)
                        If Che_Speed > Speed_Limit Then Che_Speed = Speed_Limit
                        If Che_Speed < 0 Then Che_Speed = 0
                        If Speed_Seeded = 0 Then
                            buf_Che_Speed = Che_Speed
                            Speed_Seeded = 1
                        End If
                        ' A rise of 30 or more over the buffered speed is rejected and the old
                        ' value is kept, while falls are always accepted; with 40 buffered, 75
                        ' keeps 40 and 65 gives 65.
                        If Val(Che_Speed) - Val(buf_Che_Speed) < 30 Then buf_Che_Speed = Che_Speed
                        ' RPM byte scaled by 50, e.g. 36 gives 1800, then clamped to 0..RPM_Limit.
                        Engine_RPM = Val(tmpAry(25).ToString) * 50
                        If Engine_RPM > RPM_Limit Then Engine_RPM = RPM_Limit
                        If Engine_RPM < 0 Then Engine_RPM = 0
                        D6_Buf = tmpAry(26)
                        ' Byte 26 becomes an 8-character binary string, most significant bit
                        ' first: 0x05 gives "101", then "00000101", so character i is bit 7-i.
                        D6_Value = Format(Val(Convert.ToString(Convert.ToInt32(Hex(D6_Buf), 16), 2)), "00000000")
                        iTmpData = New Item(driver_id)
                        ' Flags map to bits as D0=7, D7=6, D3=5, D4=4, D6=3, D5=2, D1=1, D2=0.
                        iTmpData.D0 = D6_Value.Substring(0, 1)
                        iTmpData.D1 = D6_Value.Substring(6, 1)
                        iTmpData.D2 = D6_Value.Substring(7, 1)
                        iTmpData.D3 = D6_Value.Substring(2, 1)
                        iTmpData.D4 = D6_Value.Substring(3, 1)
                        iTmpData.D5 = D6_Value.Substring(5, 1)
                        iTmpData.D6 = D6_Value.Substring(4, 1)
                        iTmpData.D7 = D6_Value.Substring(1, 1)

                        ' When D0 is "0", the trip baseline resets to the current total, so
                        ' Trip_Sum_Speed is 0 here and then grows; baseline 1000 and total 1012
                        ' give 12.
                        If iTmpData.D0 = "0" Then Now_Trip_State = B_Total_Distance
                        ' The ".0" suffix matches the Check_Data.DateTime strings, which the later
                        ' LastTime string comparison relies on.
                        iTmpData.Date_Time = Record_Time.ToString("yyyy-MM-dd HH:mm:ss.0")
                        iTmpData.State = "Null"
                        iTmpData.Speed = buf_Che_Speed
                        iTmpData.RPM = Engine_RPM
                        iTmpData.Total_Sum_Speed = B_Total_Distance
                        iTmpData.Trip_Sum_Speed = B_Total_Distance - Now_Trip_State
                        iTmpData.Lon = tmp_Lon
                        iTmpData.Lan = tmp_Lan
                        Data.Add(iTmpData)
                        Byte_Pos += 31
                End Select
            Catch ex As Exception
                ' Record_Time keeps its last value, so if the failure came before this frame's
                ' time was read, the logged time is from an earlier frame.
                Err_Msg = "檔案「" & filename & "」分析D7資料(時間：" & Record_Time.ToString("yyyy-MM-dd HH:mm:ss") & ")發生異常：" & ex.Message
                LogInfo.Add_Log_Decode(Err_Msg)
            End Try
Err_Jump:
        Next

        Dim Check_Datas As New List(Of Check_Data)
        Dim iCD As Integer
        ' Slot 0 is midnight of Data_Date and slot 86399 is 23:59:59, formatted like
        ' Item.Date_Time.
        For iCD = 0 To 86400 - 1
            Dim iCheck_Data As New Check_Data
            iCheck_Data.DateTime = Format(DateAdd(DateInterval.Second, iCD, Data_Date), "yyyy-MM-dd HH:mm:ss.0")
            Check_Datas.Add(iCheck_Data)
        Next
        Try
            Dim dtTime As DateTime
            Dim iSec As Integer
            For listj As Int32 = 0 To Data.Count - 1
                dtTime = DateTime.Parse(Data.Item(listj).Date_Time)
                ' The slot index is seconds since midnight, e.g. 08:30:15 gives 30615; a negative
                ' index throws, and the catch then ends the mapping of the remaining records.
                iSec = DateDiff(DateInterval.Second, Data_Date, dtTime)
                If iSec > 86399 Then
                    LogInfo.Add_Log_Decode("Data陣列目前時間(" & Format(dtTime, "yyyy-MM-dd HH:mm:ss") & ")與檔案日期時間(" & Format(Data_Date, "yyyy-MM-dd HH:mm:ss") & ")差異秒數(" & iSec & ")超過一天(86399秒)!，此筆資料捨棄!!")
                    Continue For
                End If
                If Check_Datas(iSec).HasData = False Then
                    Check_Datas(iSec).HasData = True
                Else
                    Check_Datas(iSec).RepeatTime += 1
                    LogInfo.Add_Log_Decode("Data陣列目前時間(" & Format(dtTime, "yyyy-MM-dd HH:mm:ss") & ")已存在(重複)，此筆資料覆蓋已存在資料!!")
                End If
                ' Assigned in both branches, so the last record read for a second replaces earlier
                ' ones.
                Check_Datas(iSec).Data = Data.Item(listj)
            Next
        Catch ex As Exception
            LogInfo.Add_Log_Decode("把Data陣列的每秒資料放到檢查Data清單裡發生異常：" & ex.Message & "(" & ex.ToString & ")")
        End Try


        ' Data is rebuilt in time order here only so the latest record's time can be read.
        Data.Clear()
        For A = 0 To Check_Datas.Count - 1
            If Check_Datas(A).HasData = True Then
                Data.Add(Check_Datas(A).Data)
            End If
        Next
        ' With no record left, no slot matches the empty LastTime, so every second is filled.
        Dim LastTime As String = If(Data.Count > 0, Data(Data.Count - 1).Date_Time, "")
        Dim FoundLastTime As Boolean = False
        Dim lastinsert_iCD As Integer = 0

        Dim DriverNum As String = String.Empty
        Dim Item_LE, otherItem As Item
        Dim LastTotal As UInt64
        Dim LastLon, LastLan As Int64
        ' The second rebuild adds exactly one Item for every slot, 86400 in all.
        Data.Clear()
        For iCD = 0 To Check_Datas.Count - 1
            If Check_Datas(iCD).DateTime = LastTime Then
                FoundLastTime = True
                lastinsert_iCD = iCD
            End If
            ' Slots with data also refresh the carried values: driver, total and position.
            If Check_Datas(iCD).HasData = True Then
                LastTotal = Check_Datas(iCD).Data.Total_Sum_Speed
                DriverNum = Check_Datas(iCD).Data.Driver_Num
                LastLon = Check_Datas(iCD).Data.Lon
                LastLan = Check_Datas(iCD).Data.Lan
                Data.Add(Check_Datas(iCD).Data)
            Else
                ' An empty slot at midnight has no earlier record, so DriverNum is still empty and
                ' all other fields keep Item defaults.
                If iCD = 0 Then '第一秒就消失
                    otherItem = New Item(DriverNum)
                    otherItem.Date_Time = Check_Datas(iCD).DateTime
                    Data.Add(otherItem)
                Else
                    ' Gaps before the last record carry the most recent total and position; speed,
                    ' RPM and flags stay at Item defaults.
                    If FoundLastTime = False Then
                        otherItem = New Item(DriverNum)
                        otherItem.Date_Time = Check_Datas(iCD).DateTime
                        otherItem.Total_Sum_Speed = LastTotal
                        otherItem.Lon = LastLon
                        otherItem.Lan = LastLan
                        Data.Add(otherItem)
                    Else
                        ' Gaps after the last record copy from that record's slot, which holds the
                        ' same values that were carried forward.
                        Item_LE = New Item(DriverNum)
                        Item_LE.Date_Time = Check_Datas(iCD).DateTime
                        Item_LE.Total_Sum_Speed = Check_Datas(lastinsert_iCD).Data.Total_Sum_Speed
                        Item_LE.Lon = Check_Datas(lastinsert_iCD).Data.Lon
                        Item_LE.Lan = Check_Datas(lastinsert_iCD).Data.Lan
                        Data.Add(Item_LE)
                    End If
                End If
            End If
        Next

        ' The same "201" is returned in every case; failures are only logged.
        Return "201"
    End Function

End Class
