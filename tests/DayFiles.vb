''' <summary>
''' Day files of the older formats, each holding the same seconds from 08:00:00: two trips of
''' idle with a rev, a ramp up to 90 km/h, a slow stretch at low RPM, a ramp down and the engine
''' off, with a minute of engine off between them.
''' </summary>
Public Module DayFiles
    Public ReadOnly Start As Date = #2/3/2015 8:00:00 AM#
    Private ReadOnly Epoch As Date = #1/1/1970 8:00:00 AM#

    ''' <summary>Speed and RPM of each second of one trip.</summary>
    Public Function Trip() As List(Of Integer())
        Dim s As New List(Of Integer())
        For i = 0 To 39 : s.Add({0, If(i >= 5 AndAlso i <= 15, 2000, 800)}) : Next
        For v = 5 To 90 Step 5 : s.Add({v, 1000 + 20 * v}) : Next
        For i = 1 To 30 : s.Add({90, 2800}) : Next
        For i = 1 To 10 : s.Add({50, 1200}) : Next
        For v = 40 To 0 Step -10 : s.Add({v, 900}) : Next
        For i = 1 To 5 : s.Add({0, 800}) : Next
        s.Add({0, 0})
        Return s
    End Function

    ''' <summary>Speed and RPM of each second from Start: 109 s, 60 s off, 109 s.</summary>
    Public Function Day() As List(Of Integer())
        Return Trip().Concat(Enumerable.Repeat({0, 0}, 60)).Concat(Trip()).ToList()
    End Function

    Public Function Seconds(ByVal t As Date) As Byte()
        Return LE(CLng((t - Epoch).TotalSeconds), 4)
    End Function

    ''' <summary>First byte D0: a D0 head, a D1 position, then one D2 record a second.</summary>
    Public Function NewFormat() As Byte()
        Dim parts As New List(Of Byte()) From {Join({&HD0, 0, 0}, Seconds(Start), {0, 0}, Ascii("CAR01", 11), Ascii("ENGINE01", 21)),
                                                Join({&HD1}, LE(25030000, 4), LE(121500000, 4), {1}, LE(1000, 2))}
        Dim total As Long = 0
        For Each sec In Day()
            total += sec(0)
            parts.Add(Join({&HD2, &H78, &H56, &H34, &H12, CByte(If(sec(1) > 0, &H80, 0)), CByte(sec(0))}, LE(sec(1), 2), LE(total, 4)))
        Next
        Return Join(parts.ToArray())
    End Function

    ''' <summary>First byte D7: 32-byte records; the file name gives the day and the bus ID.</summary>
    Public Function SpecialFormat() As Byte()
        Dim parts As New List(Of Byte())
        Dim total As Long = 0
        Dim t As Date = Start
        For Each sec In Day()
            total += sec(0)
            parts.Add(Join({&HD7, 1, 0}, Seconds(t), LE(total * 100, 4), {&H4, &H3, &H2, &H1, 0}, LE(121500000, 4), LE(25030000, 4),
                           {0, CByte(sec(0)), CByte(sec(1) \ 50), CByte(If(sec(1) > 0, &H80, 0)), 0, 0, 0, 0}))
            t = t.AddSeconds(1)
        Next
        Return Join(parts.ToArray())
    End Function

    ''' <summary>
    ''' First byte FA: a 24-byte head, an FB driver, an F0 time, then 7-byte (or 6-byte) FC records,
    ''' each one second of speed in tenths plus one repeated half second.
    ''' </summary>
    Public Function OldFormat(Optional ByVal RecordLength As Integer = 7) As Byte()
        Dim parts As New List(Of Byte()) From {Join({&HFA}, Ascii("CAR01     ", 11), Bcd("150203000000"), New Byte(5) {}),
                                                Join({&HFB}, Ascii("DRV0001", 20)), Join({&HF0}, Bcd("150203080000"), {0})}
        For Each sec In Day()
            Dim tenths As Integer = sec(0) * 10
            parts.Add(New Byte() {&HFC, CByte(sec(1) \ 50), 0, CByte(If(sec(1) > 0, 1, 0)), 0, CByte(tenths \ 16), CByte((tenths Mod 16) * 16 + 1)}.Where(Function(b, k) k <> 4 OrElse RecordLength = 7).ToArray())
        Next
        Return Join(parts.ToArray())
    End Function
End Module
