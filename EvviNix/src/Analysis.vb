' Splits a long run of decoded samples into trips and counts abnormal driving episodes in each
' trip against configurable thresholds. Set_Config fills in a Config for each check first, and a
' check whose config field is still Nothing is skipped. Main_Analysis walks the samples and opens
' a trip when the engine signal (RPM or the D0 flag) turns on. It closes the trip when the signal
' turns off and passes the trip's index range to Check_All. Check_All runs each enabled scanner
' over that range; the scanners append event rows to Event1_Table or Event2_Table and return
' counts that become the trip's Abnormal_Count. Nothing here clears the three tables, so they keep
' accumulating rows across calls.
Imports BrisaRel

Public Class Analysis
    ''' <summary>
    ''' Receives the event rows from the Speed, RPM1, Acc, Brake, Idle and RPM2 scanners, in the
    ''' order Check_All calls them.
    ''' </summary>
    Public Event1_Table As DataTable
    ''' <summary>
    ''' Only RPM2_2_Analysis writes here, which keeps low-RPM-at-speed episodes apart from the other
    ''' events.
    ''' </summary>
    Public Event2_Table As DataTable
    ''' <summary>
    ''' Holds one row per trip that Main_Analysis closes, whether the trip closes inside the loop or
    ''' at the last sample.
    ''' </summary>
    Public Trips_Table As DataTable
    ''' <summary>
    ''' These fields are declared without As, so each holds a boxed Config or Nothing. Check_All
    ''' treats Nothing as "check disabled", and only Set_Config assigns them.
    ''' </summary>
    Private Speed_Config = Nothing
    Private RPM1_Config = Nothing
    Private Acc_Config = Nothing
    Private Brake_Config = Nothing
    Private Idle_Config = Nothing
    Private RPM2_Config = Nothing
    ''' <summary>
    ''' RPM2_2_Config shares its RPM limit (Check_Value2) with RPM2_Config but has its own speed
    ''' threshold, duration and gap.
    ''' </summary>
    Private RPM2_2_Config = Nothing
    ''' <summary>
    ''' Holds the thresholds for one check. Check_Value1 is the main limit: speed, RPM, speed step,
    ''' the RPM2 speed cap or floor, or for Idle the minimum count of stopped samples. Check_Value2
    ''' is used only by the two RPM2 checks, as their RPM limit. Endure_Time is the number of
    ''' matching samples a run must exceed to be confirmed, and Interval is the number of
    ''' non-matching samples that close it.
    ''' </summary>
    Public Structure Config
        Public Check_Value1 As Single
        Public Check_Value2 As Single
        Public Endure_Time As Integer
        Public Interval As Integer
    End Structure
    Public Sub New()
        ' Columns.Add with only a name creates String columns, so every numeric value written to
        ' these tables is stored as text.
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
        Event1_Table = New DataTable
        Event1_Table.Columns.Add("Driver_Num")
        Event1_Table.Columns.Add("Line_ID")
        Event1_Table.Columns.Add("Event_Type")
        Event1_Table.Columns.Add("Event_Value")
        Event1_Table.Columns.Add("Check_Value")
        Event1_Table.Columns.Add("Start_DateTime")
        Event1_Table.Columns.Add("End_DateTime")
        Event1_Table.Columns.Add("Event_Lon")
        Event1_Table.Columns.Add("Event_Lan")
        Event2_Table = New DataTable
        Event2_Table.Columns.Add("Driver_Num")
        Event2_Table.Columns.Add("Line_ID")
        Event2_Table.Columns.Add("Event_Type")
        Event2_Table.Columns.Add("Event_Value")
        Event2_Table.Columns.Add("Check_Value")
        Event2_Table.Columns.Add("Start_DateTime")
        Event2_Table.Columns.Add("End_DateTime")
        Event2_Table.Columns.Add("Event_Lon")
        Event2_Table.Columns.Add("Event_Lan")
    End Sub
    ''' <summary>
    ''' Builds or updates the config for one check, and ignores any unknown Config_Type. The first
    ''' five types replace the whole Config, which drops earlier values for that type. The RPM2
    ''' family creates its Config only if it is missing and then sets selected fields. "RPM2" alone
    ''' already makes both RPM2 configs non-Nothing, which enables both checks in Check_All with a
    ''' speed threshold of 0.
    ''' </summary>
    Public Sub Set_Config(ByVal Config_Type As String, ByVal Check_Value As Single, ByVal Endure_Time As Integer, ByVal Interval As Integer)
        Select Case Config_Type
            Case "Speed"
                Speed_Config = New Config
                Speed_Config.Check_Value1 = Check_Value
                Speed_Config.Endure_Time = Endure_Time
                Speed_Config.Interval = Interval
            Case "RPM1"
                RPM1_Config = New Config
                RPM1_Config.Check_Value1 = Check_Value
                RPM1_Config.Endure_Time = Endure_Time
                RPM1_Config.Interval = Interval
            Case "Acc"
                Acc_Config = New Config
                Acc_Config.Check_Value1 = Check_Value
                Acc_Config.Endure_Time = Endure_Time
                Acc_Config.Interval = Interval
            Case "Brake"
                Brake_Config = New Config
                Brake_Config.Check_Value1 = Check_Value
                Brake_Config.Endure_Time = Endure_Time
                Brake_Config.Interval = Interval
            Case "Idle"
                Idle_Config = New Config
                Idle_Config.Check_Value1 = Check_Value
                Idle_Config.Endure_Time = Endure_Time
                Idle_Config.Interval = Interval
            ' This writes the RPM limit to both RPM2 configs but writes the duration and gap only
            ' to RPM2_Config; RPM2_2 takes its duration and gap from "RPM2_Speed2".
            Case "RPM2"
                If RPM2_Config Is Nothing Then
                    RPM2_Config = New Config
                End If
                RPM2_Config.Check_Value2 = Check_Value
                RPM2_Config.Endure_Time = Endure_Time
                RPM2_Config.Interval = Interval
                If RPM2_2_Config Is Nothing Then
                    RPM2_2_Config = New Config
                End If
                RPM2_2_Config.Check_Value2 = Check_Value
            ' Only the speed cap is stored, so the Endure_Time and Interval passed with this type
            ' are ignored.
            Case "RPM2_Speed"
                If RPM2_Config Is Nothing Then
                    RPM2_Config = New Config
                End If
                RPM2_Config.Check_Value1 = Check_Value
            Case "RPM2_Speed2"
                If RPM2_2_Config Is Nothing Then
                    RPM2_2_Config = New Config
                End If
                RPM2_2_Config.Check_Value1 = Check_Value
                RPM2_2_Config.Endure_Time = Endure_Time
                RPM2_2_Config.Interval = Interval
        End Select
    End Sub
    ''' <summary>
    ''' Type1 chooses the on/off signal: "RPM" uses RPM &gt; 0 and RPM = 0, and "Acc" uses D0 = "1"
    ''' and "0". Any other Type1 opens no trip and adds no rows. Type2 is passed on to Check_All,
    ''' where 1 enables the RPM2 checks, and FileType picks the distance scaling. Every path that
    ''' finishes returns True; bad indexes or conversions raise exceptions to the caller.
    ''' </summary>
    Public Function Main_Analysis(ByVal CarID As String, ByVal Line_ID As Integer, ByRef Data As ArrayList, ByVal Type1 As String, ByVal Type2 As Integer, ByVal FileType As String) As Boolean
        ' A row is added to Trips_Table only when a trip closes, and this initial row is replaced
        ' each time a trip starts.
        Dim New_Trip As DataRow = Trips_Table.NewRow
        ' True while a trip is open; it blocks a second start and turns on the close test.
        Dim Check_Ac As Boolean = False
        Dim Start_Index, End_Index, Idle_Time As Integer
        Dim i As Integer
        Start_Index = 0
        End_Index = 0
        Dim Tmp_Item As New Decoder.Item
        Dim Max_Speed As Single = 0
        Idle_Time = 0
        ' Data must hold at least 86400 items, because indexes 0 to 86399 are read without a
        ' check; a shorter list makes the ArrayList indexer throw.
        For i = 0 To 86399
            Tmp_Item = Data(i)
            ' The start test runs before the close test in the same pass, but for any one sample
            ' the start and close conditions exclude each other, so one sample never both opens
            ' and closes a trip.
            If Type1 = "RPM" AndAlso Tmp_Item.RPM > 0 AndAlso Check_Ac = False Then
                Idle_Time = 0
                New_Trip = Trips_Table.NewRow
                Start_Index = i
                New_Trip("Car_ID") = CarID
                New_Trip("Data_Date") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd")
                New_Trip("Driver_Num") = Tmp_Item.Driver_Num
                New_Trip("Start_DateTime") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                New_Trip("Start_Lon") = Tmp_Item.Lon
                New_Trip("Start_Lan") = Tmp_Item.Lan
                Check_Ac = True
                'Acc=1 engine turn on
            ElseIf Type1 = "Acc" AndAlso Tmp_Item.D0 = "1" AndAlso Check_Ac = False Then
                Idle_Time = 0
                New_Trip = Trips_Table.NewRow
                Start_Index = i
                New_Trip("Car_ID") = CarID
                New_Trip("Data_Date") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd")
                New_Trip("Driver_Num") = Tmp_Item.Driver_Num
                New_Trip("Start_DateTime") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                New_Trip("Start_Lon") = Tmp_Item.Lon
                New_Trip("Start_Lan") = Tmp_Item.Lan
                Check_Ac = True
            End If
            ' These two counters run on every sample, inside a trip or not. Idle_Time is zeroed
            ' when a trip opens, so it counts the trip's zero-speed samples, including the opening
            ' and closing samples. Max_Speed is zeroed only after a trip has been written.
            If Tmp_Item.Speed > Max_Speed Then
                Max_Speed = Tmp_Item.Speed
            End If
            If Tmp_Item.Speed = 0 Then
                Idle_Time += 1
            End If
            ' Closing overwrites Data_Date and Driver_Num with the closing sample's values, so a
            ' trip that spans a date change is filed under its end date.
            If Type1 = "RPM" AndAlso Tmp_Item.RPM = 0 AndAlso Check_Ac = True Then
                Check_Ac = False
                End_Index = i
                New_Trip("Car_ID") = CarID
                New_Trip("Data_Date") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd")
                New_Trip("Driver_Num") = Tmp_Item.Driver_Num
                New_Trip("Line_ID") = Line_ID
                New_Trip("Idle_Time") = Idle_Time
                New_Trip("End_DateTime") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                New_Trip("End_Lon") = Tmp_Item.Lon
                New_Trip("End_Lan") = Tmp_Item.Lan
                ' Distance is the difference in Total_Sum_Speed between the end and start samples.
                ' For "JAS201" it is divided by 10, so a difference of 125 gives "12.5". Otherwise
                ' it is integer-divided by 6 twice, which drops remainders, and then divided by
                ' 2000: 72000 \ 6 = 12000, \ 6 = 2000, / 2000 gives "1".
                If FileType = "JAS201" Then
                    New_Trip("Trip_Distance") = Format((Data(End_Index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) / 10, "0.##")
                Else
                    New_Trip("Trip_Distance") = Format((((Data(End_Index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                End If
                New_Trip("Max_Speed") = Max_Speed
                New_Trip("Over_Day") = 0

                ' Check_All scans the inclusive range Start_Index..End_Index, so the closing
                ' sample is checked too. It appends event rows as a side effect before returning
                ' the count.
                New_Trip("Abnormal_Count") = Check_All(Data, Start_Index, End_Index, Type2)
                Trips_Table.Rows.Add(New_Trip)
                Max_Speed = 0
            ElseIf Type1 = "Acc" AndAlso Tmp_Item.D0 = "0" AndAlso Check_Ac = True Then
                Check_Ac = False
                End_Index = i
                New_Trip("Car_ID") = CarID
                New_Trip("Data_Date") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd")
                New_Trip("Driver_Num") = Tmp_Item.Driver_Num
                New_Trip("Line_ID") = Line_ID
                New_Trip("Idle_Time") = Idle_Time
                New_Trip("End_DateTime") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                New_Trip("End_Lon") = Tmp_Item.Lon
                New_Trip("End_Lan") = Tmp_Item.Lan
                If FileType = "JAS201" Then
                    New_Trip("Trip_Distance") = Format((Data(End_Index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) / 10, "0.##")
                Else
                    New_Trip("Trip_Distance") = Format((((Data(End_Index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                End If
                New_Trip("Max_Speed") = Max_Speed
                New_Trip("Over_Day") = 0

                New_Trip("Abnormal_Count") = Check_All(Data, Start_Index, End_Index, Type2)
                Trips_Table.Rows.Add(New_Trip)
                Max_Speed = 0
            End If
        Next
        ' A completed For loop leaves i one past its last value, 86400, so this brings it back to
        ' the final index.
        i -= 1
        ' A trip still open after the last sample is closed at that sample and flagged with
        ' Over_Day = 1; trips closed inside the loop get 0.
        If Check_Ac = True Then
            Check_Ac = False
            End_Index = i
            New_Trip("Car_ID") = CarID
            New_Trip("Data_Date") = Format(CDate(Tmp_Item.Date_Time), "yyyy-MM-dd")
            New_Trip("Driver_Num") = Data(86399).Driver_Num
            New_Trip("Line_ID") = Line_ID
            New_Trip("Idle_Time") = Idle_Time
            New_Trip("End_DateTime") = Format(CDate(Data(86399).Date_Time), "yyyy-MM-dd HH:mm:ss")
            New_Trip("End_Lon") = Data(86399).Lon
            New_Trip("End_Lan") = Data(86399).Lan
            If FileType = "JAS201" Then
                New_Trip("Trip_Distance") = Format((Data(86399).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) / 10, "0.##")
            Else
                New_Trip("Trip_Distance") = Format((((Data(86399).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
            End If
            New_Trip("Max_Speed") = Max_Speed
            New_Trip("Over_Day") = 1
            New_Trip("Abnormal_Count") = Check_All(Data, Start_Index, End_Index, Type2)
            Trips_Table.Rows.Add(New_Trip)
            Max_Speed = 0
        End If
        Return True
    End Function
    ''' <summary>
    ''' Sums the episode counts of every enabled scanner over the inclusive range SP..EP. Each
    ''' scanner rescans the range from the start with its own local state, so the call order only
    ''' fixes the order of rows appended to Event1_Table. Type = 1 adds the two RPM2 checks; any
    ''' other value skips them even when they are configured.
    ''' </summary>
    Public Function Check_All(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer, ByVal Type As Integer) As Integer
        Dim Num As Integer = 0
        If Speed_Config Is Nothing = False Then
            Num += Speed_Analysis(Data, SP, EP)
        End If
        If RPM1_Config Is Nothing = False Then
            Num += RPM1_Analysis(Data, SP, EP)
        End If
        If Type = 1 Then
            If RPM2_Config Is Nothing = False Then
                Num += RPM2_Analysis(Data, SP, EP)
            End If
            If RPM2_2_Config Is Nothing = False Then
                Num += RPM2_2_Analysis(Data, SP, EP)
            End If
        End If

        If Acc_Config Is Nothing = False Then
            Num += Acc_Analysis(Data, SP, EP)
        End If
        If Brake_Config Is Nothing = False Then
            Num += Brake_Analysis(Data, SP, EP)
        End If
        If Idle_Config Is Nothing = False Then
            Num += Idle_Analysis(Data, SP, EP)
        End If
        Return Num
    End Function
    ''' <summary>
    ''' Counts over-speed runs. A run opens at the first sample with Speed above Check_Value1 and is
    ''' confirmed once PT exceeds Endure_Time. After that, Interval samples at or below the limit
    ''' close the run and write an event with the peak speed. Example with Endure_Time 3 and
    ''' Interval 2: four samples over the limit confirm the run (PT reaches 4), and two samples
    ''' under it emit the event. Three samples over and one under just reset the run. A run still
    ''' open at EP writes nothing.
    ''' </summary>
    Private Function Speed_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim PT, Tmp_Idle, C As Integer
        Dim SD, CD As Date
        Dim Tmp_Item As New Decoder.Item
        Dim Event_Max As Single = 0
        Dim Start_Spike As Boolean = False
        Dim Start_Lon, Start_Lan As String
        Start_Lon = "" : Start_Lan = ""
        Tmp_Idle = 0 : PT = 0 : C = 0
        For i = SP To EP
            Tmp_Item = Data(i)
            If Tmp_Item.Speed > Speed_Config.Check_Value1 Then
                If PT = 0 Then
                    SD = CDate(Tmp_Item.Date_Time)
                    Start_Lon = Tmp_Item.Lon
                    Start_Lan = Tmp_Item.Lan
                End If
                PT += 1
                If PT > Speed_Config.Endure_Time Then
                    Start_Spike = True
                End If
                If Event_Max < Tmp_Item.Speed Then
                    Event_Max = Tmp_Item.Speed
                End If
                ' CD follows only over-limit samples, so the event's end time is the last
                ' over-limit sample, not the sample that closes the run.
                CD = CDate(Tmp_Item.Date_Time)
            Else
                ' Tmp_Idle is not reset when speed goes back over the limit, so under-limit
                ' samples add up across short dips within one confirmed run.
                If Start_Spike = True Then
                    PT += 1
                    Tmp_Idle += 1
                    If Tmp_Idle >= Speed_Config.Interval Then
                        Dim New_Event As DataRow = Event1_Table.NewRow
                        New_Event("Driver_Num") = Tmp_Item.Driver_Num
                        New_Event("Line_ID") = 0
                        New_Event("Event_Type") = "Speed"
                        New_Event("Event_Value") = Event_Max
                        New_Event("Check_Value") = Speed_Config.Check_Value1
                        New_Event("Start_DateTime") = SD.ToString("yyyy-MM-dd HH:mm:ss")
                        New_Event("End_DateTime") = CD.ToString("yyyy-MM-dd HH:mm:ss")
                        ' The position written is that of the closing sample, whereas the RPM1,
                        ' Acc, Brake and Idle scans write the run's start position.
                        New_Event("Event_Lon") = Tmp_Item.Lon
                        New_Event("Event_Lan") = Tmp_Item.Lan
                        C += 1
                        Event1_Table.Rows.Add(New_Event)
                        PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                        Start_Spike = False
                    End If
                Else
                    ' An unconfirmed run is dropped at its first under-limit sample, so SD and the
                    ' start position are taken again at the next over-limit sample.
                    PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                End If
            End If
        Next
        Return C
    End Function
    ''' <summary>
    ''' Applies the same run logic as Speed_Analysis to RPM against RPM1_Config and writes "RPM1"
    ''' events with the peak RPM.
    ''' </summary>
    Private Function RPM1_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim PT, Tmp_Idle, C As Integer
        Dim SD, CD As Date
        Dim Tmp_Item As New Decoder.Item
        Dim Event_Max As Single = 0
        Dim Start_Spike As Boolean = False
        Dim Start_Lon, Start_Lan As String
        Start_Lon = "" : Start_Lan = ""
        Tmp_Idle = 0 : PT = 0 : C = 0
        For i = SP To EP
            Tmp_Item = Data(i)
            If Tmp_Item.RPM > RPM1_Config.Check_Value1 Then
                If PT = 0 Then
                    SD = CDate(Tmp_Item.Date_Time)
                    Start_Lon = Tmp_Item.Lon
                    Start_Lan = Tmp_Item.Lan
                End If
                PT += 1
                If PT > RPM1_Config.Endure_Time Then
                    Start_Spike = True
                End If
                If Event_Max < Tmp_Item.RPM Then
                    Event_Max = Tmp_Item.RPM
                End If
                CD = CDate(Tmp_Item.Date_Time)
            Else
                If Start_Spike = True Then
                    PT += 1
                    Tmp_Idle += 1
                    If Tmp_Idle >= RPM1_Config.Interval Then
                        Dim New_Event As DataRow = Event1_Table.NewRow
                        New_Event("Driver_Num") = Tmp_Item.Driver_Num
                        New_Event("Line_ID") = 0
                        New_Event("Event_Type") = "RPM1"
                        New_Event("Event_Value") = Event_Max
                        New_Event("Check_Value") = RPM1_Config.Check_Value1
                        New_Event("Start_DateTime") = SD.ToString("yyyy-MM-dd HH:mm:ss")
                        New_Event("End_DateTime") = CD.ToString("yyyy-MM-dd HH:mm:ss")
                        New_Event("Event_Lon") = Start_Lon
                        New_Event("Event_Lan") = Start_Lan
                        Event1_Table.Rows.Add(New_Event)
                        PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                        Start_Spike = False
                        C += 1
                    End If
                Else
                    PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                End If
            End If
        Next
        Return C
    End Function

    ''' <summary>
    ''' Counts hard-acceleration runs, using the same confirm-and-close logic as Speed_Analysis on
    ''' the step between consecutive speeds.
    ''' </summary>
    Private Function Acc_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim PT, Tmp_Idle, C As Integer
        Dim SD, CD As Date
        Dim Tmp_Item As New Decoder.Item
        Dim Tmp_Speed, Tmp_Acc, Event_Max As Single
        Dim Start_Spike As Boolean = False
        Dim Start_Lon, Start_Lan As String
        Start_Lon = "" : Start_Lan = ""
        Tmp_Idle = 0 : PT = 0 : C = 0
        Event_Max = 0
        For i = SP To EP
            Tmp_Item = Data(i)
            ' Seeding Tmp_Speed with the first sample's own speed makes the first step of the
            ' range always 0.
            If i = SP Then
                Tmp_Speed = Tmp_Item.Speed
            End If
            ' Example with Check_Value1 10: speeds of 40 then 52 give a step of 12, which counts
            ' toward a run, while a drop gives a negative step that never does.
            Tmp_Acc = Tmp_Item.Speed - Tmp_Speed
            If Tmp_Acc > Acc_Config.Check_Value1 Then
                If PT = 0 Then
                    SD = CDate(Tmp_Item.Date_Time)
                    Start_Lon = Tmp_Item.Lon
                    Start_Lan = Tmp_Item.Lan
                End If
                PT += 1
                If PT > Acc_Config.Endure_Time Then
                    Start_Spike = True
                End If
                If Event_Max < Tmp_Acc Then
                    Event_Max = Tmp_Acc
                End If
                CD = CDate(Tmp_Item.Date_Time)
                ' Unlike the Speed and RPM1 scans, a step over the limit resets the gap count, so
                ' Interval consecutive non-matching samples are needed to close the run.
                Tmp_Idle = 0
            Else
                If Start_Spike = True Then
                    PT += 1
                    Tmp_Idle += 1
                    If Tmp_Idle >= Acc_Config.Interval Then
                        Dim New_Event As DataRow = Event1_Table.NewRow
                        ' Line_ID is not set for Acc events, so that column stays empty in these
                        ' rows.
                        New_Event("Driver_Num") = Tmp_Item.Driver_Num
                        New_Event("Event_Type") = "Acc"
                        New_Event("Event_Value") = Format(Event_Max, "0.##")
                        New_Event("Check_Value") = Acc_Config.Check_Value1
                        New_Event("Start_DateTime") = Format(SD, "yyyy-MM-dd HH:mm:ss")
                        New_Event("End_DateTime") = Format(CD, "yyyy-MM-dd HH:mm:ss")
                        New_Event("Event_Lon") = Start_Lon
                        New_Event("Event_Lan") = Start_Lan
                        Event1_Table.Rows.Add(New_Event)
                        ' Changing the For variable skips the next Interval * 2 samples after an
                        ' event, and if that passes EP the loop just ends. Tmp_Speed still holds
                        ' the emitting sample's speed, so the first step after the skip is
                        ' measured against that speed.
                        i += (Acc_Config.Interval * 2)
                        C += 1
                        PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                        Start_Spike = False
                    End If
                Else
                    PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                End If
            End If
            Tmp_Speed = Tmp_Item.Speed
        Next
        Return C
    End Function
    ''' <summary>
    ''' Uses the same run logic as Acc_Analysis, but the step is the absolute speed change, so a
    ''' drop counts as much as a rise: 60 to 45 gives 15.
    ''' </summary>
    Private Function Brake_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim PT, Tmp_Idle, C As Integer
        Dim SD, CD As Date
        Dim Tmp_Item As New Decoder.Item
        Dim Tmp_Speed, Tmp_Acc, Event_Max As Single
        Dim Start_Spike As Boolean = False
        Dim Start_Lon, Start_Lan As String
        Start_Lon = "" : Start_Lan = ""
        Tmp_Idle = 0 : PT = 0 : C = 0
        Event_Max = 0
        For i = SP To EP
            Tmp_Item = Data(i)
            If i = SP Then
                Tmp_Speed = Tmp_Item.Speed
            End If
            Tmp_Acc = System.Math.Abs(Tmp_Item.Speed - Tmp_Speed)
            If Tmp_Acc > Brake_Config.Check_Value1 Then
                If PT = 0 Then
                    SD = CDate(Tmp_Item.Date_Time)
                    Start_Lon = Tmp_Item.Lon
                    Start_Lan = Tmp_Item.Lan
                End If
                PT += 1
                If PT > Brake_Config.Endure_Time Then
                    Start_Spike = True
                End If
                If Event_Max < Tmp_Acc Then
                    Event_Max = Tmp_Acc
                End If
                CD = CDate(Tmp_Item.Date_Time)
                Tmp_Idle = 0
            Else
                If Start_Spike = True Then
                    PT += 1
                    Tmp_Idle += 1
                    If Tmp_Idle >= Brake_Config.Interval Then
                        Dim New_Event As DataRow = Event1_Table.NewRow
                        New_Event("Driver_Num") = Tmp_Item.Driver_Num
                        New_Event("Event_Type") = "Brake"
                        New_Event("Event_Value") = Format(Event_Max, "0.##")
                        New_Event("Check_Value") = Brake_Config.Check_Value1
                        New_Event("Start_DateTime") = Format(SD, "yyyy-MM-dd HH:mm:ss")
                        New_Event("End_DateTime") = Format(CD, "yyyy-MM-dd HH:mm:ss")
                        New_Event("Event_Lon") = Start_Lon
                        New_Event("Event_Lan") = Start_Lan
                        Event1_Table.Rows.Add(New_Event)
                        'Exceptional Case: Indicator Time <= interval Time
                        i += (Brake_Config.Interval * 2)
                        C += 1
                        PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                        Start_Spike = False
                    End If
                Else
                    PT = 0 : Tmp_Idle = 0 : Event_Max = 0
                End If
            End If
            Tmp_Speed = Tmp_Item.Speed
        Next
        Return C
    End Function
    ''' <summary>
    ''' Counts stops, which are runs of consecutive samples with Speed = 0. Here Check_Value1 is the
    ''' minimum number of such samples, and Endure_Time and Interval are not used. A run is judged
    ''' at the first moving sample after it, so a stop that is still running at EP is not recorded.
    ''' </summary>
    Private Function Idle_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim C As Integer
        Dim SD, CD As Date
        Dim Tmp_Idle As Integer = 0
        Dim Start_Lon, Start_Lan As String
        Start_Lon = ""
        Start_Lan = ""
        C = 0
        For i = SP To EP
            If Data(i).Speed = 0 Then
                If Tmp_Idle = 0 Then
                    SD = Data(i).Date_Time
                    Start_Lon = Data(i).Lon
                    Start_Lan = Data(i).Lan
                End If
                Tmp_Idle += 1
                CD = Data(i).Date_Time
            Else
                If Tmp_Idle >= Idle_Config.Check_Value1 Then
                    CD = Data(i).Date_Time
                    Dim New_Event As DataRow = Event1_Table.NewRow
                    New_Event("Driver_Num") = Data(i).Driver_Num
                    New_Event("Line_ID") = 0
                    New_Event("Event_Type") = "Idle"
                    ' Event_Value is the whole seconds from the first stopped sample to the first
                    ' moving sample. For example, 60 stopped samples taken one second apart
                    ' followed by motion give 60.
                    New_Event("Event_Value") = Math.Abs(DateDiff(DateInterval.Second, SD, CDate(Data(i).Date_Time)))
                    New_Event("Check_Value") = Idle_Config.Check_Value1
                    New_Event("Start_DateTime") = Format(SD, "yyyy-MM-dd HH:mm:ss")
                    New_Event("End_DateTime") = Format(CDate(Data(i).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    New_Event("Event_Lon") = Start_Lon
                    New_Event("Event_Lan") = Start_Lan
                    Event1_Table.Rows.Add(New_Event)
                    C += 1
                End If
                ' Stops shorter than the minimum are discarded here, and the next zero-speed
                ' sample starts a new run.
                Tmp_Idle = 0
            End If
        Next
        Return C
    End Function
    Private Function RPM2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim PT, Tmp_Idle, C As Integer
        Dim SD, CD As Date
        Dim Tmp_Item As New Decoder.Item
        Dim Start_Spike As Boolean = False
        Dim Start_Lon, Start_Lan As String
        Dim Start_Speed As Single = 0
        Start_Lon = "" : Start_Lan = ""
        Tmp_Idle = 0 : PT = 0 : C = 0
        Dim Event_RPM As Integer = 0
        Dim Tmp_Idle_RPM As Integer = 0
        For i = SP To EP
            Tmp_Item = Data(i)
            If Tmp_Item.Speed <= RPM2_Config.Check_Value1 Then
                If Tmp_Item.RPM > RPM2_Config.Check_Value2 Then
                    If PT = 0 Then
                        SD = CDate(Tmp_Item.Date_Time)
                        Start_Lon = Tmp_Item.Lon
                        Start_Lan = Tmp_Item.Lan
                        Start_Speed = Tmp_Item.Speed
                        Event_RPM = 0
                        Tmp_Idle_RPM = 0
                    End If
                    PT += 1
                    If PT > RPM2_Config.Endure_Time Then
                        Start_Spike = True
                    End If
                    CD = CDate(Tmp_Item.Date_Time)
                    ' Gap RPMs collected in Tmp_Idle_RPM are added to the sum only when RPM rises
                    ' over the limit again, so gap samples at the end of a run are left out.
                    Event_RPM += Tmp_Item.RPM + Tmp_Idle_RPM
                    If Tmp_Idle_RPM > 0 Then
                        Tmp_Idle_RPM = 0
                    End If
                Else
                    If Start_Spike = True Then
                        PT += 1
                        Tmp_Idle += 1
                        Tmp_Idle_RPM += Tmp_Item.RPM
                        If Tmp_Idle >= RPM2_Config.Interval Then
                            ' Assigning the Double result of / to an Integer rounds it. Example
                            ' with Endure_Time 2, Interval 1 and a limit of 2500: three samples at
                            ' 3000 give PT 3 and Event_RPM 9000. One sample at 1000 then makes PT
                            ' 4 and Tmp_Idle 1, so EVPM = 9000 / 3 = 3000.
                            Dim EVPM As Integer = Event_RPM / (PT - Tmp_Idle)
                            Dim New_Event As DataRow = Event1_Table.NewRow
                            New_Event("Driver_Num") = Tmp_Item.Driver_Num
                            New_Event("Line_ID") = 0
                            New_Event("Event_Type") = "RPM2"
                            New_Event("Event_Value") = Start_Speed & "@@@" & EVPM
                            New_Event("Check_Value") = RPM2_Config.Check_Value2
                            New_Event("Start_DateTime") = SD.ToString("yyyy-MM-dd HH:mm:ss")
                            New_Event("End_DateTime") = CD.ToString("yyyy-MM-dd HH:mm:ss")
                            New_Event("Event_Lon") = Start_Lon
                            New_Event("Event_Lan") = Start_Lan
                            Event1_Table.Rows.Add(New_Event)
                            ' Event_RPM is not cleared here; it is zeroed when the next run starts
                            ' at PT = 0.
                            PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                            EVPM = 0 : Tmp_Idle_RPM = 0
                            Start_Spike = False
                            C += 1
                        End If
                    Else
                        PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                        Event_RPM = 0 : Tmp_Idle_RPM = 0
                    End If
                End If
            Else
                ' Speed over the cap ends a confirmed run immediately, and here the divisor is all
                ' of PT, including any gap samples already counted.
                If Start_Spike = True Then
                    Dim EVPM As Integer = Event_RPM / PT
                    Dim New_Event As DataRow = Event1_Table.NewRow
                    New_Event("Driver_Num") = Tmp_Item.Driver_Num
                    New_Event("Line_ID") = 0
                    New_Event("Event_Type") = "RPM2"
                    New_Event("Event_Value") = Start_Speed & "@@@" & EVPM
                    New_Event("Check_Value") = RPM2_Config.Check_Value2
                    New_Event("Start_DateTime") = SD.ToString("yyyy-MM-dd HH:mm:ss")
                    New_Event("End_DateTime") = CD.ToString("yyyy-MM-dd HH:mm:ss")
                    New_Event("Event_Lon") = Start_Lon
                    New_Event("Event_Lan") = Start_Lan
                    Event1_Table.Rows.Add(New_Event)
                    PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                    Event_RPM = 0 : Tmp_Idle_RPM = 0
                    Start_Spike = False
                    C += 1
                Else
                    PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                    Event_RPM = 0 : Tmp_Idle_RPM = 0
                End If
            End If
        Next
        Return C
    End Function
    ''' <summary>
    ''' Mirrors RPM2_Analysis for low RPM at speed, where Speed is at least
    ''' RPM2_2_Config.Check_Value1 while RPM is under the shared Check_Value2. It writes "RPM2_2"
    ''' rows to Event2_Table with the start speed as Event_Value. A sample below the speed floor
    ''' closes a confirmed run at once.
    ''' </summary>
    Private Function RPM2_2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim PT, Tmp_Idle, C As Integer
        Dim SD, CD As Date
        Dim Tmp_Item As New Decoder.Item
        Dim Start_Spike As Boolean = False
        Dim Start_Lon, Start_Lan As String
        Dim Start_Speed As Single = 0
        Start_Lon = "" : Start_Lan = ""
        Tmp_Idle = 0 : PT = 0 : C = 0
        For i = SP To EP
            Tmp_Item = Data(i)
            If Tmp_Item.Speed >= RPM2_2_Config.Check_Value1 Then
                If Tmp_Item.RPM < RPM2_2_Config.Check_Value2 Then
                    If PT = 0 Then
                        SD = CDate(Tmp_Item.Date_Time)
                        Start_Lon = Tmp_Item.Lon
                        Start_Lan = Tmp_Item.Lan
                        Start_Speed = Tmp_Item.Speed
                    End If
                    PT += 1
                    If PT > RPM2_2_Config.Endure_Time Then
                        Start_Spike = True
                    End If
                    CD = CDate(Tmp_Item.Date_Time)
                Else
                    If Start_Spike = True Then
                        PT += 1
                        Tmp_Idle += 1
                        If Tmp_Idle >= RPM2_2_Config.Interval Then
                            Dim New_Event As DataRow = Event2_Table.NewRow
                            New_Event("Driver_Num") = Tmp_Item.Driver_Num
                            New_Event("Line_ID") = 0
                            New_Event("Event_Type") = "RPM2_2"
                            New_Event("Event_Value") = Start_Speed
                            New_Event("Check_Value") = RPM2_2_Config.Check_Value2
                            New_Event("Start_DateTime") = SD.ToString("yyyy-MM-dd HH:mm:ss")
                            New_Event("End_DateTime") = CD.ToString("yyyy-MM-dd HH:mm:ss")
                            New_Event("Event_Lon") = Start_Lon
                            New_Event("Event_Lan") = Start_Lan
                            Event2_Table.Rows.Add(New_Event)
                            PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                            Start_Spike = False

                        End If
                    Else
                        PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                    End If
                End If
            Else
                If Start_Spike = True Then
                    Dim New_Event As DataRow = Event2_Table.NewRow
                    New_Event("Driver_Num") = Tmp_Item.Driver_Num
                    New_Event("Line_ID") = 0
                    New_Event("Event_Type") = "RPM2_2"
                    New_Event("Event_Value") = Start_Speed
                    New_Event("Check_Value") = RPM2_2_Config.Check_Value2
                    New_Event("Start_DateTime") = SD.ToString("yyyy-MM-dd HH:mm:ss")
                    New_Event("End_DateTime") = CD.ToString("yyyy-MM-dd HH:mm:ss")
                    New_Event("Event_Lon") = Start_Lon
                    New_Event("Event_Lan") = Start_Lan
                    Event2_Table.Rows.Add(New_Event)
                    PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                    Start_Spike = False
                Else
                    PT = 0 : Tmp_Idle = 0 : Start_Speed = 0
                End If
            End If
        Next
        Return C
    End Function
End Class
