' Splits one fixed-length list of decoded samples into trips and counts abnormal driving events in
' each trip. Results go into two public DataTables. Callers first call Set_Config for each event
' kind they want checked, then call Main_Analysis. Main_Analysis opens a trip on RPM or the D0
' signal, closes it, and passes the trip's start and end indices to Check_All. Check_All runs each
' configured detector over that range; each detector appends rows to Event_Table and returns its
' count, and the sum becomes the trip's Abnormal_Count. Both tables are created only in the
' constructor, so rows accumulate across calls.
Imports BrisaRel

Public Class Analysis_20121224
    ''' <summary>
    ''' Filled only as a side effect of the detectors run by Check_All, so a new trip's event rows
    ''' are added before the trip row itself.
    ''' </summary>
    Public Event_Table As DataTable
    Public Trips_Table As DataTable

    ''' <summary>
    ''' Declared without a type, so each holds a boxed Config or Nothing, and members are reached
    ''' late-bound. Check_All uses Nothing to mean that check is switched off.
    ''' </summary>
    Private Speed_Config = Nothing
    Private RPM1_Config = Nothing
    Private Acc_Config = Nothing
    Private Brake_Config = Nothing
    Private Idle_Config = Nothing
    Private RPM2_Config = Nothing
    ''' <summary>
    ''' Check_Value is the detector's threshold. For Idle_Analysis it is a count of stationary
    ''' samples; Endure_Time and Interval are counted in samples, not clock time.
    ''' </summary>
    Public Structure Config
        Dim Check_Value As Single   '閾值
        Dim Endure_Time As Integer  '持續時間
        Dim Interval As Integer     '間隔時間
    End Structure
    Public Sub New()
        Trips_Table = New DataTable
        Trips_Table.Columns.Add("Car_ID")
        Trips_Table.Columns.Add("Data_Date")
        Trips_Table.Columns.Add("Driver_Num")
        Trips_Table.Columns.Add("Line_ID")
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
        Event_Table.Columns.Add("Line_ID")
        Event_Table.Columns.Add("Event_Type")
        Event_Table.Columns.Add("Event_Value")
        Event_Table.Columns.Add("Check_Value")
        Event_Table.Columns.Add("Start_DateTime")
        Event_Table.Columns.Add("End_DateTime")
        Event_Table.Columns.Add("Event_Lon")
        Event_Table.Columns.Add("Event_Lan")
    End Sub
    ''' <summary>
    ''' Replaces the whole Config for the named check, which also turns that check on. A Config_Type
    ''' that matches none of the six cases is ignored without error.
    ''' </summary>
    Public Sub Set_Config(ByVal Config_Type As String, ByVal Check_Value As Single, ByVal Endure_Time As Integer, ByVal Interval As Integer)
        Select Case Config_Type
            Case "Speed"
                Speed_Config = New Config
                Speed_Config.Check_Value = Check_Value
                Speed_Config.Endure_Time = Endure_Time
                Speed_Config.Interval = Interval

            Case "RPM1"
                RPM1_Config = New Config
                RPM1_Config.Check_Value = Check_Value
                RPM1_Config.Endure_Time = Endure_Time
                RPM1_Config.Interval = Interval

            Case "Acc"
                Acc_Config = New Config
                Acc_Config.Check_Value = Check_Value
                Acc_Config.Endure_Time = Endure_Time
                Acc_Config.Interval = Interval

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

            Case "RPM2"
                RPM2_Config = New Config
                RPM2_Config.Check_Value = Check_Value
                RPM2_Config.Endure_Time = Endure_Time
                RPM2_Config.Interval = Interval
        End Select
    End Sub
    ''' <summary>
    ''' Indices run over the fixed range 0 to &amp;H1517F, so Data must hold at least &amp;H1517F +
    ''' 1 items. Type1 = "Acc" enables the D0 trip start and end, and Type2 is passed to Check_All
    ''' to select RPM2. The function returns True whenever it does not throw; the results are in
    ''' Trips_Table.
    ''' </summary>
    Public Function Main_Analysis(ByVal CarID As String, ByVal Line_ID As Integer, ByRef Data As ArrayList, ByVal Type1 As String, ByVal Type2 As Integer) As Boolean
        Dim dr As DataRow = Trips_Table.NewRow
        Dim IN_TRIP As Boolean = False
        Dim IS_END As Boolean = False

        Dim SP As Integer = 0
        Dim EP As Integer = 0
        Dim i As Integer = 0
        Dim ID As Decoder.Item = Nothing
        Dim MAX_SPEED As Single = 0
        Dim Idle_Time As Integer = 0
        i = 0
        For i = 0 To &H1517F
            ID = Data.Item(i)
            ' A trip opens on the first sample with RPM above 0 while no trip is open. IS_END
            ' stays False, so the trip closes on the next RPM = 0 sample.
            If ID.RPM > 0 And IN_TRIP = False Then
                Idle_Time = 0
                dr = Trips_Table.NewRow
                SP = i
                dr("Car_ID") = CarID
                dr("Data_Date") = Format(CDate(ID.Date_Time), "yyyy-MM-dd")
                dr("Driver_Num") = ID.Driver_Num
                dr("Start_DateTime") = Format(CDate(ID.Date_Time), "yyyy-MM-dd HH:mm:ss")
                dr("Start_Lon") = ID.Lon
                dr("Start_Lan") = ID.Lan
                IN_TRIP = True
            ElseIf Type1 = "Acc" AndAlso ID.RPM = 0 AndAlso ID.D0 = "1" AndAlso IN_TRIP = False Then
                Idle_Time = 0
                dr = Trips_Table.NewRow
                SP = i
                dr("Car_ID") = CarID
                dr("Data_Date") = Format(CDate(ID.Date_Time), "yyyy-MM-dd")
                dr("Driver_Num") = ID.Driver_Num
                dr("Start_DateTime") = Format(CDate(ID.Date_Time), "yyyy-MM-dd HH:mm:ss")
                dr("Start_Lon") = ID.Lon
                dr("Start_Lan") = ID.Lan
                IN_TRIP = True
                ' A trip started by D0 ends only when D0 is "0", not when RPM drops to 0.
                IS_END = True
            End If
            ' MAX_SPEED is cleared only after a trip row is added, not at trip start. Samples seen
            ' between trips therefore count toward the next trip's maximum. Idle_Time, by
            ' contrast, is reset at each start.
            If ID.Speed > MAX_SPEED Then MAX_SPEED = ID.Speed
            If ID.Speed = 0 Then Idle_Time += 1
            ' The close checks run after the open checks on the same sample, so a sample can open
            ' and close a trip only through the RPM path. For example, RPM 500 then RPM 0 gives SP
            ' = k and EP = k + 1.
            If IS_END = False AndAlso ID.RPM = 0 AndAlso IN_TRIP = True Then
                IN_TRIP = False
                EP = i
                dr("Car_ID") = CarID
                dr("Data_Date") = Format(CDate(ID.Date_Time), "yyyy-MM-dd")
                dr("Driver_Num") = ID.Driver_Num
                dr("Line_ID") = Line_ID
                dr("Idle_Time") = Idle_Time
                dr("End_DateTime") = Format(CDate(ID.Date_Time), "yyyy-MM-dd HH:mm:ss")
                dr("End_Lon") = ID.Lon
                dr("End_Lan") = ID.Lan
                ' The cumulative Total_Sum_Speed at EP minus that at SP is integer-divided by 6
                ' twice, then divided by 2000 and formatted with at most two decimals. For
                ' example, a difference of 100000 gives 16666, then 2777, then 1.3885, which is
                ' stored as "1.39".
                dr("Trip_Distance") = Format((((((Data(EP).Total_Sum_Speed - Data(SP).Total_Sum_Speed) \ 6) \ 6) / 2000)), "0.##")
                dr("Max_Speed") = MAX_SPEED
                dr("Over_Day") = 0
                dr("Abnormal_Count") = Check_All(Data, SP, EP, Type2)
                Trips_Table.Rows.Add(dr)
                MAX_SPEED = 0
            ElseIf Type1 = "Acc" AndAlso IS_END = True AndAlso ID.D0 = "0" AndAlso IN_TRIP = True Then
                IN_TRIP = False
                IS_END = False
                EP = i
                dr("Car_ID") = CarID
                dr("Data_Date") = Format(CDate(ID.Date_Time), "yyyy-MM-dd")
                dr("Driver_Num") = ID.Driver_Num
                dr("Line_ID") = Line_ID
                dr("Idle_Time") = Idle_Time
                dr("End_DateTime") = Format(CDate(ID.Date_Time), "yyyy-MM-dd HH:mm:ss")
                dr("End_Lon") = ID.Lon
                dr("End_Lan") = ID.Lan
                dr("Trip_Distance") = Format((((((Data(EP).Total_Sum_Speed - Data(SP).Total_Sum_Speed) \ 6) \ 6) / 2000)), "0.##")
                dr("Max_Speed") = MAX_SPEED
                dr("Over_Day") = 0
                dr("Abnormal_Count") = Check_All(Data, SP, EP, Type2)
                Trips_Table.Rows.Add(dr)
                MAX_SPEED = 0
            End If
        Next
        ' After the For loop, i is one past &H1517F, so stepping back makes EP the last index
        ' scanned.
        i = i - 1
        ' A trip still open at the last sample is closed there and marked Over_Day = 1. End fields
        ' are read from Data(&H1517F), and IS_END is left as it is.
        If IN_TRIP = True Then
            IN_TRIP = False
            EP = i
            dr("Car_ID") = CarID
            dr("Data_Date") = Format(CDate(ID.Date_Time), "yyyy-MM-dd")
            dr("Driver_Num") = Data(&H1517F).Driver_Num
            dr("Line_ID") = Line_ID
            dr("Idle_Time") = Idle_Time
            dr("End_DateTime") = Format(CDate(Data(&H1517F).Date_Time), "yyyy-MM-dd HH:mm:ss")
            dr("End_Lon") = Data(&H1517F).Lon
            dr("End_Lan") = Data(&H1517F).Lan
            dr("Trip_Distance") = Format((((((Data(&H1517F).Total_Sum_Speed - Data(SP).Total_Sum_Speed) \ 6) \ 6) / 2000)), "0.##")
            dr("Max_Speed") = MAX_SPEED
            dr("Over_Day") = 1
            dr("Abnormal_Count") = Check_All(Data, SP, EP, Type2)
            Trips_Table.Rows.Add(dr)
            MAX_SPEED = 0
        End If
        Return True
    End Function
    '----------------------------------------------------------------------------------------
    '檢查事件
    Public Function Check_All(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer, ByVal Type As Integer) As Integer
        ' Each detector runs over the inclusive range SP to EP and adds its own rows to
        ' Event_Table. The returned total is the sum of their counts, so one stretch of samples
        ' can count once per check that flags it.
        Dim Abnormal_Count As Integer = 0
        If Acc_Config IsNot Nothing Then Abnormal_Count += Acc_Analysis(Data, SP, EP)
        If Brake_Config IsNot Nothing Then Abnormal_Count += Brake_Analysis(Data, SP, EP)
        If Idle_Config IsNot Nothing Then Abnormal_Count += Idle_Analysis(Data, SP, EP)
        If RPM1_Config IsNot Nothing Then Abnormal_Count += RPM1_Analysis(Data, SP, EP)
        ' RPM2 is evaluated only when the caller passes Type = 1, even if RPM2_Config is set.
        If Type = 1 Then
            If RPM2_Config IsNot Nothing Then Abnormal_Count += RPM2_Analysis(Data, SP, EP)
        End If
        If Speed_Config IsNot Nothing Then Abnormal_Count += Speed_Analysis(Data, SP, EP)
        Return Abnormal_Count
    End Function
    ''' <summary>
    ''' Flags rapid speed increases by comparing each sample's speed with the previous one.
    ''' Event_Value holds the largest single-step rise seen in the event.
    ''' </summary>
    Private Function Acc_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim End_Time As Date
        Dim Start_Time As Date
        Dim Time_Count As Integer = 0
        Dim RunTime_Count As Integer = 0
        Dim Abnormal_Count As Integer = 0
        Dim Event_Start As Boolean = False
        Dim ID As Decoder.Item
        Dim Before_Speed As Single = 0
        Dim dr As DataRow
        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim dif_Speed As Single = 0
        Dim MAX_Speed As Single = 0
        For i = SP To EP
            ID = Data.Item(i)
            ' The first sample is compared with itself, so its change is 0 and it cannot start an
            ' event.
            If i = SP Then Before_Speed = ID.Speed
            dif_Speed = ID.Speed - Before_Speed
            If dif_Speed > Acc_Config.Check_Value Then
                If Time_Count = 0 Then
                    Start_Time = CDate(ID.Date_Time)
                    Event_Lon = ID.Lon
                    Event_Lan = ID.Lan
                End If
                Time_Count += 1
                ' An event is confirmed once the run reaches Endure_Time + 1 samples. For example,
                ' with Check_Value 8 and Endure_Time 2, rises of 9, 10 and 9 set Event_Start on
                ' the third sample. A shorter run is discarded by the Else branch.
                If (Time_Count > Acc_Config.Endure_Time) Then Event_Start = True
                If (MAX_Speed < dif_Speed) Then MAX_Speed = dif_Speed
                End_Time = CDate(ID.Date_Time)
                RunTime_Count = 0
            ElseIf Event_Start Then
                Time_Count += 1
                RunTime_Count += 1
                If (RunTime_Count >= Acc_Config.Interval) Then
                    dr = Event_Table.NewRow
                    dr("Driver_Num") = ID.Driver_Num
                    dr("Event_Type") = "Acc"
                    dr("Event_Value") = Format(MAX_Speed, "0.##")
                    dr("Check_Value") = Acc_Config.Check_Value
                    dr("Start_DateTime") = Format(Start_Time, "yyyy-MM-dd HH:mm:ss")
                    dr("End_DateTime") = Format(End_Time, "yyyy-MM-dd HH:mm:ss")
                    dr("Event_Lon") = Event_Lon
                    dr("Event_Lan") = Event_Lan
                    Event_Table.Rows.Add(dr)
                    ' Moving the loop counter skips the next Interval * 2 samples, plus the loop's
                    ' own step. Before_Speed still holds the sample read before the skip, so the
                    ' first change afterward spans the gap.
                    i = i + (Acc_Config.Interval * 2)
                    Abnormal_Count += 1
                    Time_Count = 0
                    RunTime_Count = 0
                    MAX_Speed = 0
                    Event_Start = False
                End If
            Else
                ' Any other sample ends an unconfirmed run. An event confirmed but still short of
                ' Interval quiet samples when the loop reaches EP produces no row.
                Time_Count = 0
                RunTime_Count = 0
                MAX_Speed = 0
            End If
            Before_Speed = ID.Speed
        Next
        Return Abnormal_Count
    End Function
    ''' <summary>
    ''' Mirrors Acc_Analysis for speed decreases. A sample qualifies when its change is below
    ''' Check_Value; with Check_Value -8, a drop from 50 to 40 (-10) qualifies. The same
    ''' confirmation, Interval closing and sample skip apply.
    ''' </summary>
    Private Function Brake_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim End_Time As Date
        Dim Start_Time As Date
        Dim Time_Count As Integer = 0
        Dim RunTime_Count As Integer = 0
        Dim Abnormal_Count As Integer = 0
        Dim Event_Start As Boolean = False
        Dim ID As Decoder.Item
        Dim Before_Speed As Single = 0
        Dim dr As DataRow
        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim dif_Speed As Single = 0
        Dim MAX_Speed As Single = 0
        For i = SP To EP
            ID = Data.Item(i)
            If i = SP Then Before_Speed = ID.Speed
            dif_Speed = ID.Speed - Before_Speed
            If dif_Speed < (Brake_Config.Check_Value) Then
                If Time_Count = 0 Then
                    Start_Time = CDate(ID.Date_Time)
                    Event_Lon = ID.Lon
                    Event_Lan = ID.Lan
                End If
                Time_Count += 1
                If (Time_Count > Brake_Config.Endure_Time) Then Event_Start = True
                ' The strongest drop is the most negative change, e.g. -10 against -8.
                If (MAX_Speed > dif_Speed) Then MAX_Speed = dif_Speed
                End_Time = CDate(ID.Date_Time)
                RunTime_Count = 0
            ElseIf Event_Start Then
                Time_Count += 1
                RunTime_Count += 1
                If (RunTime_Count >= Brake_Config.Interval) Then
                    dr = Event_Table.NewRow
                    dr("Driver_Num") = ID.Driver_Num
                    dr("Event_Type") = "Brake"
                    dr("Event_Value") = Format(MAX_Speed, "0.##")
                    dr("Check_Value") = Brake_Config.Check_Value
                    dr("Start_DateTime") = Format(Start_Time, "yyyy-MM-dd HH:mm:ss")
                    dr("End_DateTime") = Format(End_Time, "yyyy-MM-dd HH:mm:ss")
                    dr("Event_Lon") = Event_Lon
                    dr("Event_Lan") = Event_Lan
                    Event_Table.Rows.Add(dr)
                    i = i + (Brake_Config.Interval * 2)
                    Abnormal_Count += 1
                    Time_Count = 0
                    RunTime_Count = 0
                    MAX_Speed = 0
                    Event_Start = False
                End If
            Else
                Time_Count = 0
                RunTime_Count = 0
                MAX_Speed = 0
            End If
            Before_Speed = ID.Speed
        Next
        Return Abnormal_Count
    End Function
    ''' <summary>
    ''' Counts runs of consecutive zero-speed samples; Endure_Time and Interval are not used.
    ''' </summary>
    Private Function Idle_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Start_Time, End_Time As Date
        Dim Start_Count As Integer = 0
        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim dr As DataRow
        Dim Event_Count As Integer = 0
        For i = SP To EP
            ' Items are read late-bound from the ArrayList each time rather than through a typed
            ' local.
            If Data.Item(i).Speed = 0 Then
                If Start_Count = 0 Then
                    Start_Time = CDate(Data.Item(i).Date_Time)
                    Event_Lon = Data.Item(i).Lon
                    Event_Lan = Data.Item(i).Lan
                End If
                Start_Count += 1
                End_Time = CDate(Data.Item(i).Date_Time)
            Else
                ' A stopped run is judged only when a moving sample ends it, so a run still
                ' stopped at EP is never recorded.
                If Start_Count >= Idle_Config.Check_Value Then
                    End_Time = CDate(Data.Item(i).Date_Time)
                    dr = Event_Table.NewRow
                    dr("Driver_Num") = Data.Item(i).Driver_Num
                    dr("Line_ID") = 0
                    dr("Event_Type") = "Idle"
                    ' Event_Value is the number of seconds from the first stopped sample to the
                    ' moving sample that ended the run. For example, Check_Value 3 with speeds 0,
                    ' 0, 0, 0, 5 at one-second steps gives a count of 4, which is at least 3, and
                    ' a value of 4.
                    dr("Event_Value") = Math.Abs(DateDiff(DateInterval.Second, Start_Time, CDate(Data.Item(i).Date_Time)))
                    dr("Check_Value") = Idle_Config.Check_Value
                    dr("Start_DateTime") = Format(Start_Time, "yyyy-MM-dd HH:mm:ss")
                    dr("End_DateTime") = Format(CDate(Data.Item(i).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    dr("Event_Lon") = Event_Lon
                    dr("Event_Lan") = Event_Lan
                    Event_Table.Rows.Add(dr)
                    Event_Count += 1
                End If
                Start_Count = 0
            End If

        Next
        Return Event_Count
    End Function
    ''' <summary>
    ''' Same run and interval logic as Acc_Analysis, but on the absolute RPM of each sample rather
    ''' than a change. There is no sample skip after an event. MAX_Speed here holds the highest RPM.
    ''' </summary>
    Private Function RPM1_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Start_Time As Date
        Dim Time_Count As Integer = 0
        Dim RunTime_Count As Integer = 0
        Dim Abnormal_Count As Integer = 0
        Dim ID As Decoder.Item
        Dim dr As DataRow
        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim MAX_Speed As Single = 0
        Dim Flage As Boolean = False
        Dim End_Time As Date
        For i = SP To EP
            ID = Data.Item(i)
            If ID.RPM > RPM1_Config.Check_Value Then
                If Time_Count = 0 Then
                    Start_Time = CDate(ID.Date_Time)
                    Event_Lon = ID.Lon
                    Event_Lan = ID.Lan
                End If
                Time_Count += 1
                If (Time_Count > RPM1_Config.Endure_Time) Then Flage = True
                If (MAX_Speed < ID.RPM) Then MAX_Speed = ID.RPM
                End_Time = CDate(ID.Date_Time)
                RunTime_Count = 0
            ElseIf Flage = True Then
                Time_Count += 1
                RunTime_Count += 1
                ' The row uses the start position and Start_Time captured at the run's first
                ' sample, and End_Time from the last sample above threshold.
                If (RunTime_Count >= RPM1_Config.Interval) Then
                    dr = Event_Table.NewRow
                    dr("Driver_Num") = ID.Driver_Num
                    dr("Line_ID") = 0
                    dr("Event_Type") = "RPM1"
                    dr("Event_Value") = MAX_Speed
                    dr("Check_Value") = RPM1_Config.Check_Value
                    dr("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    dr("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    dr("Event_Lon") = Event_Lon
                    dr("Event_Lan") = Event_Lan
                    Event_Table.Rows.Add(dr)
                    Time_Count = 0
                    RunTime_Count = 0
                    MAX_Speed = 0
                    Flage = False
                    Abnormal_Count += 1
                End If
            Else
                Time_Count = 0
                RunTime_Count = 0
                MAX_Speed = 0
            End If
        Next
        Return Abnormal_Count
    End Function
    ''' <summary>
    ''' Like RPM1_Analysis, but only samples with speed 20 or less are tested against the RPM
    ''' threshold.
    ''' </summary>
    Private Function RPM2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Start_Time As Date
        Dim Time_Count As Integer = 0
        Dim RunTime_Count As Integer = 0
        Dim Abnormal_Count As Integer = 0
        Dim ID As Decoder.Item
        Dim dr As DataRow
        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim MAX_Speed As Single = 0
        Dim Flage As Boolean = False
        Dim End_Time As Date
        For i = SP To EP
            ID = Data.Item(i)
            ' Written with Not rather than <= so that the comparison is false for a value like NaN
            ' and the sample falls into the low-speed branch.
            If Not ID.Speed > 20 Then
                If ID.RPM > RPM2_Config.Check_Value Then
                    If Time_Count = 0 Then
                        Start_Time = CDate(ID.Date_Time)
                        Event_Lon = ID.Lon
                        Event_Lan = ID.Lan
                    End If
                    Time_Count += 1
                    If (Time_Count > RPM2_Config.Endure_Time) Then Flage = True
                    If (MAX_Speed < ID.RPM) Then MAX_Speed = ID.RPM
                    End_Time = CDate(ID.Date_Time)
                    RunTime_Count = 0
                ElseIf Flage = True Then
                    Time_Count += 1
                    RunTime_Count += 1
                    If (RunTime_Count >= RPM2_Config.Interval) Then
                        dr = Event_Table.NewRow
                        dr("Driver_Num") = ID.Driver_Num
                        dr("Line_ID") = 0
                        dr("Event_Type") = "RPM2"
                        dr("Event_Value") = MAX_Speed
                        dr("Check_Value") = RPM2_Config.Check_Value
                        dr("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        dr("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        dr("Event_Lon") = Event_Lon
                        dr("Event_Lan") = Event_Lan
                        Event_Table.Rows.Add(dr)
                        Time_Count = 0
                        RunTime_Count = 0
                        MAX_Speed = 0
                        Flage = False
                        Abnormal_Count += 1
                    End If
                Else
                    Time_Count = 0
                    RunTime_Count = 0
                    MAX_Speed = 0
                End If
            Else
                ' A sample faster than 20 closes a confirmed event at once, without waiting for
                ' Interval quiet samples. It clears an unconfirmed run the same way a low RPM
                ' sample would.
                If Flage = True Then
                    dr = Event_Table.NewRow
                    dr("Driver_Num") = ID.Driver_Num
                    dr("Line_ID") = 0
                    dr("Event_Type") = "RPM2"
                    dr("Event_Value") = MAX_Speed
                    dr("Check_Value") = RPM2_Config.Check_Value
                    dr("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    dr("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    dr("Event_Lon") = Event_Lon
                    dr("Event_Lan") = Event_Lan
                    Event_Table.Rows.Add(dr)
                    Time_Count = 0
                    RunTime_Count = 0
                    MAX_Speed = 0
                    Flage = False
                    Abnormal_Count += 1
                Else
                    Time_Count = 0
                    RunTime_Count = 0
                    MAX_Speed = 0
                End If
            End If

        Next
        Return Abnormal_Count
    End Function
    ''' <summary>
    ''' Flags stretches where the absolute speed exceeds Check_Value, with the same Endure_Time
    ''' confirmation and Interval closing as the RPM checks. Event_Value is the highest speed in the
    ''' event.
    ''' </summary>
    Private Function Speed_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Start_Time As Date
        Dim Time_Count As Integer = 0
        Dim RunTime_Count As Integer = 0
        Dim Abnormal_Count As Integer = 0
        Dim ID As Decoder.Item
        Dim dr As DataRow
        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim MAX_Speed As Single = 0
        Dim Flage As Boolean = False
        Dim End_Time As Date
        For i = SP To EP
            ID = Data.Item(i)
            If ID.Speed > Speed_Config.Check_Value Then ' 第一个超速
                If Time_Count = 0 Then
                    Start_Time = CDate(ID.Date_Time)
                    Event_Lon = ID.Lon
                    Event_Lan = ID.Lan
                End If
                Time_Count += 1
                If (Time_Count > Speed_Config.Endure_Time) Then Flage = True
                If (MAX_Speed < ID.Speed) Then MAX_Speed = ID.Speed
                End_Time = CDate(ID.Date_Time)
                RunTime_Count = 0
            ElseIf Flage = True Then
                Time_Count += 1
                RunTime_Count += 1
                If (RunTime_Count >= Speed_Config.Interval) Then
                    dr = Event_Table.NewRow
                    dr("Driver_Num") = ID.Driver_Num
                    dr("Line_ID") = 0
                    dr("Event_Type") = "Speed"
                    dr("Event_Value") = MAX_Speed
                    dr("Check_Value") = Speed_Config.Check_Value
                    dr("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    dr("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    ' Unlike the other detectors, the location stored is the sample that closed
                    ' the event. Event_Lon and Event_Lan, captured at the run's first sample, are
                    ' not written.
                    dr("Event_Lon") = ID.Lon
                    dr("Event_Lan") = ID.Lan
                    Abnormal_Count += 1
                    Event_Table.Rows.Add(dr)
                    Time_Count = 0
                    RunTime_Count = 0
                    MAX_Speed = 0
                    Flage = False
                End If
            Else
                Time_Count = 0
                RunTime_Count = 0
                MAX_Speed = 0
            End If
        Next
        ' As in the other detectors, a confirmed event not yet closed by Interval quiet samples at
        ' EP is neither counted nor written.
        Return Abnormal_Count
    End Function
End Class
