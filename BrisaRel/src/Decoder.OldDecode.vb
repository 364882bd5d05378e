' Decodes a binary recorder log into one day of 172800 half-second rows in Data, where row n
' stands for n/2 seconds after midnight of Data_Date. A single byte scan switches on tag bytes F0
' to FF. Header and time records pad Data with filler rows up to their clock time, position
' records update the coordinates carried into later rows, and FC sample records add a speed, RPM
' and input row plus zero-speed repeats. Driver IDs go into Driver_Data, the vehicle ID into
' Car_Engine and Bus_ID, and problems into Err_Msg. The FC record length is guessed, may be
' flipped with a rescan, and its final value picks the returned code.
Imports NPOI.SS.UserModel
Imports NPOI.HSSF.UserModel
Imports System.IO.File
Imports ValvoNix.mShare

Partial Public Class Decoder

#Region "Move to Database"
    Public Function Old_Decode(filename As String) As String
        Dim XTime As Date
        ' Both lists start empty on every call, so Data.Count always doubles as the next free
        ' half-second slot.
        Data.Clear()
        TmpData.Clear()
        Dim Raw_data_chr() As Byte = My.Computer.FileSystem.ReadAllBytes(filename)
        Dim i As Integer

        ' Counts every FC record, including ones whose parse threw; it is only written into the D0
        ' change log in msg.
        Dim count As Integer = 0

        Dim Current_Sum_Speed As UInteger = 0
        Dim GPS_Connect_State As Char = "A"c
        Dim Current_Item As New Item
        Dim Current_Driver As String = ""
        Dim Unknown_Data_Count As Integer = 0
        Dim Filtered_Speed As Short = 0
        Dim Data_Date As Date
        ' Counts FC records after the first and stops at 5; while it is below 5, unknown bytes can
        ' flip the FC length and restart the scan.
        Dim FC_Count As Integer = 0
        ' False until the first FC record has guessed FC_End_Offset.
        Dim State As Boolean = False
        ' Stays 0 until the first FC speed seeds Filtered_Speed, so the jump filter has a starting
        ' value.
        Dim Speed_Seeded As Integer = 0
        ' Offset of the last byte of an FC record: 6 for 7-byte records, 5 for 6-byte ones.
        Dim FC_End_Offset As Integer = 6
        Dim Lon As UInteger = 0
        Dim Lan As UInteger = 0
        ' Placeholder day that the FA case treats as "no header yet"; rows added before any FA
        ' header are timed from it.
        Data_Date = "1980-09-19"
        Dim Trip_Sum_Distance_Tmp As UInteger = 0
        ' Last D0 value logged; starting at "0" means a first D0 of "0" is not logged but a first
        ' "1" is.
        Dim type As String = "0"
        Dim msg As String = ""
        ' New table on each call with one Driver_ID column and one row per distinct FB driver.
        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")
        ' The Do body runs once and leaves by Exit Do; the skip label lets the unknown-byte
        ' handler restart the For scan at byte 0.
        Do While True
