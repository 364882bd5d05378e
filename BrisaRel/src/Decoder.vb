Imports System.Collections.Generic
Imports System.Collections
Imports System.IO
Imports System.Text
Imports BrisaRel.Protocol208
Imports NPOI.SS.UserModel
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.UserModel
Imports ValvoNix.mShare

Partial Public Class Decoder : Implements IDisposable
   Protected disposed As Boolean = False
   ''' <summary>
   ''' Holds one Item per second of the decoded day, in time order. TmpData holds the matching time
   ''' strings at the same indexes, and New_Decode searches it to find an existing item, so both
   ''' lists must grow and shrink together.
   ''' </summary>
   Private Data As New ArrayList
   Private TmpData As New ArrayList 

   Sub New()

   End Sub
   Private Car_Engine As String
   Private Bus_ID As String
   Private Err_Msg As String

   ''' <summary>
   ''' Holds the last per-record error that Special_Decode logged; a successful decode does not
   ''' reset it.
   ''' </summary>
   Public Function Get_Err_Msg() As String
      Return Err_Msg
   End Function

   ''' <summary>
   ''' Returns the decoder's own list rather than a copy, so the next decode clears whatever a
   ''' caller still holds.
   ''' </summary>
   Public Function Get_Data() As ArrayList
      Return Data
   End Function
   Private Data_Date As DateTime
   ''' <summary>
   ''' Each decode replaces this table with a fresh one holding one row per distinct driver ID.
   ''' </summary>
   Private Driver_Data As New DataTable

   Public Function Get_Date() As DateTime
      Return Data_Date
   End Function

   Public Function Get_CarEngine() As String
      Return Car_Engine
   End Function

   Public Function Get_BusID() As String
      Return Bus_ID
   End Function

   Public Function Get_Driver() As DataTable
      Return Driver_Data
   End Function
   ''' <summary>
   ''' Set only by the one-argument Decode, as Hex of the file's first byte.
   ''' </summary>
   Private FileFirstByte As String
   Public Function Get_FileFirstByte() As String
      Return FileFirstByte
   End Function

   Public SYSLOG_Count As Integer = 0
   Public listSYSLOG_Data As List(Of Protocol208.SystemLog_Data)
   ''' <summary>
   ''' Special_Decode clamps speed to Speed_Limit and engine RPM to RPM_Limit.
   ''' </summary>
   Private Speed_Limit As Integer = 150
   Private RPM_Limit As Integer = 15000

   ''' <summary>
   ''' Chooses the decoder from the file's first byte. Hex drops leading zeros, so a first byte of
   ''' 05 gives "5". An empty file makes the index (0) throw.
   ''' </summary>
   Function Decode(ByVal filename As String) As String
      '先讀入檔案第一個Byte，判定為何種格式之電子秤資料檔案
      FileFirstByte = Hex(My.Computer.FileSystem.ReadAllBytes(filename)(0))

      Select Case FileFirstByte
         Case "D0" 'New Format
            Return New_Decode(filename)
         Case "D7" 'Special Format Ex.D7728307D2EE03000000000000000000
            Return Special_Decode(filename)
         Case "FA" 'Old Format
            Return Old_Decode(filename)
         Case "5"
            Return _208_Fixed_Region_Decode_Process(filename, "")
         Case "BB"
            Return _208_Dynamic_Region_Decode_Process(filename, "")
         Case Else
            Return "※錯誤訊息(Error)：檔案內容的第一個byte為「" + FileFirstByte + "」→檔案格式異常，因此無法解讀，請進一步確認檔案內容!"
      End Select
   End Function
   ''' <summary>
   ''' Accepts only the two 208 formats and passes ErrorMsg on to them. Any other first byte returns
   ''' False, which becomes the string "False". FileFirstByte is not set here.
   ''' </summary>
   Function Decode(ByVal filename As String, ByRef ErrorMsg As String) As String
      Select Case Hex(My.Computer.FileSystem.ReadAllBytes(filename)(0))
         Case "5"
            Return _208_Fixed_Region_Decode_Process(filename, ErrorMsg)
         Case "BB"
            Return _208_Dynamic_Region_Decode_Process(filename, ErrorMsg)
         Case Else
            Return False
      End Select
   End Function

   ''' <summary>
   ''' Scans for marker bytes: D0 opens a block with a 40-byte header, D1 gives a position in 11
   ''' bytes, D2 is a 12-byte sample, and D5 adds one flag byte to the latest sample. Each marker is
   ''' followed by its payload, and any other byte is stepped over singly. Success returns "201",
   ''' and the day is padded to 86400 items.
   ''' </summary>
   Function New_Decode(ByVal filename As String) As String
      Data.Clear()
      TmpData.Clear()
      Dim content As Byte() = My.Computer.FileSystem.ReadAllBytes(filename)
      Dim Hex_value As String
      Dim Var_TmpData As String
      Dim i As Integer
      Dim Tmp_Item As New Item
      Dim buffer() As Byte
      Dim otherdriver As String
      Dim trueorfalse As Char
      Dim tmpspeed As Long
      Dim speedget As Boolean
      Dim speed As Short
      Dim tmprpm As Short
      Dim D5_Result As Integer
      Dim ConfigData As Integer
      Dim tmptime As DateTime
      Dim SpeedSum As Long
      Dim ReadTime As Long
      Dim TmpLon As Long
      Dim TmpLat As Long
      Dim Lon As Long
      Dim Lan As Long
      Dim EveryNUM As Integer
      tmpspeed = 0
      tmprpm = 0
      EveryNUM = 0
      trueorfalse = "A"
      speedget = False
      D5_Result = 0
      SpeedSum = 0
      ' The first D0 header's seconds are counted from this base.
      tmptime = "1970-01-01 08:00:00"
      ConfigData = 0
      ReadTime = 0
      Driver_Data = New DataTable
      Driver_Data.Columns.Add("Driver_ID")

      Try
         Console.WriteLine("New_Decode count:" & content.Length)
         Dim index As Integer
         For index = 0 To content.Length - 1
            Hex_value = Hex(content(index))
            Select Case Hex_value
               Case "D0"
                  ReDim buffer(39)
                  Array.Copy(content, index + 1, buffer, 0, 40)
                  tmptime = tmptime.AddSeconds(BitConverter.ToInt32(buffer, 2))
                  Data_Date = Format(tmptime, "yyyy-MM-dd 00:00:00")
                  ' Seconds since midnight of the header's day. Example: 08:00:05 gives 28805.
                  Dim SetIndex As Integer = DateDiff(DateInterval.Second, Data_Date, tmptime)
                  ' A header earlier than the data already held cuts both lists back to that
                  ' second, so the new block overwrites it. A later header pads the gap with
                  ' placeholders that carry the last total and position.
                  If Data.Count > SetIndex Then
                     Data.RemoveRange(SetIndex, Data.Count - SetIndex)
                     TmpData.RemoveRange(SetIndex, TmpData.Count - SetIndex)
                  Else
                     For j = Data.Count To SetIndex - 1
                        Tmp_Item = New Item(otherdriver)
                        Tmp_Item.Date_Time = Format(DateAdd(DateInterval.Second, j, Data_Date), "yyyy-MM-dd HH:mm:ss")
                        Tmp_Item.State = "Null"
                        Tmp_Item.Total_Sum_Speed = SpeedSum
                        Tmp_Item.Trip_Sum_Speed = SpeedSum - tmpspeed
                        Tmp_Item.Lon = Lon
                        Tmp_Item.Lan = Lan
                        Data.Add(Tmp_Item)
                        TmpData.Add(Tmp_Item.Date_Time)
                     Next
                  End If
                  ' Each decoded D2 adds one second before use, so stepping back here puts the
                  ' first sample exactly on the header time.
                  tmptime = tmptime.AddSeconds(-1)

                  Bus_ID = ""

                  ' Both texts are ASCII and end at the first zero byte: Bus_ID comes from bytes 8
                  ' to 17 and Car_Engine from bytes 19 to 38.
                  For i = 0 To 9
                     If buffer(i + 8) = 0 Then Exit For
                     Bus_ID = Bus_ID & Chr(buffer(i + 8))
                  Next

                  Car_Engine = ""
                  For i = 0 To 19
                     If buffer(i + 19) = 0 Then Exit For
                     Car_Engine = Car_Engine & Chr(buffer(i + 19))
                  Next

                  ' An empty or "------" value takes the other one. If both are blank, both stay
                  ' as read.
                  If Bus_ID = "" OrElse Bus_ID = "------" Then

                     If Car_Engine = "" OrElse Car_Engine = "------" Then
                     Else
                        Bus_ID = Car_Engine
                     End If
                  End If
                  If Car_Engine = "" OrElse Car_Engine = "------" Then
                     If Bus_ID = "" OrElse Bus_ID = "------" Then
                     Else
                        Car_Engine = Bus_ID
                     End If
                  End If

                  ReadTime = 0
                  ' Together with the loop step this skips the marker and its 40 bytes.
                  index = index + 40
               Case "D1"
                  ReDim buffer(10)
                  Array.Copy(content, index + 1, buffer, 0, 11)
                  TmpLat = BitConverter.ToUInt32(buffer, 4)
                  TmpLon = BitConverter.ToUInt32(buffer, 0)
                  If BitConverter.ToBoolean(buffer, 8) Then
                     trueorfalse = "A"
                  Else
                     trueorfalse = "V"
                  End If

                  ' The stored position changes only when both values are nonzero and the valid
                  ' flag at byte 8 is set; otherwise the last position is kept.
                  If TmpLat <> 0 AndAlso TmpLon <> 0 AndAlso CStr(trueorfalse) = "A" Then
                     Lon = TmpLat
                     Lan = TmpLon
                  End If
                  ' The step that each D2 record adds to ReadTime.
                  EveryNUM = BitConverter.ToUInt16(buffer, 9)
                  index = index + 11
               Case "D2"
                  ' Once the day is full, further samples are skipped, but their 12 bytes are
                  ' still stepped over.
                  If Data.Count >= 86400 Then
                     index = index + 12
                     Continue For
                  End If
                  Dim tmpDriver As String
                  ' Only records where ReadTime reaches a multiple of 1000 are decoded. Example: a
                  ' step of 200 gives 0, 200 … 1000, so every fifth D2 is used. A step of 0
                  ' decodes every one.
                  If ReadTime Mod 1000 = 0 Then
                     ReDim buffer(11)
                     Array.Copy(content, index + 1, buffer, 0, 12)
                     ' The ID bytes are joined in reverse order as hex, as in Special_Decode.
                     tmpDriver = BitConverter.ToString(buffer, 3, 1) & BitConverter.ToString(buffer, 2, 1) & BitConverter.ToString(buffer, 1, 1) & BitConverter.ToString(buffer, 0, 1)
                     Dim row_value As DataRow() = Driver_Data.Select("Driver_ID = '" & tmpDriver & "'")
                     If row_value.Length = 0 Then
                        Dim newrow As DataRow
                        newrow = Driver_Data.NewRow
                        newrow(0) = tmpDriver
                        Driver_Data.Rows.Add(newrow)
                     End If
                     ConfigData = buffer(4)
                     Dim now_Speed As Integer = Val(buffer(5).ToString)
                     If now_Speed < 0 Then now_Speed = 0
                     If speedget = False Then
                        speed = now_Speed
                        speedget = True
                     End If
                     ' A rise of 30 or more over the last accepted speed is ignored. A fall is
                     ' always taken.
                     If Val(now_Speed) - Val(speed) < 30 Then
                        speed = now_Speed
                     End If
                     tmprpm = BitConverter.ToUInt16(buffer, 6)
                     SpeedSum = BitConverter.ToUInt32(buffer, 8)
                     Var_TmpData = ""
                     tmptime = tmptime.AddSeconds(1)
                     ' Binary search works because these strings sort by time and TmpData stays in
                     ' time order. A hit reuses the item already stored for that second.
                     Dim search_index As Integer = TmpData.BinarySearch(Format(tmptime, "yyyy-MM-dd HH:mm:ss"))

                     If search_index < 0 Then
                        Tmp_Item = New Item(tmpDriver)
                     Else
                        Tmp_Item = Data.Item(search_index)
                        Tmp_Item.Driver_Num = tmpDriver
                     End If

                     Var_TmpData = tmptime.ToString("yyyy-MM-dd HH:mm:ss")

                     ' Each flag bit sets its field to "1" but never clears it, so a reused item
                     ' keeps its earlier 1s.
                     If (ConfigData And &H1) > 0 Then Tmp_Item.D2 = "1"
                     If (ConfigData And &H2) > 0 Then Tmp_Item.D1 = "1"
                     If (ConfigData And &H4) > 0 Then Tmp_Item.D5 = "1"
                     If (ConfigData And &H8) > 0 Then Tmp_Item.D6 = "1"
                     If (ConfigData And &H10) > 0 Then Tmp_Item.D4 = "1"
                     If (ConfigData And &H20) > 0 Then Tmp_Item.D3 = "1"
                     If (ConfigData And &H40) > 0 Then Tmp_Item.D7 = "1"
                     If (ConfigData And &H80) > 0 Then Tmp_Item.D0 = "1"

                     ' While D0 is "0" the trip base follows the total, so the trip distance
                     ' counts from the last such sample.
                     If CStr(Tmp_Item.D0) = "0" Then
                        tmpspeed = SpeedSum
                     End If

                     Tmp_Item.Date_Time = Var_TmpData
                     Tmp_Item.State = "Null"
                     Tmp_Item.Speed = speed
                     Tmp_Item.RPM = tmprpm
                     Tmp_Item.Total_Sum_Speed = SpeedSum
                     Tmp_Item.Trip_Sum_Speed = SpeedSum - tmpspeed
                     Tmp_Item.Lon = Lon
                     Tmp_Item.Lan = Lan
                     If search_index < 0 Then
                        Data.Add(Tmp_Item)
                        TmpData.Add(Tmp_Item.Date_Time)
                     Else
                        Data(search_index) = Tmp_Item
                        TmpData(search_index) = Tmp_Item.Date_Time
                     End If
                     ReadTime = 0
                  End If
                  ReadTime = ReadTime + EveryNUM
                  index = index + 12
               ' The high four bits of the byte set D8 to D11 on the latest sample. The item is
               ' written back only if its time is found in TmpData.
               Case "D5"
                  ReDim buffer(0)

                  Array.Copy(content, index + 1, buffer, 0, 1)
                  D5_Result = buffer(0)
                  If (D5_Result And &H10) > 0 Then
                     Tmp_Item.D8 = "1"
                  End If
                  If (D5_Result And &H20) > 0 Then
                     Tmp_Item.D9 = "1"
                  End If
                  If (D5_Result And &H40) > 0 Then
                     Tmp_Item.D10 = "1"
                  End If
                  If (D5_Result And &H80) > 0 Then
                     Tmp_Item.D11 = "1"
                  End If

                  Dim D5_Index As Integer = TmpData.BinarySearch(Tmp_Item.Date_Time)
                  If D5_Index >= 0 Then Data(D5_Index) = Tmp_Item
                  index = index + 1
               ' Steps forward one byte, like any unlisted byte.
               Case "FF"
                  Continue For
            End Select
         Next

      Catch ex As Exception
         ' Any exception ends decoding with an error string and leaves Data partly filled.
         QualaTia.尚未分類模組.LogInfo.Add_Log_Decode(ex.Message & ex.StackTrace)
         Return "Error 檔案解析發生異常：" & ex.Message
      End Try

      Dim S_Time As DateTime
      Dim D_Time As Long

      If Data.Count = 0 Then Return "Error 檔案內沒有任何行車資料紀錄"
      ' Pads from the second after the last item up to 86399, counted from the day of the last
      ' sample time. Example: a last item at 23:59:58 gives 86398, so only second 86399 is added.
      If Data.Count < 86400 Then
         S_Time = Data(Data.Count - 1).Date_Time
         D_Time = DateDiff(DateInterval.Second, tmptime.Date, S_Time)
         ' A negative gap means the last item falls before that day.
         If D_Time < 0 Then Return "Error 檔案時間設定有問題 StartDate:" & tmptime & ",LastDate:" & S_Time & ",需要檢查並設定車機時間和其他設定"
         For j = D_Time + 1 To 86399
            Try
               Tmp_Item = New Item(otherdriver)
               Dim buf_time As DateTime = DateAdd(DateInterval.Second, j, tmptime.Date)
               Tmp_Item.Date_Time = buf_time.ToString("yyyy-MM-dd HH:mm:ss")
               Tmp_Item.State = "Null"
               Tmp_Item.Total_Sum_Speed = SpeedSum
               ' Trailing padding has a trip distance of 0, while padding between blocks keeps
               ' SpeedSum minus the trip base.
               Tmp_Item.Trip_Sum_Speed = 0
               Tmp_Item.Lon = Lon
               Tmp_Item.Lan = Lan
               Data.Add(Tmp_Item)
            Catch ex As Exception

            End Try


         Next
      End If

      Return "201"
   End Function
End Class
