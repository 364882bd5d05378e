Imports BrisaRel
Imports EvviNix
Imports Xunit

''' <summary>
''' Job 7: trips and abnormal-driving events from a day of per-second items, and the rules the
''' trips rest on.
''' </summary>
Public Class AnalysisTests
    ''' <summary>
    ''' The NewFormat day holds two equal 109-second trips 60 s apart, so the second starts at
    ''' 08:02:49. Each trip ends on its first second of RPM 0, 108 s after its start. The first
    ''' Speed event starts at 08:00:56: after 40 idle seconds the ramp climbs 5 km/h a second and
    ''' reaches 85 there, the first speed above 80.
    ''' </summary>
    <Fact>
    Public Sub DecodedDay_GivesTwoTripsAndTheirEvents()
        Dim decoder As New Decoder
        Dim result As String = decoder.Decode(Write("20150203_N.bin", NewFormat()))
        Dim analysis As New Analysis
        analysis.Set_Config("Speed", 80, 3, 2)
        analysis.Set_Config("Idle", 30, 0, 0)
        analysis.Set_Config("RPM2", 1500, 3, 2)
        analysis.Set_Config("RPM2_Speed", 5, 0, 0)
        analysis.Set_Config("RPM2_Speed2", 40, 3, 2)
        ' result is "201" for a D0 file, so the file type passed is JAS201.
        Assert.True(analysis.Main_Analysis(decoder.Get_BusID(), 1, decoder.Get_Data(), "RPM", 1, "JAS" & result))

        ' One trip's speeds sum to 4155, and its expected distance is 415.5.
        Dim trips = analysis.Trips_Table.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r("Start_DateTime"), r("End_DateTime"), r("Trip_Distance"), r("Max_Speed"), r("Abnormal_Count"))).ToArray()
        Assert.Equal({"2015-02-03 08:00:00|2015-02-03 08:01:48|415.5|90|3", "2015-02-03 08:02:49|2015-02-03 08:04:37|415.5|90|3"}, trips)
        Assert.Equal({"Speed", "RPM2", "Idle", "Speed", "RPM2", "Idle"}, analysis.Event1_Table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Event_Type"))).ToArray())
        Assert.Equal("2015-02-03 08:00:56", analysis.Event1_Table.Rows(0)("Start_DateTime"))
        Assert.Equal(2, analysis.Event2_Table.Rows.Count)
    End Sub

    ''' <summary>A quiet day of one item a second, or of PerSecond items, with the odometer at 100 a second.</summary>
    Private Shared Function QuietDay(Optional ByVal PerSecond As Integer = 1) As ArrayList
        ' i \ PerSecond repeats each timestamp PerSecond times, while the odometer rises 100 per
        ' item whatever the speed; with PerSecond 2, items 0 and 1 both read 00:00:00.
        Dim data As New ArrayList
        For i = 0 To 86400 * PerSecond - 1
            Dim item As New Decoder.Item("D1")
            item.Date_Time = #2/3/2015#.AddSeconds(i \ PerSecond).ToString("yyyy-MM-dd HH:mm:ss")
            item.Total_Sum_Speed = i * 100
            data.Add(item)
        Next
        Return data
    End Function

    Private Shared Sub SetSeconds(ByVal Data As ArrayList, ByVal From As Integer, ByVal Count As Integer, ByVal Speed As Integer, ByVal Rpm As Integer, Optional ByVal Acc As Char = "0"c)
        ' Items per second come from the list size, so From 100 and Count 100 on a half-second day
        ' touch items 200 to 399.
        Dim perSecond As Integer = Data.Count \ 86400
        For i = From * perSecond To (From + Count) * perSecond - 1
            Dim item As Decoder.Item = Data(i)
            ' D0 holds the ACC flag, "1" for on, and is reset to "0" unless Acc is given.
            item.Speed = Speed : item.RPM = Rpm : item.D0 = Acc
            Data(i) = item
        Next
    End Sub

    ''' <summary>
    ''' Each row's value of Name as text, for one-line comparisons.
    ''' </summary>
    Private Shared Function Column(ByVal Table As DataTable, ByVal Name As String) As String()
        Return Table.Rows.Cast(Of DataRow)().Select(Function(r) r(Name).ToString()).ToArray()
    End Function

    <Fact>
    Public Sub Trips_SplitOnRpmOrOnAcc()
        ' Seconds 100–199 run on RPM with ACC off, and 200–299 on ACC with RPM 0. RPM mode's first
        ' trip is the RPM stretch and ACC mode's only trip is the ACC stretch, each ending on the
        ' first second without its signal (00:03:20 and 00:05:00).
        Dim data = QuietDay()
        SetSeconds(data, 100, 100, 30, 1500)
        SetSeconds(data, 200, 100, 0, 0, "1"c)
        Dim byRpm As New Analysis
        byRpm.Main_Analysis("C", 1, data, "RPM", 1, "JAS201")
        Assert.Equal({"2015-02-03 00:01:40", "2015-02-03 00:03:20"}, {byRpm.Trips_Table.Rows(0)("Start_DateTime"), byRpm.Trips_Table.Rows(0)("End_DateTime")})
        Dim byAcc As New Analysis
        byAcc.Main_Analysis("C", 1, data, "Acc", 1, "JAS201")
        Assert.Equal({"2015-02-03 00:03:20", "2015-02-03 00:05:00"}, {byAcc.Trips_Table.Rows(0)("Start_DateTime"), byAcc.Trips_Table.Rows(0)("End_DateTime")})
        Assert.Equal(1, byAcc.Trips_Table.Rows.Count)
    End Sub

    ''' <summary>A trip from 23:53:20, idle for 101 s, then at 40 km/h past the day's end.</summary>
    Private Shared Sub AddOpenTrip(ByVal Data As ArrayList)
        ' 86000 s is 23:53:20, and 101 + 299 seconds reach 86400, so the trip still runs at
        ' 23:59:59.
        SetSeconds(Data, 86000, 101, 0, 800)
        SetSeconds(Data, 86101, 299, 40, 1500)
    End Sub

    <Fact>
    Public Sub TripOpenAtTheDayEnd_IsOverDayWithItsFullIdle()
        Dim data = QuietDay()
        AddOpenTrip(data)
        Dim analysis As New Analysis
        analysis.Main_Analysis("C", 1, data, "RPM", 1, "JAS201")
        ' Over_Day 1 and all 101 idle seconds are expected, though the day cuts the trip.
        Assert.Equal({"1", "101", "2015-02-03 23:59:59"}, {analysis.Trips_Table.Rows(0)("Over_Day"), analysis.Trips_Table.Rows(0)("Idle_Time"), analysis.Trips_Table.Rows(0)("End_DateTime")})
    End Sub

    ''' <summary>Ten seconds at 2000 RPM standing, a rise of 10 km/h a second to 60, then drops of 15.</summary>
    Private Shared Function AddRamp(ByVal Data As ArrayList, ByVal From As Integer) As ArrayList
        ' Ten standing seconds at 2000 RPM give the RPM2 event; the speeds then rise 10 km/h a
        ' second and fall 15, and the trip lasts until From + 26.
        SetSeconds(Data, From, 10, 0, 2000)
        Dim speeds As Integer() = {10, 20, 30, 40, 50, 60, 60, 60, 60, 60, 45, 30, 15, 0, 0, 0}
        For k = 0 To speeds.Length - 1
            SetSeconds(Data, From + 10 + k, 1, speeds(k), 1000)
        Next
        Return Data
    End Function

    <Fact>
    Public Sub AccBrakeAndRpm2Events_CarryTheirValues()
        Dim analysis As New Analysis
        analysis.Set_Config("Acc", 4, 3, 2)
        ' The expected values are the per-second changes: 10 is past the Acc threshold of 4 and 15
        ' past the Brake threshold of 12, while RPM2's value joins speed 0 and RPM 2000.
        analysis.Set_Config("Brake", 12, 2, 2)
        analysis.Set_Config("RPM2", 1500, 3, 2)
        analysis.Set_Config("RPM2_Speed", 5, 0, 0)
        analysis.Main_Analysis("C", 1, AddRamp(QuietDay(), 100), "RPM", 1, "JAS201")
        Assert.Equal({"RPM2=0@@@2000", "Acc=10", "Brake=15"}, Events(analysis.Event1_Table))
    End Sub

    Private Shared Function Trips(ByVal Table As DataTable) As String()
        Return Table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Start_DateTime")).Substring(11) & "-" & CStr(r("End_DateTime")).Substring(11) & " idle " & CStr(r("Idle_Time"))).ToArray()
    End Function

    Private Shared Function Events(ByVal Table As DataTable) As String()
        Return Table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Event_Type")) & "=" & CStr(r("Event_Value"))).ToArray()
    End Function

    ''' <summary>
    ''' An ACC-only trip, a ramp trip started by RPM, and a trip still open at the day's end; the
    ''' second must end on RPM 0 although the first ended on ACC.
    ''' </summary>
    <Fact>
    Public Sub Analysis_20121224_EndsEachTripOnItsOwnSignalAndKeepsEventValues()
        Dim data = QuietDay()
        SetSeconds(data, 100, 100, 0, 0, "1"c)
        AddRamp(data, 300)
        AddOpenTrip(data)
        Dim analysis As New Analysis_20121224
        analysis.Set_Config("Acc", 4, 3, 2)
        analysis.Set_Config("Brake", -12, 2, 2)
        ' In ACC mode the ramp trip, with ACC off throughout, still ends on RPM 0 at 00:05:26; the
        ' negative Brake threshold gives a negative value, -15.
        analysis.Main_Analysis("C", 1, data, "Acc", 1)
        Assert.Equal({"00:01:40-00:03:20 idle 101", "00:05:00-00:05:26 idle 14", "23:53:20-23:59:59 idle 101"}, Trips(analysis.Trips_Table))
        Assert.Equal({"Acc=10", "Brake=-15"}, Events(analysis.Event_Table))
    End Sub

    ''' <summary>
    ''' Half-second items: after an ACC-only trip, a trip by RPM warms up for 60 s, creeps up 1 km/h a
    ''' second to 40, jumps by 10 km/h a second to 70 and drops back to 40; a last trip runs past the
    ''' day's end.
    ''' </summary>
    <Fact>
    Public Sub Analysis_Old_EndsTripsOnTheirSignalAndMeasuresWarmUpAndSpeedChanges()
        ' The warm-up spans seconds 1000–1059 and the creep 1060–1099, and 40 km/h holds to 2999,
        ' so the trip ends at 3000, which is 00:50:00.
        Dim data = QuietDay(2)
        SetSeconds(data, 100, 100, 0, 0, "1"c)
        SetSeconds(data, 1000, 60, 0, 800)
        For v = 1 To 40 : SetSeconds(data, 1059 + v, 1, v, 1200) : Next
        SetSeconds(data, 1100, 1900, 40, 1500)
        For k = 0 To 2 : SetSeconds(data, 1200 + k, 1, 50 + 10 * k, 1500) : SetSeconds(data, 1300 + k, 1, 60 - 10 * k, 1500) : Next
        SetSeconds(data, 1203, 97, 70, 1500)
        AddOpenTrip(data)
        Dim analysis As New Analysis_Old With {.Has_RPM = True}
        analysis.Set_Config("Warm", 120, 0, 0)
        analysis.Set_Config("Acc", 0.5, 2, 0)
        analysis.Set_Config("Brake", -0.5, 2, 0)
        analysis.Main_Analysis(data)
        Assert.Equal({"00:01:40-00:03:20 idle 101", "00:16:40-00:50:00 idle 61", "23:53:20-23:59:59 idle 101"}, Trips(analysis.Trips_Table))
        ' Only the jump and the drop raise an event; the creep of 1 km/h a second raises none.
        Assert.Equal({"Warm=1", "Acc=1.04", "Brake=-1.04"}, Events(analysis.Event_Table))
    End Sub

    <Fact>
    Public Sub TripDistance_DependsOnTheFileType()
        ' The odometer adds 100 a second regardless of speed, so the 900-second trip spans 90000.
        Dim data = QuietDay()
        SetSeconds(data, 100, 900, 30, 1500)
        Dim jas201 As New Analysis
        jas201.Main_Analysis("C", 1, data, "RPM", 1, "JAS201")
        Dim other As New Analysis
        other.Main_Analysis("C", 1, data, "RPM", 1, "JAS301")
        ' 90000 is 9000 tenths for JAS201 files, and 90000 \ 6 \ 6 / 2000 = 1.25 for the others.
        Assert.Equal({"9000", "1.25"}, {jas201.Trips_Table.Rows(0)("Trip_Distance"), other.Trips_Table.Rows(0)("Trip_Distance")})
    End Sub

    <Fact>
    Public Sub Rpm2Checks_RunOnlyForType2One_AndRpm2_2RowsAreNotCounted()
        ' RPM2 falls at 100–119 (2000 RPM standing) and RPM2_2 at 120–139 (1000 RPM at 50 km/h),
        ' then the engine idles.
        Dim data = QuietDay()
        SetSeconds(data, 100, 20, 0, 2000)
        SetSeconds(data, 120, 20, 50, 1000)
        SetSeconds(data, 140, 20, 0, 800)
        Dim results As New List(Of String)
        For Each type2 In {1, 2}
            Dim analysis As New Analysis
            analysis.Set_Config("RPM2", 1500, 3, 2)
            analysis.Set_Config("RPM2_Speed", 5, 0, 0)
            analysis.Set_Config("RPM2_Speed2", 40, 3, 2)
            analysis.Main_Analysis("C", 1, data, "RPM", type2, "JAS201")
            ' Each run becomes Event1 types, Event2 types and the abnormal count joined by bars.
            results.Add(String.Join("|", String.Join(",", Column(analysis.Event1_Table, "Event_Type")), String.Join(",", Column(analysis.Event2_Table, "Event_Type")),
                                    analysis.Trips_Table.Rows(0)("Abnormal_Count")))
        Next
        ' With Type2 1, RPM2 goes to Event1_Table and RPM2_2 to Event2_Table, and only RPM2 adds
        ' to Abnormal_Count; with Type2 2 neither check runs.
        Assert.Equal({"RPM2|RPM2_2|1", "||0"}, results.ToArray())
    End Sub

    <Fact>
    Public Sub UnknownConfigType_IsIgnored()
        Dim data = QuietDay()
        SetSeconds(data, 100, 100, 90, 3000)
        Dim analysis As New Analysis
        ' "speed" in lower case and "RPM" are expected to set nothing, so 100 s at 90 km/h and
        ' 3000 RPM raises no event.
        analysis.Set_Config("speed", 10, 0, 0)
        analysis.Set_Config("RPM", 10, 0, 0)
        analysis.Main_Analysis("C", 1, data, "RPM", 1, "JAS201")
        Assert.Equal(0, analysis.Event1_Table.Rows.Count)
        Assert.Equal("0", analysis.Trips_Table.Rows(0)("Abnormal_Count"))
    End Sub
End Class