skip:
            ' Each case adds to i to step over its record body, and Next adds one more, so a skip
            ' of 7 means an 8-byte record.
            For i = 0 To Raw_data_chr.Length - 1
                Select Case Hex(Raw_data_chr(i))
                    Case "F0"
                        Try
                            ' Fields are BCD: Hex of a byte gives its two decimal digits, so time
                            ' bytes &H08 &H30 &H00 read as "8:30:0".
                            XTime = CDate("20" + Format(Val(Hex(Raw_data_chr(i + 1))), "00") + "/" + Hex(Raw_data_chr(i + 2)) + "/" + Hex(Raw_data_chr(i + 3)) + " " + Hex(Raw_data_chr(i + 4)) + ":" + Hex(Raw_data_chr(i + 5)) + ":" + Hex(Raw_data_chr(i + 6)))

                            Dim temp As Integer = 0
                            Dim Start_Index As Integer = Data.Count
                            ' Pads up to the slot just before this time: 8:30:00 is 30600 s, so
                            ' rows fill through slot 61199 and the next row is 08:30:00.0. Nothing
                            ' is added if Data already reaches that slot; Current_Item is not
                            ' renewed, so its other fields come from the last row built.
                            For temp = Start_Index To (XTime.TimeOfDay.TotalSeconds * 2) - 1 Step 1

                                If temp Mod 2 = 0 Then
                                    Current_Item.State = "DownLoading"
                                    ' The ".0" or ".5" in the format is literal text picked by
                                    ' slot parity, so the half-second label comes from temp being
                                    ' odd or even.
                                    Current_Item.Date_Time = DateAdd(DateInterval.Second, temp * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.0")
                                    Current_Item.Total_Sum_Speed = Current_Sum_Speed
                                    Current_Item.Trip_Sum_Speed = Trip_Sum_Distance_Tmp
                                    Current_Item.Lon = Lon
                                    Current_Item.Lan = Lan
                                    Data.Add(Current_Item)
                                Else
                                    Current_Item.State = "DownLoading"
                                    Current_Item.Date_Time = DateAdd(DateInterval.Second, temp * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.5")
                                    Current_Item.Total_Sum_Speed = Current_Sum_Speed
                                    Current_Item.Trip_Sum_Speed = Trip_Sum_Distance_Tmp
                                    Current_Item.Lon = Lon
                                    Current_Item.Lan = Lan
                                    Data.Add(Current_Item)
                                End If
                            Next

                        Catch ex As Exception
                            ' A bad date or a record cut off at the file end lands here; padding
                            ' stops but i still advances.
                            Err_Msg = "Exception at " & i
                        End Try
                        i = i + 7
                    ' 21-byte record, skipped unread.
                    Case "F3"
                        i = i + 20
                    ' F5 and F6 are 8-byte records, skipped unread.
                    Case "F5"
                        i = i + 7
                    Case "F6"
                        i = i + 7
                    Case "F7"
                        Try
                            Dim longitude As UInteger = 0
                            Dim latitude As UInteger = 0
                            ' Bytes 1 and 2 give whole degrees, byte 1 the hundreds, and bytes 3
                            ' to 5 give minutes as mm.mmmm, turned into degrees and scaled by
                            ' 1000000. Bytes 01 21 30 45 00 give 100000000 + 21000000 +
                            ' 30.45/60*1000000 = 121507500. Byte 6 is not read.
                            longitude = Val(Hex(Raw_data_chr(i + 1))) * 100000000
                            longitude = longitude + Val(Hex(Raw_data_chr(i + 2))) * 1000000

                            longitude = longitude + (Val(Hex(Raw_data_chr(i + 3))) + Val(Hex(Raw_data_chr(i + 4))) * 0.01 + Val(Hex(Raw_data_chr(i + 5))) * 0.0001) / 60 * 1000000

                            ' Latitude has one degree byte, byte 7, and minutes in bytes 8 to 10.
                            latitude = Val(Hex(Raw_data_chr(i + 7))) * 1000000
                            latitude = latitude + (Val(Hex(Raw_data_chr(i + 8))) + Val(Hex(Raw_data_chr(i + 9))) * 0.01 + Val(Hex(Raw_data_chr(i + 10))) * 0.0001) / 60 * 1000000
                            ' A zero on either axis keeps the last Lon and Lan and marks the state
                            ' V.
                            If longitude <> 0 AndAlso latitude <> 0 Then
                                Lon = longitude
                                Lan = latitude

                                GPS_Connect_State = "A"
                            Else
                                GPS_Connect_State = "V"
                            End If
                        Catch ex As Exception
                            ' On an exception the position is cleared to zero instead of kept.
                            Lon = 0
                            Lan = 0
                            GPS_Connect_State = "V"
                        End Try
                        ' 11-byte record.
                        i = i + 10

                    Case "F8" 'with F7
                        ' F8 and F9 are 19-byte records, skipped unread.
                        i = i + 18
                    Case "F9" 'with F7
                        i = i + 18
                    Case "FA"
                        Try
                            ' Layout: ASCII ID in bytes 1 to 10, byte 11 unread, BCD timestamp in
                            ' bytes 12 to 17.
                            Dim New_Time As Date = CDate("20" + Format(Val(Hex(Raw_data_chr(i + 12))), "00") + "/" + Hex(Raw_data_chr(i + 13)) + "/" + Hex(Raw_data_chr(i + 14)) + " " + Hex(Raw_data_chr(i + 15)) + ":" + Hex(Raw_data_chr(i + 16)) + ":" + Hex(Raw_data_chr(i + 17)))
                            ' Midnight of the header's day, used only in the day comparison below.
                            Dim xZero As Date = CDate(New_Time.ToString("yyyy-MM-dd 00:00:00"))

                            ' The placeholder date means no FA header has set the day yet.
                            ' After that, if this header's day differs from Data_Date, Err_Msg
                            ' is set and this header is otherwise ignored.
                            If Not Format(Data_Date, "yyyy-MM-dd") = "1980-09-19" Then
                                If Not Format(Data_Date, "yyyy-MM-dd") = Format(xZero, "yyyy-MM-dd") Then
                                    Err_Msg = "Multi Days"
                                    Exit Try
                                End If
                            End If

                            XTime = CDate("20" + Format(Val(Hex(Raw_data_chr(i + 12))), "00") + "/" + Hex(Raw_data_chr(i + 13)) + "/" + Hex(Raw_data_chr(i + 14)) + " " + Hex(Raw_data_chr(i + 15)) + ":" + Hex(Raw_data_chr(i + 16)) + ":" + Hex(Raw_data_chr(i + 17)))
                            ' Data_Date here is the local variable, which shadows the member; the
                            ' next line copies the day out to the member.
                            Data_Date = CDate(XTime.ToString("yyyy-MM-dd 00:00:00"))
                            Me.Data_Date = Data_Date
                            ' Ten bytes taken as characters and trimmed; the same text becomes
                            ' Bus_ID.
                            Car_Engine = Trim(Chr(Raw_data_chr(i + 1)) + Chr(Raw_data_chr(i + 2)) + Chr(Raw_data_chr(i + 3)) + Chr(Raw_data_chr(i + 4)) + Chr(Raw_data_chr(i + 5)) + Chr(Raw_data_chr(i + 6)) + Chr(Raw_data_chr(i + 7)) + Chr(Raw_data_chr(i + 8)) + Chr(Raw_data_chr(i + 9)) + Chr(Raw_data_chr(i + 10)))
                            Bus_ID = Car_Engine

                            Dim tmp As Integer = 0
                            Dim Start_Index As Integer = Data.Count
                            ' The trip sum restarts at each header that passes the day check.
                            Trip_Sum_Distance_Tmp = 0
                            ' Like the F0 padding, but each filler row is a fresh Item with state
                            ' "Null" and the newly set Data_Date as its base.
                            For tmp = Start_Index To (XTime.TimeOfDay.TotalSeconds * 2) - 1 Step 1
                                If tmp Mod 2 = 0 Then
                                    Current_Item = New Item("")
                                    Current_Item.Date_Time = DateAdd(DateInterval.Second, tmp * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.0")
                                    Current_Item.State = "Null"
                                    Current_Item.Total_Sum_Speed = Current_Sum_Speed
                                    Current_Item.Trip_Sum_Speed = Trip_Sum_Distance_Tmp
                                    Current_Item.Lon = Lon
                                    Current_Item.Lan = Lan
                                    Data.Add(Current_Item)
                                Else
                                    Current_Item = New Item("")
                                    Current_Item.Date_Time = DateAdd(DateInterval.Second, tmp * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.5")
                                    Current_Item.State = "Null"
                                    Current_Item.Total_Sum_Speed = Current_Sum_Speed
                                    Current_Item.Trip_Sum_Speed = Trip_Sum_Distance_Tmp
                                    Current_Item.Lon = Lon
                                    Current_Item.Lan = Lan
                                    Data.Add(Current_Item)
                                End If
                            Next

                        Catch ex As Exception
                            ' i still advances over the 24-byte record.
                            Err_Msg = "Exception at " & i
                        End Try
                        ' 24-byte record.
                        i = i + 23

                    Case "FB"
                        Try
                            ' Seven ASCII bytes, trimmed; this driver is stamped on every later FC
                            ' row.
                            Current_Driver = Trim(Chr(Raw_data_chr(i + 1)) + Chr(Raw_data_chr(i + 2)) + Chr(Raw_data_chr(i + 3)) + Chr(Raw_data_chr(i + 4)) + Chr(Raw_data_chr(i + 5)) + Chr(Raw_data_chr(i + 6)) + Chr(Raw_data_chr(i + 7)))
                            ' Single quotes are doubled so the ID can sit inside the filter's
                            ' string literal.
                            Dim DR_Rows As DataRow() = Driver_Data.[Select]("Driver_ID = '" & Current_Driver.Replace("'", "''") & "'")

                            If DR_Rows.Length = 0 Then
                                Dim dr As DataRow

                                dr = Driver_Data.NewRow()
                                dr(0) = Current_Driver

                                Driver_Data.Rows.Add(dr)
                            End If
                        Catch ex As Exception
                            Err_Msg = "Exception at " & i
                        End Try
                        ' 21-byte record.
                        i = i + 20
                    Case "FC"
                        ' Counts FC records after the first, up to 5; from then on the
                        ' unknown-byte restart no longer fires.
                        If State = True AndAlso FC_Count < 5 Then
                            FC_Count = FC_Count + 1
                        End If
                        If Not State Then
                            ' This runs on the first FC record only and guesses the record
                            ' length from the bytes at offsets 6 and 7. If byte 6 is a tag
                            ' value but byte 7 is not, FC_End_Offset is 5. Otherwise it is 6.
                            ' FC_End_Offset is the offset of the record's last byte, so the
                            ' record spans FC_End_Offset+1 bytes.
                            Select Case Hex(Raw_data_chr(i + 6))
                                Case "F0", "F3", "F5", "F6", "F7", "F8", "F9", "FA", "FB", "FC", "FD", "FE"
                                    Select Case Hex(Raw_data_chr(i + 7))
                                        Case "F0", "F3", "F5", "F6", "F7", "F8", "F9", "FA", "FB", "FC", "FD", "FE"
                                            FC_End_Offset = 6
                                        Case Else
                                            FC_End_Offset = 5
                                    End Select
                                Case Else
                                    FC_End_Offset = 6
                            End Select
                            State = True

                        End If

                        Try
                            Current_Item = New Item(Current_Driver)
                            ' RPM is byte 1 times 50; bytes above 100 give more than 5000 and are
                            ' zeroed.
                            Dim RPM_Value As Integer = 50 * Raw_data_chr(i + 1)
                            ' Speed has 12 bits: the byte before the last plus the high nibble of
                            ' the last byte, whose low nibble is the repeat count. Last bytes &H03
                            ' &H2A give 3*16+2 = 50, so 5.0 after the 0.1 scale, with 10 repeats.
                            Dim Speed As Short = Raw_data_chr(i + FC_End_Offset - 1) * 16 + Raw_data_chr(i + FC_End_Offset) \ 16
                            ' Byte 3 holds one input flag per bit.
                            Dim IO As Short = Raw_data_chr(i + 3)
                            If RPM_Value > 5000 Then
                                RPM_Value = 0
                            End If
                            If Speed_Seeded = 0 Then
                                Filtered_Speed = Speed
                                Speed_Seeded = 1
                            End If
                            ' A rise of 300 or more (30.0 after scaling) over the last accepted
                            ' speed is dropped and the old value reused; any fall is accepted.
                            If Val(Speed) - Val(Filtered_Speed) < 300 Then Filtered_Speed = Speed
                            Current_Item.Speed = Filtered_Speed * 0.1

                            If Current_Item.Speed < 0.1 Then Current_Item.Speed = 0

                            ' Both sums add raw tenths, one step per FC row.
                            Current_Sum_Speed = Current_Sum_Speed + Filtered_Speed
                            Trip_Sum_Distance_Tmp = Trip_Sum_Distance_Tmp + Filtered_Speed
                            Current_Item.RPM = RPM_Value
                            Current_Item.Total_Sum_Speed = Current_Sum_Speed
                            Current_Item.Lon = Lon
                            Current_Item.Lan = Lan
                            Current_Item.Trip_Sum_Speed = Trip_Sum_Distance_Tmp
                            Current_Item.GPS_State = GPS_Connect_State
                            ' OR-ing with a mask that has every other bit set gives &HFF only when
                            ' the tested bit is 1, so D0 to D7 follow bits 0 to 7.
                            If (IO Or &HFE) = &HFF Then
                                Current_Item.D0 = "1"
                            Else
                                ' When bit 0 is clear, the trip sum is reset and this row records
                                ' 0.
                                Current_Item.D0 = "0"
                                Trip_Sum_Distance_Tmp = 0
                                Current_Item.Trip_Sum_Speed = 0
                            End If

                            If (IO Or &HFD) = &HFF Then
                                Current_Item.D1 = "1"
                            Else
                                Current_Item.D1 = "0"
                            End If

                            If (IO Or &HFB) = &HFF Then
                                Current_Item.D2 = "1"
                            Else
                                Current_Item.D2 = "0"
                            End If

                            If (IO Or &HF7) = &HFF Then
                                Current_Item.D3 = "1"
                            Else
                                Current_Item.D3 = "0"
                            End If

                            If (IO Or &HEF) = &HFF Then
                                Current_Item.D4 = "1"
                            Else
                                Current_Item.D4 = "0"
                            End If

                            If (IO Or &HDF) = &HFF Then
                                Current_Item.D5 = "1"
                            Else
                                Current_Item.D5 = "0"
                            End If

                            If (IO Or &HBF) = &HFF Then
                                Current_Item.D6 = "1"
                            Else
                                Current_Item.D6 = "0"
                            End If

                            If (IO Or &H7F) = &HFF Then
                                Current_Item.D7 = "1"
                            Else
                                Current_Item.D7 = "0"
                            End If

                            ' The row's time comes from its slot index, not from the record: slot
                            ' 7 is 3.5 s after midnight and gets the ".5" label.
                            If Data.Count Mod 2 = 0 Then
                                Current_Item.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.0")
                            Else
                                Current_Item.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.5")
                            End If

                            ' Adds a line to msg whenever D0 changes, with the row time and the FC
                            ' count.
                            If Not type = Current_Item.D0 Then
                                msg = msg + Current_Item.Date_Time + ", D0=" + Current_Item.D0 + ", FCcount=" + count.ToString + vbCrLf
                                type = Current_Item.D0
                            End If

                            Data.Add(Current_Item)
                            ' The low nibble of the last byte adds that many zero-speed rows in
                            ' the following slots, carrying the current sums and position; the
                            ' sums are not increased for them.
                            For Repeat As Integer = 1 To Raw_data_chr(i + FC_End_Offset) Mod 16
                                Dim Item_tmp As Item = Current_Item
                                Item_tmp.Speed = 0
                                Item_tmp.GPS_State = GPS_Connect_State
                                Item_tmp.Lon = Lon
                                Item_tmp.Lan = Lan
                                Current_Item.RPM = RPM_Value
                                Item_tmp.Total_Sum_Speed = Current_Sum_Speed
                                Item_tmp.Trip_Sum_Speed = Trip_Sum_Distance_Tmp
                                If Data.Count Mod 2 = 0 Then
                                    Item_tmp.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.0")
                                    Data.Add(Item_tmp)
                                Else
                                    Item_tmp.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.5")
                                    Data.Add(Item_tmp)
                                End If

                            Next

                        Catch ex As Exception 'the first fc processing fail
                            ' The row and some repeats may already be added; i still advances.
                            Err_Msg = "Exception at " & i
                        End Try
                        ' With Next, the record spans FC_End_Offset+1 bytes.
                        i = i + FC_End_Offset

                        count = count + 1


                    Case "FD"

                        ' FD and FE are 8-byte records, skipped unread.
                        i = i + 7
                    Case "FE"
                        i = i + 7
                    ' FF is a one-byte filler and is passed over.
                    Case "FF"
                    Case Else
                        Err_Msg = "Exception at " & i
                        ' While fewer than 5 FC records have followed the first, the sixth unknown
                        ' byte flips FC_End_Offset between 5 and 6 and rescans; before the first
                        ' FC nothing flips. FC_Count, State, the driver table, Data_Date,
                        ' position, msg and count carry over into the rescan.
                        If FC_Count < 5 Then
                            Unknown_Data_Count = Unknown_Data_Count + 1
                            If Unknown_Data_Count > 5 Then
                                If State Then
                                    If FC_End_Offset = 5 Then
                                        FC_End_Offset = 6
                                    Else
                                        FC_End_Offset = 5
                                    End If
                                    Unknown_Data_Count = 0
                                    ' This jumps back above the For, which starts i at 0
                                    ' again, with the rows and sums of the first pass dropped.
                                    Data.Clear() : Current_Sum_Speed = 0 : Trip_Sum_Distance_Tmp = 0 : Speed_Seeded = 0
                                    GoTo skip
                                End If
                            End If
                        End If
                End Select
            Next

            ' After the scan, one "Nothing" row with the last sums and position fills every
            ' remaining slot of the day.
            Current_Item = New Item(Current_Driver)
            Current_Item.State = "Nothing"
            Current_Item.Total_Sum_Speed = Current_Sum_Speed
            Current_Item.Trip_Sum_Speed = Trip_Sum_Distance_Tmp
            Dim remain As Integer = 0
            Current_Item.Lon = Lon
            Current_Item.Lan = Lan
            ' Slot 172799 is the last half second of 24 hours.
            For remain = Data.Count To 172799 Step 1
                If Data.Count Mod 2 = 0 Then
                    Current_Item.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.0")
                    Data.Add(Current_Item)
                Else
                    Current_Item.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Data_Date).ToString("yyyy-MM-dd HH:mm:ss.5")
                    Data.Add(Current_Item)
                End If
            Next

            ' Rows past the end of the day, for example from repeats after 23:59:59.5, are cut so
            ' exactly 172800 remain.
            If Data.Count > 172800 Then
                Data.RemoveRange(172800, Data.Count - 172800)
            End If
            ' Both calls run only once Data holds exactly 172800 rows.
            Call Reset_Data()
            Call Remove_Raised_Wave()
            TmpData.Clear()
            Exit Do

        Loop
        ' Returns "101" for 6-byte FC records and "301" for 7-byte ones, based on the length in
        ' force when the scan ended.
        If FC_End_Offset = 5 Then
            Return "101"
        ElseIf FC_End_Offset = 6 Then
            Return "301"
        Else
            Return ""
        End If
    End Function
#End Region

End Class
