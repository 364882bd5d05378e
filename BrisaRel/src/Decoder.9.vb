Imports QualaTia.mBase
Imports QualaTia.尚未分類模組
Imports ValvoNix
Imports System.Threading.Thread
Imports BrisaRel.Protocol208
Partial Public Class Decoder : Implements IDisposable
#Region "屬性"
#End Region
#Region "方法"
#Region "共用函數"
    ''' <summary>
    ''' Reads a whole system-log file of 32-byte records into listSYSLOG_Data. The outcome is
    ''' reported through the returned string, "208_SYSLOG" or "208_SYSLOG_Error", instead of by
    ''' throwing.
    ''' </summary>
    Public Function _208_SYSLOG_Decode(filename As String) As String
        Try
            Dim byteData As Byte() = My.Computer.FileSystem.ReadAllBytes(filename)
            Dim position As Long = 0

            SYSLOG_Count = byteData.Length / 32
            ' Each call starts a fresh list, so results from an earlier file are dropped.
            listSYSLOG_Data = New List(Of SystemLog_Data)
            For i = 0 To SYSLOG_Count - 1
                ' Each record is 19 bytes of date-time, 1 byte skipped, 2 bytes of event code and
                ' 10 spare bytes. Position advances exactly 32 per pass, so record i starts at
                ' byte 32 * i.
                Dim tmp_SYSLOG_Data As New SystemLog_Data
                tmp_SYSLOG_Data.EventDateTime = ByteToASCII(byteData, position, 19)
                position += 19
                position += 1 ' 轉向
                tmp_SYSLOG_Data.EventCode = ByteToBCD_Position(byteData, position, 2, False, True)
                position += 2
                position += 10 '備用
                ' If ListCodeComment is Nothing or nothing matches, the record keeps the
                ' SystemLog_Data defaults "Not Definition" and "尚未定義".
                If Not mSystemLog.ListCodeComment Is Nothing Then
                    For j = 0 To mSystemLog.ListCodeComment.Count - 1
                        If Not String.IsNullOrEmpty(mSystemLog.ListCodeComment.Item(j).Code) Then
                            ' Table codes carry two leading characters that are dropped before
                            ' comparing. A non-empty code shorter than two characters makes
                            ' Substring throw, which ends the whole decode in the catch.
                            If mSystemLog.ListCodeComment.Item(j).Code.Substring(2, mSystemLog.ListCodeComment.Item(j).Code.Length - 2) = tmp_SYSLOG_Data.EventCode Then
                                tmp_SYSLOG_Data.EventDescriptionCht = mSystemLog.ListCodeComment.Item(j).Comment
                                tmp_SYSLOG_Data.EventDescriptionEng = mSystemLog.ListCodeComment.Item(j).ErrorMsg
                                ' The first matching entry wins, and later entries with the same
                                ' code are ignored.
                                Exit For
                            End If
                        End If
                    Next
                End If

                listSYSLOG_Data.Add(tmp_SYSLOG_Data)
            Next
            Return "208_SYSLOG"
        Catch ex As Exception
            ' Records added before the failure stay in listSYSLOG_Data, while SYSLOG_Count still
            ' holds the full computed count. Callers should rely on the list's own Count.
            LogInfo.Add_Log_Decode("_208_SYSLOG_Decode發生異常：" & ex.Message & "(" & ex.ToString & ")")
            Return "208_SYSLOG_Error"
        End Try
    End Function
    ''' <summary>
    ''' 判斷IO狀態是否為Acc狀態
    ''' </summary>
    Private Function IsAccOn(IndexInfo As String, IO_DateTime As String, IO_Status As Byte) As Boolean
        Try
            Dim str_BitNo As String = String.Empty
            ' Hex followed by a base-16 parse gives back the byte's value. Its binary digits are
            ' read by Val as a decimal number and padded to eight digits, most significant bit
            ' first. Example: &H06 gives "110", then "00000110".
            str_BitNo = Format(Val(Convert.ToString((Convert.ToInt32(Hex(IO_Status), 16)), 2)), "00000000")
            ' Character 6 of the padded string is bit 1 (value 2). In "00000110" it is "1", so ACC
            ' counts as on.
            Dim IO_Caulation As String = str_BitNo.Substring(6, 1)
            ' In debug mode IO_DateTime is logged as given, already yyyy/MM/dd HH:mm:ss text.
            If My.Settings.DebugMode = True Then
                LogInfo.Add_Log_Decode("[Table 10 其他擴充資料表]" & "[索引資訊：" & IndexInfo & "][時間：" & IO_DateTime & "][IO狀態：" & str_BitNo & "][ACC狀態：" & IO_Caulation & "]")
            End If

            If IO_Caulation = "0" Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            LogInfo.Add_Log_Decode("IsAccOn()發生異常：" & ex.Message & "(" & ex.ToString & ")")
            ' Any failure reports ACC as off.
            Return False
        End Try
    End Function

    Private Function Get_IO_String(IO_Status As Byte) As String
        Try
            Dim str_BitNo As String = String.Empty
            ' Same eight-digit, most-significant-first string as in IsAccOn. Example: 165 (&HA5)
            ' gives "10100101".
            str_BitNo = Format(Val(Convert.ToString((Convert.ToInt32(Hex(IO_Status), 16)), 2)), "00000000")
            Return str_BitNo
        Catch ex As Exception
            LogInfo.Add_Log_Decode("Get_IO_String()發生異常：" & ex.Message & "(" & ex.ToString & ")")
            ' On failure the result is empty instead of eight digits, so callers indexing into it
            ' must check the length.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Keeps every second item of Data, indices 0, 2, ... 172798, which gives 86400 items, one per
    ''' second of a day. Data must hold at least 172800 items and TmpData must start empty.
    ''' </summary>
    Public Sub Reset_Data()
        TmpData.Clear()
        For i = 0 To 86400 * 2 - 1 Step 2
            TmpData.Add(Data(i))
        Next

        Data.Clear()
        ' ArrayList.Clone makes a new list, so the TmpData.Clear that follows leaves Data filled.
        Data = TmpData.Clone
        TmpData.Clear()
    End Sub

    ''' <summary>
    ''' Smooths one day of per-second speeds, Data items 0 to 86399, into TmpData and then swaps it
    ''' back. Data must hold at least 86400 items, as after Reset_Data. TmpData must start empty, or
    ''' leftover items end up ahead of this day.
    ''' </summary>
    Public Sub Remove_Raised_Wave()
        Dim CurrentData As New Decoder.Item()
        Dim Speed_1 As Double = 0.0
        Dim Speed_2 As Double = 0.0
        Dim Speed_3 As Double = 0.0
        For i As Integer = 0 To 86400 - 1
            ' CType unboxes a copy of the Item, so changing its Speed does not touch Data. This is
            ' why the results are collected in TmpData and Data is replaced afterwards.
            CurrentData = CType(Data(i), Item)
            ' A second with D0 "0" and zero RPM is forced to speed 0 before any averaging. An Item
            ' built with New Item() has Chr(0) in D0, not "0", so it never takes this path.
            If CurrentData.D0 = "0" AndAlso CurrentData.RPM = 0 Then
                CurrentData.Speed = 0
                TmpData.Add(CurrentData)
            Else
                ' The first two seconds, i = 0 and 1, pass through unchanged because there are not
                ' yet two earlier speeds to average with.
                If i > 1 Then
                    If CurrentData.Speed + Speed_1 + Speed_2 = 0 Then
                        CurrentData.Speed = 0
                    Else
                        ' A zero sample stays zero even when the two before it are not, so a stop
                        ' is not lifted by its neighbours.
                        If CurrentData.Speed = 0 Then
                            CurrentData.Speed = 0
                        Else
                            ' Three-point average of this second and the two previous output
                            ' speeds. Example: 30, 24 and 0 give 54 / 3 = 18. 10, 10 and 11 give
                            ' 10.33, which becomes 10 once stored in the Integer Speed.
                            CurrentData.Speed = Val(Format((CurrentData.Speed + Speed_1 + Speed_2) / 3.0, "#.##"))
                        End If
                    End If

                    TmpData.Add(CurrentData)
                Else
                    TmpData.Add(CurrentData)
                End If
            End If

            ' Speed_2 must be shifted before Speed_1 is overwritten, or both would hold the
            ' current speed.
            If i > 0 Then
                Speed_2 = Speed_1
            End If

            ' Speed_1 takes the smoothed value, not the raw one, so every average feeds into the
            ' next.
            Speed_1 = CurrentData.Speed
        Next

        Data.Clear()
        ' Same swap as in Reset_Data, and the clone is again what keeps Data filled after
        ' TmpData.Clear.
        Data = TmpData.Clone
        TmpData.Clear()

        CurrentData = Nothing
    End Sub
#End Region
#Region "共用函數：資料結構"
    ''' <summary>
    ''' With Sub New(driver), D0 to D11 start as "0" and GPS_State as "A". New Item() without an
    ''' argument leaves strings Nothing, Chars Chr(0) and numbers 0.
    ''' </summary>
    Public Structure Item
        Dim Date_Time As String
        Dim Driver_Num As String
        Dim Speed As Integer
        Dim GPS_Speed As Integer
        Dim RPM As Int16
        Dim GPS_State As Char
        Dim Lon As Long
        Dim Lan As Long
        Dim D0 As Char
        Dim D1 As Char
        Dim D2 As Char
        Dim D3 As Char
        Dim D4 As Char
        Dim D5 As Char
        Dim D6 As Char
        Dim D7 As Char
        Dim D8 As Char
        Dim D9 As Char
        Dim D10 As Char
        Dim D11 As Char
        Dim Trip_Sum_Speed As UInt32
        Dim Total_Sum_Speed As UInt32
        Dim State As String

        Sub New(ByVal _Driver_Num As String)
            Date_Time = ""
            Driver_Num = _Driver_Num
            Speed = 0
            GPS_Speed = 0
            RPM = 0
            GPS_State = "A"
            Lon = 0
            Lan = 0
            D0 = "0"
            D1 = "0"
            D2 = "0"
            D3 = "0"
            D4 = "0"
            D5 = "0"
            D6 = "0"
            D7 = "0"
            D8 = "0"
            D9 = "0"
            D10 = "0"
            D11 = "0"
            Trip_Sum_Speed = 0
            Total_Sum_Speed = 0
            State = ""
        End Sub
    End Structure

    Public Class Check_Data
        Public DateTime As String = String.Empty
        ''' <summary>
        ''' Data is built with New Item(), so none of the "0" or "A" defaults from Item's Sub
        ''' New(driver) apply.
        ''' </summary>
        Public Data As Decoder.Item = New Item
        Public HasData As Boolean = False
        Public RepeatTime As Integer = 0
        Sub New()
            DateTime = String.Empty
            Data = New Item
            HasData = False
            RepeatTime = 0
        End Sub
    End Class
#End Region
#Region "IDispose"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 使用 True 參數呼叫 Dispose(ByVal disposing As Boolean)
        Dispose(True)
        ' 完成資源釋放使用 GC.SuppressFInalize(Me)
        GC.SuppressFinalize(Me)
        ' Forces a full garbage collection on every Dispose call.
        GC.Collect()
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposed flag turns every call after the first into a no-op. The disposing argument
        ' is not checked, so the same clearing runs either way.
        If Not Me.disposed Then
            '暫存資料銷毀
            If Not Me.Data Is Nothing Then Data.Clear()
            ' Once Data is Nothing, Reset_Data and Remove_Raised_Wave would throw a
            ' NullReferenceException.
            Me.Data = Nothing
            Me.Car_Engine = Nothing
        End If
        Me.disposed = True
    End Sub
#End Region
#End Region
End Class
#Region "208"
''' <summary>
''' Module members are shared by the whole program, so every caller sees the same tables and counts.
''' The lists start as Nothing until assigned.
''' </summary>
Public Module Protocol208
#Region "208資料表"
    'WI208定義————————————————————————————————————————————————————————————————
    '_____________________________________________________
    'Table 1 故障記錄資料表
    Public listFault_Data As List(Of Fault_Data)
    ''' <summary>
    ''' Windows Forms binding reads properties, not fields, hence the property over each public
    ''' field. These elements are value types, so editing one held in a List means reading it out,
    ''' changing it and writing it back.
    ''' </summary>
    Public Structure Fault_Data
        Public _Type As String
        Public _StartDateTime As String
        Public _EndDateTime As String
        Public Property Type As String
            Get
                Return _Type
            End Get
            Set(value As String)
                _Type = value
            End Set
        End Property
        Public Property StartDateTime As String
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
        Public Property EndDateTime As String
            Get
                Return _EndDateTime
            End Get
            Set(value As String)
                _EndDateTime = value
            End Set
        End Property
    End Structure
    Public Fault_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 2 事件資料表
    Public listEvent_Data As List(Of Event_Data)
    Public Structure Event_Data
        Public _Type As String
        Public _StartDateTime As String
        Public _EndDateTime As String
        Public _OccurTimes As Integer
        Public Property Type As String
            Get
                Return _Type
            End Get
            Set(value As String)
                _Type = value
            End Set
        End Property
        Public Property StartDateTime As String
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
        Public Property EndDateTime As String
            Get
                Return _EndDateTime
            End Get
            Set(value As String)
                _EndDateTime = value
            End Set
        End Property
        Public Property OccurTimes As Integer '同一事件發生次數
            Get
                Return _OccurTimes
            End Get
            Set(value As Integer)
                _OccurTimes = value
            End Set
        End Property
    End Structure
    Public Event_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 3 速度資料表
    Public listSpeed_Data As ComponentModel.BindingList(Of Speed_Data)
    ''' <summary>
    ''' The Speed and Total_Mileage lists exist only when Sub New(DateTime) is used. The default
    ''' constructor leaves them Nothing.
    ''' </summary>
    Public Structure Speed_Data
        Public StartDateTime As String '開始時間
        Public Speed As List(Of Integer)
        Public Total_Mileage As List(Of Integer)
        Sub New(DateTime As String)
            StartDateTime = DateTime
            Speed = New List(Of Integer)
            Total_Mileage = New List(Of Integer)
        End Sub

    End Structure
    Public Structure Speed_Head_Data
        Public _Index As String
        Public _StartDateTime As String
        Public Property Index As String
            Get
                Return _Index
            End Get
            Set(value As String)
                _Index = value
            End Set
        End Property
        Public Property StartDateTime As String '開始時間
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
    End Structure
    Public Structure Speed_Body_Data
        Public _DateTime As String
        Public _Speed As String
        Public _Total_Mileage As String
        Public Property DateTime As String '資料生成時間
            Get
                Return _DateTime
            End Get
            Set(value As String)
                _DateTime = value
            End Set
        End Property
        Public Property Speed As String '速度
            Get
                Return _Speed
            End Get
            Set(value As String)
                _Speed = value
            End Set
        End Property
        ''' <summary>
        ''' Example: a value of 12345 means 1234.5 km.
        ''' </summary>
        Public Property Total_Mileage As String '里程表總里程數，單位：0.1km
            Get
                Return _Total_Mileage
            End Get
            Set(value As String)
                _Total_Mileage = value
            End Set
        End Property
    End Structure
    Public Speed_Count As Integer = 0
    Public Structure Speed_Time_Data
        Public StartDateTime As Date
        Public EndDateTime As Date
        Public TimeDiff As Long
    End Structure
    '_____________________________________________________

    '_____________________________________________________
    'Table 9 設定資料表
    '1.行車記錄儀製造商名稱：4byte
    '2.行車記錄儀製造商地址：8byte
    '3.行車記錄儀設備識別號：14byte最左邊2碼為下列大寫英文鮮明型別，其餘12碼為自訂編號型別：英文字母(2A~2Z)
    Public Manufacturer_Name As String = String.Empty '型錄儀製造商名稱
    Public Manufacturer_Address As String = String.Empty '行車記錄儀製造商地址
    Public Device_ID As String = String.Empty '行車記錄儀設備識別號
    '4.行車記錄儀軟體版本編號：2byte樣例(V1)
    '5.軟體版本第一次安裝時間：4byte樣例(20192301)
    Public Firmware_Version As String = String.Empty '行車記錄儀軟體版本編號
    Public Firmware_Setup_DateTime As String = String.Empty '軟體版本第一次安裝時間
    '6.行車記錄儀出廠年月：2byte樣例(1911)
    Public Manufacture_Year As String = String.Empty '行車記錄儀出廠年月
    '7.型式認證證書編號：18byte樣例(行車記錄儀型式認證證書編號)
    Public Certification_No As String = String.Empty '型式認證證書編號
    '8.車牌號碼：18byte樣例(車輛需要特殊符號置/_之資料結構)
    Public License_Plate_No As String = String.Empty '車牌號碼
    '_____________________________________________________

    '_____________________________________________________
    'Table 11 更正記錄資料表
    Public listCorrection_Data As List(Of Correction_Data)
    Public Structure Correction_Data
        Public _Corrector_Name As String
        Public _Before_Correction_Kilometer As String
        Public _After_Correction_Kilometer As String
        Public _Before_Correction_DateTime As String
        Public _After_Correction_DateTime As String
        Public Property Corrector_Name As String
            Get
                Return _Corrector_Name
            End Get
            Set(value As String)
                _Corrector_Name = value
            End Set
        End Property
        Public Property Before_Correction_Kilometer As String
            Get
                Return _Before_Correction_Kilometer
            End Get
            Set(value As String)
                _Before_Correction_Kilometer = value
            End Set
        End Property
        Public Property After_Correction_Kilometer As String
            Get
                Return _After_Correction_Kilometer
            End Get
            Set(value As String)
                _After_Correction_Kilometer = value
            End Set
        End Property
        Public Property Before_Correction_DateTime As String
            Get
                Return _Before_Correction_DateTime
            End Get
            Set(value As String)
                _Before_Correction_DateTime = value
            End Set
        End Property
        Public Property After_Correction_DateTime As String
            Get
                Return _After_Correction_DateTime
            End Get
            Set(value As String)
                _After_Correction_DateTime = value
            End Set
        End Property
    End Structure
    Public Correction_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 12 時間調校資料表
    Public listTime_Adjust_Data As List(Of Time_Adjust_Data)
    Public Structure Time_Adjust_Data
        Public _Before_Adjustment_DateTime As String
        Public _After_Adjustment_DateTime As String
        Public Property Before_Adjustment_DateTime As String
            Get
                Return _Before_Adjustment_DateTime
            End Get
            Set(value As String)
                _Before_Adjustment_DateTime = value
            End Set
        End Property
        Public Property After_Adjustment_DateTime As String
            Get
                Return _After_Adjustment_DateTime
            End Get
            Set(value As String)
                _After_Adjustment_DateTime = value
            End Set
        End Property
    End Structure
    Public Time_Adjustment_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 13 連續駕駛時間門檻值調整資料表
    Public listContinuous_Driving_Time_Threshold_Adjustment_Data As List(Of Continuous_Driving_Time_Threshold_Adjustment_Data)
    Public Structure Continuous_Driving_Time_Threshold_Adjustment_Data
        Public _Before_Adjustment_DateTime As String
        Public _After_Adjustment_DateTime As String
        Public _Before_Adjustment_Threshold As String
        Public _After_Adjustment_Threshold As String
        Public Property Before_Adjustment_DateTime As String
            Get
                Return _Before_Adjustment_DateTime
            End Get
            Set(value As String)
                _Before_Adjustment_DateTime = value
            End Set
        End Property
        Public Property After_Adjustment_DateTime As String
            Get
                Return _After_Adjustment_DateTime
            End Get
            Set(value As String)
                _After_Adjustment_DateTime = value
            End Set
        End Property
        Public Property Before_Adjustment_Threshold As String
            Get
                Return _Before_Adjustment_Threshold
            End Get
            Set(value As String)
                _Before_Adjustment_Threshold = value
            End Set
        End Property
        Public Property After_Adjustment_Threshold As String
            Get
                Return _After_Adjustment_Threshold
            End Get
            Set(value As String)
                _After_Adjustment_Threshold = value
            End Set
        End Property
    End Structure
    Public Continuous_Driving_Time_Threshold_Adjustment_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 14 累積休息時間門檻值調整資料表
    Public listCumulative_Rest_Time_Threshold_Adjustment_Data As List(Of Cumulative_Rest_Time_Threshold_Adjustment_Data)
    Public Structure Cumulative_Rest_Time_Threshold_Adjustment_Data
        Public _Before_Adjustment_DateTime As String
        Public _After_Adjustment_DateTime As String
        Public _Before_Adjustment_Threshold As String
        Public _After_Adjustment_Threshold As String
        Public Property Before_Adjustment_DateTime As String
            Get
                Return _Before_Adjustment_DateTime
            End Get
            Set(value As String)
                _Before_Adjustment_DateTime = value
            End Set
        End Property
        Public Property After_Adjustment_DateTime As String
            Get
                Return _After_Adjustment_DateTime
            End Get
            Set(value As String)
                _After_Adjustment_DateTime = value
            End Set
        End Property
        Public Property Before_Adjustment_Threshold As String
            Get
                Return _Before_Adjustment_Threshold
            End Get
            Set(value As String)
                _Before_Adjustment_Threshold = value
            End Set
        End Property
        Public Property After_Adjustment_Threshold As String
            Get
                Return _After_Adjustment_Threshold
            End Get
            Set(value As String)
                _After_Adjustment_Threshold = value
            End Set
        End Property
    End Structure
    Public Cumulative_Rest_Time_Threshold_Adjustment_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 15 活動型態變更資料表
    Public listActivity_Type_Change_Data As List(Of Activity_Type_Change_Data)
    Public Structure Activity_Type_Change_Data
        Public _Driver_Name As String
        Public _After_Change_Activity_Type As String
        Public _Activity_Type_Change_DateTime As String
        Public Property Driver_Name As String
            Get
                Return _Driver_Name
            End Get
            Set(value As String)
                _Driver_Name = value
            End Set
        End Property
        Public Property After_Change_Activity_Type As String
            Get
                Return _After_Change_Activity_Type
            End Get
            Set(value As String)
                _After_Change_Activity_Type = value
            End Set
        End Property
        Public Property Activity_Type_Change_DateTime As String
            Get
                Return _Activity_Type_Change_DateTime
            End Get
            Set(value As String)
                _Activity_Type_Change_DateTime = value
            End Set
        End Property
    End Structure
    Public Activity_Type_Change_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 16 位置資料表
    Public listPosition_Data As List(Of Position_Data)
    Public Structure Position_Head_Data
        Public _Index As String
        Public _StartDateTime As String
        Public Property Index As String
            Get
                Return _Index
            End Get
            Set(value As String)
                _Index = value
            End Set
        End Property
        Public Property StartDateTime As String '開始時間
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
    End Structure
    Public Structure Position_Body_Data
        Public _DateTime As String
        Public _Longitude As String
        Public _Latitude As String
        Public _Altitude As String
        Public _Average_Speed As String
        Public Property DateTime As String '資料生成時間
            Get
                Return _DateTime
            End Get
            Set(value As String)
                _DateTime = value
            End Set
        End Property
        Public Property Longitude As String
            Get
                Return _Longitude
            End Get
            Set(value As String)
                _Longitude = value
            End Set
        End Property
        Public Property Latitude As String
            Get
                Return _Latitude
            End Get
            Set(value As String)
                _Latitude = value
            End Set
        End Property
        Public Property Altitude As String '無法從接收資料中取得，常為0
            Get
                Return _Altitude
            End Get
            Set(value As String)
                _Altitude = value
            End Set
        End Property
        ''' <summary>
        ''' Example: a value of 655 means 65.5 km/h.
        ''' </summary>
        Public Property Average_Speed As String '單位：0.1km/h
            Get
                Return _Average_Speed
            End Get
            Set(value As String)
                _Average_Speed = value
            End Set
        End Property
    End Structure
    Public Structure Minute_Position_Data
        Public Longitude As String
        Public Latitude As String
        Public Altitude As String '無法從接收資料中取得，常為0
        Public Average_Speed As String '單位：0.1km/h
    End Structure
    Public Structure Position_Data
        Public StartDateTime As String '開始時間
        Public ListMinute_Position_Data As List(Of Minute_Position_Data)
    End Structure

    Public Position_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 10 其他擴充資料表
    Public listOther_Expansion_Data As ComponentModel.BindingList(Of Other_Expansion_Data)
    Public Structure Other_Expansion_Data
        Public _StartDateTime As String
        Public _Total_Mileage As Integer
        Public _IO_Status As Byte
        Public _IO_Status_String As String
        Public _ACC_Status As String
        ''' <summary>
        ''' Only StartDateTime is set here, and the other members stay 0, Nothing or a zero byte
        ''' until assigned.
        ''' </summary>
        Sub New(DateTime As String)
            StartDateTime = DateTime
        End Sub
        Public Property StartDateTime As String '開始時間
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
        Public Property Total_Mileage As Integer '里程表總里程數，單位：0.1km
            Get
                Return _Total_Mileage
            End Get
            Set(value As Integer)
                _Total_Mileage = value
            End Set
        End Property
        Public Property IO_Status As Byte '詳細定義請參考表10其他擴充資料IO狀態定義
            Get
                Return _IO_Status
            End Get
            Set(value As Byte)
                _IO_Status = value
            End Set
        End Property
        Public Property IO_Status_String As String '詳細定義請參考表10其他擴充資料IO狀態定義
            Get
                Return _IO_Status_String
            End Get
            Set(value As String)
                _IO_Status_String = value
            End Set
        End Property
        Public Property ACC_Status As String
            Get
                Return _ACC_Status
            End Get
            Set(value As String)
                _ACC_Status = value
            End Set
        End Property
    End Structure
    Public Other_Expansion_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 18 WI208回傳事件資料表
    Public listWi_Return_Event_Data As ComponentModel.BindingList(Of Wi_Return_Event_Data)
    Public Structure Wi_Return_Event_Data
        Public Property Index As String
        Public Property DateTime As String
        Public Property Code As String
    End Structure
    Public Wi_Return_Event_Count As Integer = 0
    '_____________________________________________________


    '自訂義
    Public listRPM_Data As ComponentModel.BindingList(Of RPM_Data)
    Public Structure RPM_Data
        Public Property Index As String
        Public Property Unix_TimeStamp As String
        Public Property DateTime As String
        Public Property RPM As String
        Public Property GPS_Speed As String
        Private _IO_Status_Low As Byte
        ''' <summary>
        ''' String property over a Byte field. The setter converts implicitly, so "200" stores 200,
        ''' while "256" or non-numeric text throws. The getter returns the decimal digits. The same
        ''' holds for IO_Status_High.
        ''' </summary>
        Public Property IO_Status_Low As String
            Get
                Return _IO_Status_Low
            End Get
            Set(value As String)
                _IO_Status_Low = value
            End Set
        End Property
        Public Property str_IO_Status_Low As String
        Private _IO_Status_High As Byte
        Public Property IO_Status_High As String
            Get
                Return _IO_Status_High
            End Get
            Set(value As String)
                _IO_Status_High = value
            End Set
        End Property
        Public Property str_IO_Status_High As String
        Public Property IO_8 As String
        Public Property IO_7 As String
        Public Property IO_6 As String
        Public Property IO_5 As String
        Public Property IO_4 As String
        Public Property IO_3 As String
        Public Property IO_2 As String
        Public Property IO_1 As String
        Public Property IO_16 As String
        Public Property IO_15 As String
        Public Property IO_14 As String
        Public Property IO_13 As String
        Public Property IO_12 As String
        Public Property IO_11 As String
        Public Property IO_10 As String
        Public Property IO_9 As String
    End Structure
    Public RPM_Count As Integer = 0
#End Region

#Region "共用函數：資料結構"
    ''' <summary>
    ''' A class, unlike the structures above, so items in listSYSLOG_Data can be edited in place.
    ''' The descriptions keep their defaults until a code match sets them.
    ''' </summary>
    Public Class SystemLog_Data
        Public _EventDateTime As String
        Public _EventCode As String
        Public _EventDescriptionEng As String = "Not Definition"
        Public _EventDescriptionCht As String = "尚未定義"
        Public Property EventDateTime As String
            Get
                Return _EventDateTime
            End Get
            Set(value As String)
                _EventDateTime = value
            End Set
        End Property
        Public Property EventCode As String
            Get
                Return _EventCode
            End Get
            Set(value As String)
                _EventCode = value
            End Set
        End Property
        Public Property EventDescriptionEng As String
            Get
                Return _EventDescriptionEng
            End Get
            Set(value As String)
                _EventDescriptionEng = value
            End Set
        End Property
        Public Property EventDescriptionCht As String
            Get
                Return _EventDescriptionCht
            End Get
            Set(value As String)
                _EventDescriptionCht = value
            End Set
        End Property
        Private Function SetEventDescription(EventCode As String) As Boolean
            Select Case EventCode
                Case "3030"
                    EventDescriptionEng = "SYSTEM_INIT_OK"
                    EventDescriptionCht = "系統初始化完成"
                Case "3031"
                    EventDescriptionEng = "MOTOR_POWER_ON"
                    EventDescriptionCht = "車機電源開啟"
                Case "3032"
                    EventDescriptionEng = "GPS_POWER_ON"
                    EventDescriptionCht = "GPS電源開啟"
                Case Else
                    EventDescriptionEng = "Not Definition"
                    EventDescriptionCht = "尚未定義"
            End Select
        End Function
    End Class
#End Region

End Module
#End Region
