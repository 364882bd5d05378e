Imports BrisaRel
Imports EvviNix

''' <summary>
''' Example of the trip analysis: decodes a day file (first byte D0, D7 or FA) and prints the
''' trips and abnormal-driving events that Analysis finds in it.
''' Usage: Example.exe &lt;day file&gt; [RPM|Acc]
''' </summary>
Module Program
    Function Main(ByVal args As String()) As Integer
        If args.Length < 1 Then
            Console.WriteLine("Usage: Example.exe <day file> [RPM|Acc]")
            Return 1
        End If
        Dim decoder As New Decoder
        Dim result As String = decoder.Decode(args(0))
        If decoder.Get_Data().Count < 86400 Then
            Console.WriteLine(result)
            Return 1
        End If

        ' Example thresholds: speed above 80 km/h, RPM above 2500, a speed change above 4 (Acc) or
        ' 8 (Brake) km/h per second, idling of 30 s, RPM above 1500 at 5 km/h or less (RPM2) and
        ' below it at 40 km/h or more (RPM2_2).
        Dim analysis As New Analysis
        analysis.Set_Config("Speed", 80, 3, 2)
        analysis.Set_Config("RPM1", 2500, 3, 2)
        analysis.Set_Config("Acc", 4, 3, 2)
        analysis.Set_Config("Brake", 8, 3, 2)
        analysis.Set_Config("Idle", 30, 0, 0)
        analysis.Set_Config("RPM2", 1500, 3, 2)
        analysis.Set_Config("RPM2_Speed", 5, 0, 0)
        analysis.Set_Config("RPM2_Speed2", 40, 3, 2)
        analysis.Main_Analysis(decoder.Get_BusID(), 1, decoder.Get_Data(), If(args.Length > 1, args(1), "RPM"), 1, "JAS" & result)

        Console.WriteLine("Decoded: " & result & ", bus " & decoder.Get_BusID() & ", " & decoder.Get_Date().ToString("yyyy-MM-dd"))
        Print("Trips_Table", analysis.Trips_Table)
        Print("Event1_Table", analysis.Event1_Table)
        Print("Event2_Table", analysis.Event2_Table)
        Return 0
    End Function

    Private Sub Print(ByVal Name As String, ByVal Table As DataTable)
        Console.WriteLine(Name & " (" & Table.Rows.Count & ")")
        For Each row As DataRow In Table.Rows
            Console.WriteLine("  " & String.Join(", ", Table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName & "=" & row(c).ToString())))
        Next
    End Sub
End Module
