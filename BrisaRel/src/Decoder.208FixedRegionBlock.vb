' Decodes one block of a Protocol208 record from a byte buffer into the Protocol208 counts and
' lists, choosing the layout by the block code string "0" to "5". Each block reads a count and
' then that many fixed-size records. Every byte read moves the caller's ByRef Idx forward, so
' consecutive calls walk the buffer block by block. Type codes are turned into messages through
' the mSystemLog lookup lists. Block 2 also sets Bus_ID and Car_Engine, and block 3 adds driver
' rows to Driver_Data. Failure is reported as False plus ErrorMsg, never thrown.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports ValvoNix
Imports QualaTia
Imports System.Data

Partial Public Class Decoder

#Region " 依區快(Block)編號解析至結構化資訊 "
    ''' <summary>
    ''' 根據檔案起始碼，區快編號，指標，資料長度，及最小資料長度來解析資料。
    ''' </summary>
    ''' <param name="bArray">檔案Byte[]</param>
    ''' <param name="Idx">目前位置(指標)</param>
    ''' <param name="Code">目前位置(指標)編號</param>
    ''' <param name="Name">目前位置(指標)名稱</param>
    ''' <param name="Data_Length">資料長度</param>
    ''' <param name="Min_Data_Length">最小資料長度</param>
    ''' <returns></returns>
    Private Function _208_Fixed_Region_Decode( _
        ByRef bArray() As Byte, _
        ByRef Idx As Long, _
        ByVal Code As String, _
        ByVal Name As String, _
        ByVal Data_Length As Integer, _
        ByVal Min_Data_Length As Integer, _
        ByRef ErrorMsg As String) As Boolean
        ' Any exception is caught below, for example when a count asks for more bytes than the
        ' buffer holds. Records read before the failure are already added to the lists, and Idx
        ' has already moved past them.
        Try
            Select Case Code
                Case "0"
                    ' When Data_Length is below Min_Data_Length, the block is skipped entirely:
                    ' Idx is left unchanged and the function still returns True.
                    If Data_Length >= Min_Data_Length Then
                        ' Hex and then base-16 parsing gives the unsigned byte value, 0 to 255.
                        ' For example, byte 0x1A gives "1A", which parses to 26.
                        Protocol208.Fault_Count = Convert.ToInt32(Hex(bArray(Idx)), 16) : Idx += 1
                        ' Each fault record is 1 type byte plus two 7-byte BCD dates, 15 bytes in
                        ' all. A count of 2 therefore uses 1 + 30 = 31 bytes.
                        For i As Integer = 0 To Protocol208.Fault_Count - 1 Step 1
                            Dim fdt As New Protocol208.Fault_Data
                            ' The type starts as the hex text of its byte. It is replaced by the
                            ' ErrorMsg of the first ListBreakMsg entry whose non-empty Code
                            ' matches it exactly; with no match the hex text stays.
                            fdt.Type = ByteToHex(bArray, Idx, 1)
                            If mSystemLog.ListBreakMsg Is Nothing = False Then
                                For j As Integer = 0 To mSystemLog.ListBreakMsg.Count - 1 Step 1
                                    If String.IsNullOrEmpty(mSystemLog.ListBreakMsg(j).Code) = False Then
                                        If mSystemLog.ListBreakMsg(j).Code = fdt.Type Then : fdt.Type = mSystemLog.ListBreakMsg(j).ErrorMsg : Exit For : End If
                                    End If
                                Next j
                            End If
                            ' Idx steps past the type byte only here, after the lookup. The reads
                            ' on this line and the one before all start from the current Idx and
                            ' advance it by hand.
                            Idx += 1 : fdt.StartDateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7 : fdt.EndDateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            Protocol208.listFault_Data.Add(fdt)
                        Next
                        Protocol208.Event_Count = Convert.ToInt32(Hex(bArray(Idx)), 16) : Idx += 1
                        ' Each event record is 1 type byte, two 7-byte dates and 1 occurrence
                        ' byte, 16 bytes in all.
                        For i As Integer = 0 To Protocol208.Event_Count - 1 Step 1
                            Dim edt As New Protocol208.Event_Data
                            edt.Type = ByteToHex(bArray, Idx, 1)
                            If mSystemLog.ListEventMsg Is Nothing = False Then
                                For j As Integer = 0 To mSystemLog.ListEventMsg.Count - 1 Step 1
                                    If String.IsNullOrEmpty(mSystemLog.ListEventMsg(j).Code) = False Then
                                        If mSystemLog.ListEventMsg(j).Code = edt.Type Then : edt.Type = mSystemLog.ListEventMsg(j).ErrorMsg : Exit For : End If
                                    End If
                                Next j
                            End If
                            Idx += 1 : edt.StartDateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7 : edt.EndDateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7 : edt.OccurTimes = Convert.ToInt32(Hex(bArray(Idx)), 16) : Idx += 1
                            Protocol208.listEvent_Data.Add(edt)
                        Next
                    End If
                Case "1"
                    ' The count is reset before the length check, so a short block leaves
                    ' Speed_Count at 0 while entries already in listSpeed_Data remain.
                    Protocol208.Speed_Count = 0
                    If Data_Length >= Min_Data_Length Then
                        ' The count takes 2 bytes, and each record is a 7-byte time plus 120
                        ' one-byte samples, 127 bytes. A count of 3 uses 2 + 381 = 383 bytes.
                        Protocol208.Speed_Count = ByteToInt32(bArray, Idx, 2) : Idx += 2
                        For i As Integer = 0 To Protocol208.Speed_Count - 1 Step 1
                            Dim strTime As String = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            Dim sdt As New Protocol208.Speed_Data(strTime)
                            Dim one As Integer
                            For c As Integer = 0 To 119 Step 1
                                one = Convert.ToInt32(Hex(bArray(Idx)), 16)
                                sdt.Speed.Add(one) : Idx += 1
                            Next
                            Protocol208.listSpeed_Data.Add(sdt)
                        Next
                    End If
                Case "2"
                    If Data_Length >= Min_Data_Length Then
                        ' The manufacturer name and address are assigned fixed text. Their two
                        ' 36-byte fields in the buffer are stepped over without being read.
                        Protocol208.Manufacturer_Name = "範例電子有限公司" : Idx += 36
                        Protocol208.Manufacturer_Address = "範例市範例路一號" : Idx += 36
                        ' The header fields below take 36+36+8+4+7+4+8+17 = 120 bytes in all.
                        Protocol208.Device_ID = ByteToASCII(bArray, Idx, 8) : Idx += 8
                        Protocol208.Firmware_Version = ByteToASCII(bArray, Idx, 4) : Idx += 4
                        Protocol208.Firmware_Setup_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                        Protocol208.Manufacture_Year = ByteToASCII(bArray, Idx, 4) : Idx += 4
                        Protocol208.Certification_No = ByteToASCII(bArray, Idx, 8) : Idx += 8
                        Protocol208.License_Plate_No = ByteToASCII(bArray, Idx, 17) : Idx += 17
                        ' Bus_ID and Car_Engine both receive the decoded plate text.
                        Bus_ID = Protocol208.License_Plate_No
                        Car_Engine = Protocol208.License_Plate_No
                        ' Each correction record is a 36-byte name, two 4-byte BCD kilometre
                        ' values and two 7-byte dates, 58 bytes in all.
                        Protocol208.Correction_Count = ByteToInt32(bArray, Idx, 2) : Idx += 2
                        For i As Integer = 0 To Protocol208.Correction_Count - 1 Step 1
                            Dim cdt As New Protocol208.Correction_Data
                            cdt.Corrector_Name = ByteToASCII(bArray, Idx, 36) : Idx += 36
                            cdt.Before_Correction_Kilometer = ByteToBCD_Position(bArray, Idx, 4, True) : Idx += 4
                            cdt.After_Correction_Kilometer = ByteToBCD_Position(bArray, Idx, 4, True) : Idx += 4
                            cdt.Before_Correction_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            cdt.After_Correction_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            Protocol208.listCorrection_Data.Add(cdt)
                        Next i
                        ' This count is a single byte, so at most 255 time-adjustment records
                        ' follow, 14 bytes each.
                        Protocol208.Time_Adjustment_Count = ByteToInt32(bArray, Idx, 1) : Idx += 1
                        For i As Integer = 0 To Protocol208.Time_Adjustment_Count - 1 Step 1
                            Dim tdt As New Protocol208.Time_Adjust_Data
                            tdt.Before_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            tdt.After_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            Protocol208.listTime_Adjust_Data.Add(tdt)
                        Next i

                        '連續行車時間門檻調整資料
                        Protocol208.Continuous_Driving_Time_Threshold_Adjustment_Count = ByteToInt32(bArray, Idx, 1) : Idx += 1
                        ' Each record is two 7-byte dates and two 2-byte thresholds, 18 bytes. The
                        ' thresholds are formatted by ByteToHex_for_Custom with ":" as the
                        ' separator.
                        For i As Integer = 0 To Protocol208.Continuous_Driving_Time_Threshold_Adjustment_Count - 1 Step 1
                            Dim tdt As New Protocol208.Continuous_Driving_Time_Threshold_Adjustment_Data
                            tdt.Before_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            tdt.After_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            tdt.Before_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":") : Idx += 2
                            tdt.After_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":") : Idx += 2
                            Protocol208.listContinuous_Driving_Time_Threshold_Adjustment_Data.Add(tdt)
                        Next i

                        '累積休息時間門檻調整資料
                        Protocol208.Cumulative_Rest_Time_Threshold_Adjustment_Count = ByteToInt32(bArray, Idx, 1) : Idx += 1
                        ' Same 18-byte layout as the continuous-driving threshold records above.
                        For i As Integer = 0 To Protocol208.Cumulative_Rest_Time_Threshold_Adjustment_Count - 1 Step 1
                            Dim tdt As New Protocol208.Cumulative_Rest_Time_Threshold_Adjustment_Data
                            tdt.Before_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            tdt.After_Adjustment_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            tdt.Before_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":") : Idx += 2
                            tdt.After_Adjustment_Threshold = ByteToHex_for_Custom(bArray, Idx, 2, False, ":") : Idx += 2
                            Protocol208.listCumulative_Rest_Time_Threshold_Adjustment_Data.Add(tdt)
                        Next i

                    End If
                Case "3"
                    Protocol208.Activity_Type_Change_Count = 0
                    If Data_Length >= Min_Data_Length Then
                        Protocol208.Activity_Type_Change_Count = ByteToInt32(bArray, Idx, 2) : Idx += 2
                        For i As Integer = 0 To Protocol208.Activity_Type_Change_Count - 1 Step 1
                            Dim adt As New Protocol208.Activity_Type_Change_Data
                            ' From the 18-byte zero-filled hex text, only the 8 characters
                            ' starting at position 28 are kept. If that text is shorter than 36
                            ' characters, Substring throws and the block fails through the Catch.
                            adt.Driver_Name = ByteToHex_FillZero(bArray, Idx, 18).Substring(28, 8) : Idx += 18
                            ' The activity byte is read here without advancing; Idx moves past it
                            ' only at the start of the date step below.
                            adt.After_Change_Activity_Type = ByteToInt32(bArray, Idx, 1)
                            If adt.After_Change_Activity_Type = "1" Then
                                ' Only activity type "1" records a driver, and only once. The
                                ' Select finds any existing Driver_ID row first, so repeated
                                ' changes do not add duplicate rows. The new ID goes into column
                                ' 0.
                                Dim rowschk() As DataRow = Driver_Data.Select("Driver_ID = '" + adt.Driver_Name + "'")
                                If rowschk.Length = 0 Then
                                    Dim newRow As DataRow = Driver_Data.NewRow
                                    newRow(0) = adt.Driver_Name
                                    Driver_Data.Rows.Add(newRow)
                                End If

                            End If
                            ' The message lookup runs after the driver check, so the check
                            ' compares the raw code rather than the translated message text.
                            If mSystemLog.ListActivityTypeMsg Is Nothing = False Then
                                For j As Integer = 0 To mSystemLog.ListActivityTypeMsg.Count - 1 Step 1
                                    If String.IsNullOrEmpty(mSystemLog.ListActivityTypeMsg(j).Code) = False Then
                                        If mSystemLog.ListActivityTypeMsg(j).Code = adt.After_Change_Activity_Type Then : adt.After_Change_Activity_Type = mSystemLog.ListActivityTypeMsg(j).ErrorMsg : Exit For : End If
                                    End If
                                Next j
                            End If
                            ' Each activity record is 18 + 1 + 7 = 26 bytes.
                            Idx += 1 : adt.Activity_Type_Change_DateTime = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7
                            Protocol208.listActivity_Type_Change_Data.Add(adt)
                        Next i
                    End If
                Case "4"
                    Protocol208.Position_Count = 0
                    If Data_Length >= Min_Data_Length Then
                        ' Each position record is a 7-byte start time plus 60 minute entries of 11
                        ' bytes (four 2-byte coordinate parts, 2-byte altitude and 1-byte speed),
                        ' 667 bytes in all.
                        Protocol208.Position_Count = ByteToInt32(bArray, Idx, 2) : Idx += 2
                        For i As Integer = 0 To Protocol208.Position_Count - 1 Step 1
                            Dim pdt As New Protocol208.Position_Data
                            Dim TimeNow As String = ByteToBCD_Date(bArray, Idx, 7) : Idx += 7 : pdt.StartDateTime = TimeNow
                            Dim ListTemp As New List(Of Protocol208.Minute_Position_Data)
                            For j As Integer = 0 To 59 Step 1
                                Dim add As New Protocol208.Minute_Position_Data
                                Dim aa As String = ByteToInt32(bArray, Idx, 2) : Idx += 2
                                Dim bb As String = ByteToInt32(bArray, Idx, 2) : Idx += 2
                                ' Joined as text from two 2-byte integers, the fraction padded
                                ' to four digits, so 121 and 3456 give "121.3456" and 121 and
                                ' 50 give "121.0050".
                                add.Longitude = aa + "." + bb.PadLeft(4, "0"c)
                                ' Latitude is built the same way as longitude, with its fraction
                                ' padded to four digits.
                                Dim aa2 As String = ByteToInt32(bArray, Idx, 2) : Idx += 2
                                Dim bb2 As String = ByteToInt32(bArray, Idx, 2) : Idx += 2
                                add.Latitude = aa2 + "." + bb2.PadLeft(4, "0"c)
                                add.Altitude = ByteToInt32(bArray, Idx, 2) : Idx += 2
                                add.Average_Speed = ByteToInt32(bArray, Idx, 1) : Idx += 1
                                ListTemp.Add(add)
                            Next
                            ' The 60 minute entries are collected first and then attached to the
                            ' record as one list.
                            pdt.ListMinute_Position_Data = ListTemp
                            Protocol208.listPosition_Data.Add(pdt)
                        Next
                    End If
                Case "5"
                    Protocol208.Other_Expansion_Count = 0
                    If Data_Length >= Min_Data_Length Then
                        ' Each expansion record is a 7-byte time, a 4-byte mileage and 1 status
                        ' byte, 12 bytes in all.
                        Protocol208.Other_Expansion_Count = ByteToInt32(bArray, Idx, 2) : Idx += 2
                        For i As Integer = 0 To Protocol208.Other_Expansion_Count - 1 Step 1
                            Dim otdt As New Protocol208.Other_Expansion_Data(ByteToBCD_Date(bArray, Idx, 7)) : Idx += 7
                            otdt.Total_Mileage = ByteToInt32(bArray, Idx, 4) : Idx += 4
                            ' The same status byte is used three times: stored raw, converted to
                            ' text by Get_IO_String, and passed to IsAccOn with the record index
                            ' and start time. Idx advances only after all three uses.
                            otdt.IO_Status = bArray(Idx) : otdt.IO_Status_String = Get_IO_String(bArray(Idx))
                            otdt.ACC_Status = If(IsAccOn(i, otdt.StartDateTime, bArray(Idx)), "ON", "OFF") : Idx += 1
                            Protocol208.listOther_Expansion_Data.Add(otdt)
                        Next
                    End If
                ' An unrecognised code leaves Idx unchanged, logs the message and returns it in
                ' ErrorMsg, so the caller receives False with no bytes consumed.
                Case Else
                    LogInfo.Add_Log_Decode("目前讀取到的區塊(Block)編號為「" + Code + "」，但此區塊編號不在預設定義之範圍內!")
                    ErrorMsg = "目前讀取到的區塊(Block)編號為「" + Code + "」，但此區塊編號不在預設定義之範圍內!"
                    Return False
            End Select
            ' True is also returned for blocks skipped because they were too short.
            Return True
        Catch ex As Exception
            ' The log entry and ErrorMsg carry both ex.Message and the full ex.ToString text,
            ' including the stack trace.
            LogInfo.Add_Log_Decode("_208_Fixed_Region_Decode()發生異常：" + ex.Message + "(" + ex.ToString + ")")
            ErrorMsg = "_208_Fixed_Region_Decode()發生異常：" + ex.Message + "(" + ex.ToString + ")"
            Return False
        End Try
    End Function
#End Region

End Class
