' Splits a fixed-length array of decoded records into trips and records abnormal driving events
' for each trip. The caller first calls Set_Config for each check it wants, sets Has_RPM, then
' calls Main_Analysis with the records; results accumulate in Trips_Table and Event_Table.
' Main_Analysis walks every second record, opens and closes trips from RPM and the D0 flag, and
' for each finished trip calls Check_All. Check_All runs each configured single check over the
' trip's index range; each check appends its own rows to Event_Table and returns how many it
' added.
Imports BrisaRel.Decoder

Public Class Analysis_Old
    ''' <summary>
    ''' Filled by the single checks; rows are appended across calls and never cleared, so repeated
    ''' analyses keep adding to the same table.
    ''' </summary>
    Public Event_Table As DataTable
    ''' <summary>
    ''' One row per trip written by Main_Analysis; like Event_Table it only grows.
    ''' </summary>
    Public Trips_Table As DataTable
    ''' <summary>
    ''' These seven fields are late-bound Objects that stay Nothing until Set_Config stores a Config
    ''' for that type; Check_All skips any check whose field is still Nothing.
    ''' </summary>
    Private Speed_Config = Nothing
    Private RPM_Config = Nothing
    Private Cool_Config = Nothing
    Private Warm_Config = Nothing
    Private Acc_Config = Nothing
    Private Brake_Config = Nothing
    Private Idle_Config = Nothing
    ''' <summary>
    ''' How each field is read depends on the check: Speed and RPM compare Endure_Time and Interval
    ''' against counts of sampled records, while Cool, Warm and Idle use only Check_Value.
    ''' </summary>
    Public Structure Config
        Dim Check_Value As Single
        Dim Endure_Time As Integer
        Dim Interval As Integer
    End Structure
    ''' <summary>
    ''' Replaces the whole Config for one check type; a Config_Type that matches no case is silently
    ''' ignored and no check is enabled.
    ''' </summary>
    Sub Set_Config(ByVal Config_Type As String, ByVal Check_Value As Single, ByVal Endure_Time As Integer, ByVal Interval As Integer)
        Select Case Config_Type
            Case "Acc"
                Acc_Config = New Config
                Acc_Config.Check_Value = Check_Value
                Acc_Config.Endure_Time = Endure_Time
                Acc_Config.Interval = Interval
            Case "Speed"
                Speed_Config = New Config
                Speed_Config.Check_Value = Check_Value
                Speed_Config.Endure_Time = Endure_Time
                Speed_Config.Interval = Interval
            Case "RPM"
                RPM_Config = New Config
                RPM_Config.Check_Value = Check_Value
                RPM_Config.Endure_Time = Endure_Time
                RPM_Config.Interval = Interval
            Case "Cool"
                Cool_Config = New Config
                Cool_Config.Check_Value = Check_Value
                Cool_Config.Endure_Time = Endure_Time
                Cool_Config.Interval = Interval
            Case "Warm"
                Warm_Config = New Config
                Warm_Config.Check_Value = Check_Value
                Warm_Config.Endure_Time = Endure_Time
                Warm_Config.Interval = Interval
            Case "Brake"
                Brake_Config = New Config
                Brake_Config.Check_Value = Check_Value
                Brake_Config.Endure_Time = Endure_Time
                Brake_Config.Interval = Interval
            Case "Idle"
                Idle_Config = New Config
                Idle_Config.Check_Value = Check_Value
                Idle_Config.Endure_Time = Endure_Time
                Idle_Config.Interval = Interval
        End Select
    End Sub
    ''' <summary>
    ''' Selects the RPM-based trip detection in Main_Analysis and gates RPM_Analysis, which returns
    ''' 0 when this is False.
    ''' </summary>
    Public Has_RPM As Boolean = False
    ''' <summary>
    ''' Columns.Add with only a name creates String columns, so every numeric value written to
    ''' either table is stored as text.
    ''' </summary>
    Sub New()
        Trips_Table = New DataTable
        Trips_Table.Columns.Add("Driver_Num")
        Trips_Table.Columns.Add("Start_DateTime")
        Trips_Table.Columns.Add("End_DateTime")
        Trips_Table.Columns.Add("Idle_Time")
        Trips_Table.Columns.Add("Trip_Distance")
        Trips_Table.Columns.Add("Max_Speed")
        Trips_Table.Columns.Add("Start_Lon")
        Trips_Table.Columns.Add("Start_Lan")
        Trips_Table.Columns.Add("End_Lon")
        Trips_Table.Columns.Add("End_Lan")
        Trips_Table.Columns.Add("Abnormal_Count")
        Trips_Table.Columns.Add("Over_Day")
        Event_Table = New DataTable
        Event_Table.Columns.Add("Driver_Num")
        Event_Table.Columns.Add("Event_Type")
        Event_Table.Columns.Add("Event_Value")
        Event_Table.Columns.Add("Check_Value")
        Event_Table.Columns.Add("Start_DateTime")
        Event_Table.Columns.Add("End_DateTime")
        Event_Table.Columns.Add("Event_Lon")
        Event_Table.Columns.Add("Event_Lan")
    End Sub
    ''' <summary>
    ''' Always returns True; trips are only detected when Has_RPM is True. Data is read by index and
    ''' must hold at least 172799 items, each an Item with RPM, D0, Speed, Date_Time, Lon, Lan and
    ''' Total_Sum_Speed.
    ''' </summary>
    Function Main_Analysis(ByRef Data As ArrayList) As Boolean
        Dim Buf As DataRow = Trips_Table.NewRow
        Dim Start_Addr As Integer
        Dim Turn_Addr As Integer
        Dim End_Addr As Integer
        Dim Is_Have_Down As Boolean = False
        Dim Is_Start As Boolean = False
        Dim Temp_Item As Item
        Dim Max_Speed As Single
        Dim Idle_Time As Integer
        Idle_Time = 0
        With Me
            Start_Addr = 0
            Turn_Addr = 0
            End_Addr = 0
            Temp_Item = New Item
            Max_Speed = 0
            Idle_Time = 0
            ' Only even indices are visited, and the same even-index stepping is used by every
            ' check, so SP and EP passed on are always even.
            If .Has_RPM = True Then
                '[转速模式]
                For End_Addr = 0 To (172800 - 1) Step 2
                    ' Date_Time values go through CDate, so each must parse as a date or the whole
                    ' analysis throws.
                    Temp_Item = CType(Data(End_Addr), Item)
                    ' A trip opens on the first record with RPM above zero; a new DataRow is
                    ' created here so a closed trip's row is not reused.
                    If Temp_Item.RPM > 0 AndAlso Is_Start = False Then
                        Idle_Time = 0
                        Buf = Trips_Table.NewRow
                        Start_Addr = End_Addr
                        Buf("Driver_Num") = Temp_Item.Driver_Num
                        Buf("Start_DateTime") = Format(CDate(Temp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("Start_Lon") = Temp_Item.Lon
                        Buf("Start_Lan") = Temp_Item.Lan
                        Is_Start = True
                    ElseIf Temp_Item.RPM = 0 AndAlso Temp_Item.D0 = "1" AndAlso Is_Start = False Then
                        ' A trip can also open with RPM at zero when D0 is "1"; Is_Have_Down then
                        ' makes D0 returning to "0", not RPM, close it.
                        Idle_Time = 0
                        Buf = Trips_Table.NewRow
                        Start_Addr = End_Addr
                        Buf("Driver_Num") = Temp_Item.Driver_Num
                        Buf("Start_DateTime") = Format(CDate(Temp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("Start_Lon") = Temp_Item.Lon
                        Buf("Start_Lan") = Temp_Item.Lan
                        Is_Start = True
                        Is_Have_Down = True
                    End If
                    ' Max_Speed is reset only after a trip row is written, so a trip's maximum
                    ' also covers records read between the previous trip's end and this trip's
                    ' start.
                    If Temp_Item.Speed > Max_Speed Then
                        Max_Speed = Temp_Item.Speed
                    End If
                    ' Idle_Time counts zero-speed sampled records from the trip's first record,
                    ' and is reset only when the next trip opens.
                    If Temp_Item.Speed = 0 Then
                        Idle_Time += 1
                    End If
                    ' An RPM-opened trip closes on the first record with RPM zero; that record
                    ' becomes Turn_Addr, the inclusive end passed to Check_All.
                    If Is_Have_Down = False AndAlso Temp_Item.RPM = 0 AndAlso Is_Start = True Then
                        '执行结束检查
                        Is_Start = False
                        Turn_Addr = End_Addr
                        Buf("Driver_Num") = Temp_Item.Driver_Num
                        Buf("Idle_Time") = Idle_Time
                        Buf("End_DateTime") = Format(CDate(Temp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("End_Lon") = Temp_Item.Lon
                        Buf("End_Lan") = Temp_Item.Lan
                        ' The two backslash divisions drop remainders before the final division;
                        ' for a Total_Sum_Speed difference of 1000000, 1000000\6 = 166666, \6 =
                        ' 27777, /2000 = 13.8885, written as "13.89".
                        Buf("Trip_Distance") = Format((((Data(Turn_Addr).Total_Sum_Speed - Data(Start_Addr).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                        Buf("Max_Speed") = Max_Speed
                        Buf("Over_Day") = 0
                        ' Check_All runs after the other columns are filled, and its checks append
                        ' their Event_Table rows before the trip row is added.
                        Buf("Abnormal_Count") = Check_All(Data, Start_Addr, Turn_Addr)
                        .Trips_Table.Rows.Add(Buf)
                        Max_Speed = 0
                    ElseIf Is_Start = True AndAlso Temp_Item.D0 = "0" AndAlso Is_Have_Down = True Then
                        ' Closes a D0-opened trip and clears Is_Have_Down so the next trip can
                        ' open either way.
                        Is_Start = False
                        Is_Have_Down = False
                        Turn_Addr = End_Addr
                        Buf("Driver_Num") = Temp_Item.Driver_Num
                        Buf("Idle_Time") = Idle_Time
                        Buf("End_DateTime") = Format(CDate(Temp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("End_Lon") = Temp_Item.Lon
                        Buf("End_Lan") = Temp_Item.Lan
                        Buf("Trip_Distance") = Format((((Data(Turn_Addr).Total_Sum_Speed - Data(Start_Addr).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                        Buf("Max_Speed") = Max_Speed
                        Buf("Over_Day") = 0
                        Buf("Abnormal_Count") = Check_All(Data, Start_Addr, Turn_Addr)
                        .Trips_Table.Rows.Add(Buf)
                        Max_Speed = 0
                    End If
                Next
                ' After the loop End_Addr is 172800, so this gives 172798, the last record read.
                End_Addr -= 2
                ' A trip still open after the last record is closed at that record and marked with
                ' Over_Day 1, whereas trips closed inside the loop get 0.
                If Is_Start = True Then
                    Is_Start = False
                    Turn_Addr = End_Addr
                    ' Index 172798 equals End_Addr here, so the end fields and the Check_All range
                    ' refer to the same last record.
                    Buf("Driver_Num") = Data(172798).Driver_Num
                    Buf("Idle_Time") = Idle_Time
                    Buf("End_DateTime") = Format(CDate(Data(172798).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    Buf("End_Lon") = Data(172798).Lon
                    Buf("End_Lan") = Data(172798).Lan
                    Buf("Trip_Distance") = Format((((Data(172798).Total_Sum_Speed - Data(Start_Addr).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                    Buf("Max_Speed") = Max_Speed
                    Buf("Over_Day") = 1
                    Buf("Abnormal_Count") = Check_All(Data, Start_Addr, Turn_Addr)
                    .Trips_Table.Rows.Add(Buf)
                    Max_Speed = 0
                End If
            Else
                '[速度模式]


            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' Returns the sum of the counts from every configured check over indices SP to EP inclusive;
    ''' the order of the calls fixes the order of rows in Event_Table for one trip.
    ''' </summary>
    Function Check_All(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Abnormal_Count As Integer = 0
        With Me
            If .Speed_Config Is Nothing = False Then Abnormal_Count += Speed_Analysis(Data, SP, EP)
            If .RPM_Config Is Nothing = False Then Abnormal_Count += RPM_Analysis(Data, SP, EP)
            If .Cool_Config Is Nothing = False Then Abnormal_Count += Cool_Analysis(Data, SP, EP)
            If .Warm_Config Is Nothing = False Then Abnormal_Count += Warm_Analysis(Data, SP, EP)
            If .Acc_Config Is Nothing = False Then Abnormal_Count += Acc_Analysis(Data, SP, EP)
            If .Brake_Config Is Nothing = False Then Abnormal_Count += Brake_Analysis(Data, SP, EP)
            If .Idle_Config Is Nothing = False Then Abnormal_Count += Idle_Analysis(Data, SP, EP)
        End With
        Return Abnormal_Count
    End Function
#Region " Single_Check_Analysis "
#Region "[转速异常检查]"
    ''' <summary>
    ''' Flags stretches where RPM stays above Check_Value for more than Endure_Time sampled records;
    ''' the event is written only after Interval further records at or below the limit, so a stretch
    ''' still open when the trip ends adds nothing.
    ''' </summary>
    Private Function RPM_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim End_SP As Integer = 0
        Dim Result_Count As Integer = 0
        Dim Count As Integer = 0
        Dim Start_Jing As Integer = 0
        Dim S_T As DateTime
        Dim E_T As DateTime
        Dim Temp_Item As Item
        Dim Event_Value As Single = 0
        Dim Is_Start As Boolean = False
        Dim Buf As DataRow
        With Me
            Dim Lon, Lan As String
            Lon = ""
            Lan = ""
            ' Returns before touching RPM_Config, so with Has_RPM False no RPM event is ever
            ' produced even if RPM is configured.
            If .Has_RPM = False Then Return 0
            For End_SP = SP To EP Step 2
                Temp_Item = CType(Data(End_SP), Item)
                If Temp_Item.RPM > .RPM_Config.Check_Value Then
                    If Count = 0 Then
                        S_T = CDate(Temp_Item.Date_Time)
                        Lon = Temp_Item.Lon
                        Lan = Temp_Item.Lan
                    End If
                    Count += 1
                    ' The comparison is strict: with Endure_Time 2 the third consecutive high
                    ' record arms the event.
                    If Count > .RPM_Config.Endure_Time Then Is_Start = True
                    If Event_Value < Temp_Item.RPM Then Event_Value = Temp_Item.RPM
                    E_T = CDate(Temp_Item.Date_Time)
                Else
                    ' Once armed, low records are counted in Start_Jing without resetting; if RPM
                    ' rises again before Interval is reached the same event continues, keeps its
                    ' start time and may raise Event_Value.
                    If Is_Start = True Then
                        Count += 1
                        Start_Jing += 1
                        ' Start_Jing is at least 1 when compared, so an Interval of 0 or less
                        ' never matches and no event is written. Example: Check_Value 3000,
                        ' Endure_Time 2, Interval 3, RPM 3100, 3200, 3300, 2900, 2800, 2700 gives
                        ' one event with Event_Value 3300.
                        If Start_Jing = .RPM_Config.Interval Then
                            Buf = Event_Table.NewRow
                            Buf("Driver_Num") = Temp_Item.Driver_Num
                            Buf("Event_Type") = "RPM"
                            Buf("Event_Value") = Event_Value
                            Buf("Check_Value") = .RPM_Config.Check_Value
                            Buf("Start_DateTime") = S_T.ToString("yyyy-MM-dd HH:mm:ss")
                            Buf("End_DateTime") = E_T.ToString("yyyy-MM-dd HH:mm:ss")
                            Buf("Event_Lon") = Lon
                            Buf("Event_Lan") = Lan
                            Event_Table.Rows.Add(Buf)
                            ' Clearing all counters lets the next high record start a fresh event
                            ' with its own start time and place.
                            Count = 0
                            Start_Jing = 0
                            Event_Value = 0
                            Is_Start = False
                            Result_Count += 1
                        End If
                    Else
                        ' A high stretch too short to arm is discarded entirely when the first low
                        ' record arrives.
                        Count = 0
                        Start_Jing = 0
                        Event_Value = 0
                    End If
                End If
            Next
            Return Result_Count
        End With
    End Function
#End Region
#Region "[速度异常检查]"
    ''' <summary>
    ''' Same counting as RPM_Analysis applied to Speed; it has no Has_RPM guard and runs on every
    ''' trip once configured.
    ''' </summary>
    Private Function Speed_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim End_SP As Integer = 0
        Dim Result_Count As Integer = 0
        Dim Count As Integer = 0
        Dim Start_Jing As Integer = 0
        Dim S_T As DateTime
        Dim E_T As DateTime
        Dim Temp_Item As Item
        Dim Event_Value As Single = 0
        Dim Is_Start As Boolean = False
        Dim Buf As DataRow
        Dim Lon, Lan As String
        Lon = ""
        Lan = ""
        With Me
            For End_SP = SP To EP Step 2
                Temp_Item = CType(Data(End_SP), Item)
                '[开始超速事件[速度]]
                If Temp_Item.Speed > .Speed_Config.Check_Value Then
                    If Count = 0 Then
                        S_T = CDate(Temp_Item.Date_Time)
                        Lon = Temp_Item.Lon
                        Lan = Temp_Item.Lan
                    End If
                    Count += 1
                    If Count > .Speed_Config.Endure_Time Then Is_Start = True
                    If Event_Value < Temp_Item.Speed Then Event_Value = Temp_Item.Speed
                    '[结束超速事件[速度]]
                    E_T = CDate(Temp_Item.Date_Time)
                Else
                    If Is_Start = True Then
                        Count += 1
                        Start_Jing += 1
                        If Start_Jing = .Speed_Config.Interval Then
                            Buf = Event_Table.NewRow
                            Buf("Driver_Num") = Temp_Item.Driver_Num
                            Buf("Event_Type") = "Speed"
                            Buf("Event_Value") = Event_Value
                            Buf("Check_Value") = .Speed_Config.Check_Value
                            Buf("Start_DateTime") = S_T.ToString("yyyy-MM-dd HH:mm:ss")
                            Buf("End_DateTime") = E_T.ToString("yyyy-MM-dd HH:mm:ss")
                            ' Unlike RPM_Analysis, the location is taken from the record that
                            ' completes the Interval, not from the first record over the limit.
                            Buf("Event_Lon") = Temp_Item.Lon
                            Buf("Event_Lan") = Temp_Item.Lan
                            Result_Count += 1
                            Event_Table.Rows.Add(Buf)
                            Count = 0
                            Start_Jing = 0
                            Event_Value = 0
                            Is_Start = False
                        End If
                    Else
                        Count = 0
                        Start_Jing = 0
                        Event_Value = 0
                    End If
                End If
            Next
            Return Result_Count
        End With
    End Function
#End Region
#Region "[冷却异常检查]"
    ''' <summary>
    ''' Reports the time between the last moving record of a trip and its end when that time is
    ''' under Check_Value seconds, treating two indices as one second; at most one event per trip.
    ''' </summary>
    Private Function Cool_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        ' Trips whose index span is below 1200 are skipped and count 0.
        If Math.Abs(SP - EP) < 1200 Then Return 0
        Dim Result As Integer = 0
        Dim Ser As Integer
        Ser = 0
        Dim Buf As DataRow
        With Me
            ' Scanning backwards means the first moving record found is the latest one in the
            ' trip.
            For Ser = EP To SP Step -2
                If Data(Ser).Speed > 0 Then
                    '如果检测到冷启动阈值
                    If EP - Ser < (.Cool_Config.Check_Value * 2) Then
                        Buf = Event_Table.NewRow
                        Buf("Driver_Num") = Data(Ser).Driver_Num
                        Buf("Event_Type") = "Cool"
                        ' Index distance halved gives seconds, then minutes rounded by "#"; an EP
                        ' - Ser of 240 gives 120 seconds, stored as "2".
                        Buf("Event_Value") = Format(TimeSpan.FromSeconds(Math.Abs(Ser - EP) \ 2).TotalMinutes, "#")
                        Buf("Check_Value") = .Cool_Config.Check_Value
                        Buf("Start_DateTime") = Format(CDate(Data(Ser).Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("End_DateTime") = Format(CDate(Data(EP).Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("Event_Lon") = Data(Ser).Lon
                        Buf("Event_Lan") = Data(Ser).Lan
                        Result += 1
                        .Event_Table.Rows.Add(Buf)
                        Exit For
                    End If
                End If
            Next
        End With
        Return Result
    End Function
#End Region
#Region "[热车异常检查]"
    ''' <summary>
    ''' Mirrors Cool_Analysis from the trip start: reports when the first moving record comes less
    ''' than Check_Value seconds after SP, at most once per trip.
    ''' </summary>
    Private Function Warm_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        If Math.Abs(SP - EP) < 1200 Then Return 0
        Dim Result As Integer = 0
        Dim Ser As Integer
        Ser = 0
        Dim Buf As DataRow
        With Me
            ' Going forward, the first record with Speed above zero is the earliest movement;
            ' later moving records are further from SP and cannot pass the test.
            For Ser = SP To EP Step 2
                If Data(Ser).Speed > 0 Then
                    '如果检测到冷启动阈值
                    If Ser - SP < (.Warm_Config.Check_Value * 2) Then
                        Buf = Event_Table.NewRow
                        Buf("Driver_Num") = Data(Ser).Driver_Num
                        Buf("Event_Type") = "Warm"
                        ' An Ser - SP of 180 gives 90 seconds, 1.5 minutes, formatted with "#" as
                        ' a whole number.
                        Buf("Event_Value") = Format(TimeSpan.FromSeconds(Math.Abs(Ser - SP) \ 2).TotalMinutes, "#")
                        Buf("Check_Value") = .Warm_Config.Check_Value
                        Buf("Start_DateTime") = Format(CDate(Data(SP).Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("End_DateTime") = Format(CDate(Data(Ser).Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("Event_Lon") = Data(Ser).Lon
                        Buf("Event_Lan") = Data(Ser).Lan
                        .Event_Table.Rows.Add(Buf)
                        Result += 1
                        Exit For
                    End If
                End If
            Next
        End With
        Return Result
    End Function
#End Region
#Region "[急加速检查]"
    ''' <summary>
    ''' Flags runs of sampled records whose speed change from the previous sampled record, divided
    ''' by 9.6, exceeds Check_Value, when the run lasts at least Endure_Time records.
    ''' </summary>
    Private Function Acc_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Ser As Integer = 0
        Dim T1 As Integer = 0
        Dim S_T As Date
        Dim E_T As Date
        Dim Count As Integer = 0
        Dim Is_Start As Boolean = False
        Dim Temp_Time As Integer = 0
        Dim Temp_Item As Item
        Dim Yes_Speed As Single = 0
        Dim Next_Speed As Single = 0
        Dim Event_Value As Single = 0
        Dim Buf As DataRow
        Dim Lon, Lan As String
        Lon = ""
        Lan = ""
        With Me
            For Ser = SP To EP Step 2
                Temp_Item = CType(Data(Ser), Item)
                ' The first record is compared with itself, so its delta is always 0.
                If Ser = SP Then Yes_Speed = Temp_Item.Speed
                ' Example: a speed of 40 followed by 59.2 gives 19.2 / 9.6 = 2.
                Next_Speed = (Temp_Item.Speed - Yes_Speed) / 9.6
                If Next_Speed > .Acc_Config.Check_Value Then
                    If Is_Start = False Then
                        S_T = CDate(Temp_Item.Date_Time)
                        Lon = Temp_Item.Lon
                        Lan = Temp_Item.Lan
                        Is_Start = True
                        Temp_Time = 0
                    End If
                    Temp_Time += 1
                    ' Event_Value is not cleared after an event, so the first record of each run
                    ' overwrites it before the maximum is taken.
                    If Temp_Time = 1 OrElse Next_Speed > Event_Value Then Event_Value = Next_Speed
                Else
                    ' A run is only judged when a non-exceeding record follows it, so a run still
                    ' open at EP is not reported; a short run is dropped by the Is_Start reset
                    ' below.
                    If Is_Start = True AndAlso Temp_Time >= .Acc_Config.Endure_Time Then
                        '时间结束
                        E_T = CDate(Temp_Item.Date_Time)
                        Buf = .Event_Table.NewRow
                        Buf("Driver_Num") = Temp_Item.Driver_Num
                        Buf("Event_Type") = "Acc"
                        Buf("Event_Value") = Format(Event_Value, "0.##")
                        Buf("Check_Value") = .Acc_Config.Check_Value
                        Buf("Start_DateTime") = Format(S_T, "yyyy-MM-dd HH:mm:ss")
                        Buf("End_DateTime") = Format(E_T, "yyyy-MM-dd HH:mm:ss")
                        Buf("Event_Lon") = Lon
                        Buf("Event_Lan") = Lan
                        .Event_Table.Rows.Add(Buf)
                        ' Skips Interval * 2 indices beyond the record that ended the run, on top
                        ' of the loop's own step of 2.
                        Ser += .Acc_Config.Interval * 2
                        Count += 1
                    End If
                    Is_Start = False
                End If
                ' After a skip this still holds the speed of the record that ended the run, so the
                ' first delta after the skip spans all skipped records.
                Yes_Speed = Temp_Item.Speed
            Next
        End With
        Return Count
    End Function
#End Region
#Region "[急减速检查]"
    ''' <summary>
    ''' Same run logic as Acc_Analysis with the comparison reversed; it tracks the most negative
    ''' delta as Event_Value.
    ''' </summary>
    Private Function Brake_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Ser As Integer = 0
        Dim T1 As Integer = 0
        Dim S_T As Date
        Dim E_T As Date
        Dim Count As Integer = 0
        Dim Is_Start As Boolean = False
        Dim Temp_Time As Integer = 0
        Dim Temp_Item As Item
        Dim Yes_Speed As Single = 0
        Dim Next_Speed As Single = 0
        Dim Event_Value As Single = 0
        Dim Buf As DataRow
        Dim Lon, Lan As String
        Lon = ""
        Lan = ""
        With Me
            For Ser = SP To EP Step 2
                Temp_Item = CType(Data(Ser), Item)
                If Ser = SP Then Yes_Speed = Temp_Item.Speed
                Next_Speed = (Temp_Item.Speed - Yes_Speed) / 9.6
                ' Slowing produces negative deltas, so a run is any stretch with a delta below
                ' Check_Value; a non-negative Check_Value would also match steady speed.
                If Next_Speed < .Brake_Config.Check_Value Then
                    If Is_Start = False Then
                        S_T = CDate(Temp_Item.Date_Time)
                        Lon = Temp_Item.Lon
                        Lan = Temp_Item.Lan
                        Is_Start = True
                        Temp_Time = 0
                    End If
                    Temp_Time += 1
                    If Temp_Time = 1 OrElse Next_Speed < Event_Value Then Event_Value = Next_Speed
                Else
                    If Is_Start = True AndAlso Temp_Time >= .Brake_Config.Endure_Time Then
                        '时间结束
                        E_T = CDate(Temp_Item.Date_Time)
                        Buf = .Event_Table.NewRow
                        Buf("Driver_Num") = Temp_Item.Driver_Num
                        Buf("Event_Type") = "Brake"
                        Buf("Event_Value") = Format(Event_Value, "0.##")
                        Buf("Check_Value") = .Brake_Config.Check_Value
                        Buf("Start_DateTime") = Format(S_T, "yyyy-MM-dd HH:mm:ss")
                        Buf("End_DateTime") = Format(E_T, "yyyy-MM-dd HH:mm:ss")
                        Buf("Event_Lon") = Lon
                        Buf("Event_Lan") = Lan
                        .Event_Table.Rows.Add(Buf)
                        Ser += .Brake_Config.Interval * 2
                        Count += 1
                    End If
                    Is_Start = False
                End If
                Yes_Speed = Temp_Item.Speed
            Next
        End With
        Return Count
    End Function
#End Region
#Region "[怠速检查]"
    ''' <summary>
    ''' Reports each stop of more than Check_Value consecutive zero-speed sampled records that ends
    ''' with a moving record inside the trip; a stop still running at EP is not reported.
    ''' </summary>
    Private Function Idle_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Ser As Integer = 0
        Dim ST As Date
        Dim ET As Date
        Dim Count As Integer = 0
        Dim Lon, Lan As String
        Lon = ""
        Lan = ""
        Dim Result_Count As Integer = 0
        Dim Buf As DataRow
        With Me
            For Ser = SP To EP Step 2
                '怠速起点
                If Data(Ser).Speed = 0 Then
                    If Count = 0 Then
                        ST = CDate(Data(Ser).Date_Time)
                        Lon = Data(Ser).Lon
                        Lan = Data(Ser).Lan
                    End If
                    Count += 1
                Else
                    ' Check_Value is compared with a count of sampled records, while the stored
                    ' Event_Value below is in seconds; with Check_Value 60, 61 zero-speed records
                    ' followed by movement produce one event.
                    If Count > .Idle_Config.Check_Value Then
                        ET = CDate(Data(Ser).Date_Time)
                        Buf = .Event_Table.NewRow
                        Buf("Driver_Num") = Data(Ser).Driver_Num
                        Buf("Event_Type") = "Idle"
                        ' Seconds between the first stopped record and the first moving record,
                        ' with the moving record's time also used as End_DateTime.
                        Buf("Event_Value") = Math.Abs(DateDiff(DateInterval.Second, ST, CDate(Data(Ser).Date_Time)))
                        Buf("Check_Value") = .Idle_Config.Check_Value
                        Buf("Start_DateTime") = Format(ST, "yyyy-MM-dd HH:mm:ss")
                        Buf("End_DateTime") = Format(CDate(Data(Ser).Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Buf("Event_Lon") = Lon
                        Buf("Event_Lan") = Lan
                        .Event_Table.Rows.Add(Buf)
                        Result_Count += 1
                    End If
                    ' Any moving record ends the stop, whether or not it was long enough, so the
                    ' next zero-speed record takes a new start time and place.
                    Count = 0
                End If
            Next
        End With
        Return Result_Count
    End Function
#End Region
#End Region
End Class
