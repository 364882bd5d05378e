' Decodes a 208 system-log file of 32-byte records into listSYSLOG_Data, naming each event from
' mSystemLog's code table, and holds helpers shared by the Decoder class. The day series in Data
' is rebuilt through TmpData as a scratch list. Reset_Data keeps every second sample, and
' Remove_Raised_Wave smooths speed over 86,400 one-second items. Each ends by cloning TmpData into
' Data and emptying TmpData. IsAccOn and Get_IO_String turn an IO status byte into bit text, and
' Item is the per-second record.
Imports QualaTia.mBase
Imports QualaTia.尚未分類模組
Imports ValvoNix
Imports System.Threading.Thread
Imports BrisaRel.Protocol208
Partial Public Class Decoder
#Region "屬性"
#End Region
#Region "方法"
#Region "共用函數"
    Public Function _208_SYSLOG_Decode(filename As String) As String
        Try
            Dim byteData As Byte() = My.Computer.FileSystem.ReadAllBytes(filename)
            Dim position As Long = 0

            ' Each record is 32 bytes: 19 ASCII timestamp characters, 1 skipped byte, a 2-byte BCD
            ' event code and 10 spare bytes.
            SYSLOG_Count = byteData.Length / 32
            listSYSLOG_Data = New List(Of SystemLog_Data)
            For i = 0 To SYSLOG_Count - 1
                Dim tmp_SYSLOG_Data As New SystemLog_Data
                tmp_SYSLOG_Data.EventDateTime = ByteToASCII(byteData, position, 19)
                position += 19
                position += 1 ' 轉向
                tmp_SYSLOG_Data.EventCode = ByteToBCD_Position(byteData, position, 2, False, True)
                position += 2
                position += 10 '備用
                If Not mSystemLog.ListCodeComment Is Nothing Then
                    For j = 0 To mSystemLog.ListCodeComment.Count - 1
                        If Not String.IsNullOrEmpty(mSystemLog.ListCodeComment.Item(j).Code) Then
                            ' A table code is compared without its first two characters, and the
                            ' first match wins. A one-character table code makes Substring throw,
                            ' which ends the whole decode in the Catch with the error text.
                            If mSystemLog.ListCodeComment.Item(j).Code.Substring(2, mSystemLog.ListCodeComment.Item(j).Code.Length - 2) = tmp_SYSLOG_Data.EventCode Then
                                tmp_SYSLOG_Data.EventDescriptionCht = mSystemLog.ListCodeComment.Item(j).Comment
                                tmp_SYSLOG_Data.EventDescriptionEng = mSystemLog.ListCodeComment.Item(j).ErrorMsg
                                Exit For
                            End If
                        End If
                    Next
                End If

                listSYSLOG_Data.Add(tmp_SYSLOG_Data)
            Next
            Return "208_SYSLOG"
        Catch ex As Exception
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
            ' Hex and then the base-16 parse give back the byte value. Val reads the binary text
            ' as a decimal number, so Format pads it to eight digits with the most significant bit
            ' first; 6 becomes 00000110.
            str_BitNo = Format(Val(Convert.ToString((Convert.ToInt32(Hex(IO_Status), 16)), 2)), "00000000")
            ' Index 6 is bit 1 (value 2), so 6 gives 1 and True, while 5 (00000101) gives 0 and
            ' False.
            Dim ACC_Bit As String = str_BitNo.Substring(6, 1)
            ' In debug mode IO_DateTime is logged as given, already yyyy/MM/dd HH:mm:ss text.
            If My.Settings.DebugMode = True Then
                LogInfo.Add_Log_Decode("[Table 10 其他擴充資料表]" & "[索引資訊：" & IndexInfo & "][時間：" & IO_DateTime & "][IO狀態：" & str_BitNo & "][ACC狀態：" & ACC_Bit & "]")
            End If

            If ACC_Bit = "0" Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            LogInfo.Add_Log_Decode("IsAccOn()發生異常：" & ex.Message & "(" & ex.ToString & ")")
            Return False
        End Try
    End Function

    Private Function Get_IO_String(IO_Status As Byte) As String
        Try
            Dim str_BitNo As String = String.Empty
            str_BitNo = Format(Val(Convert.ToString((Convert.ToInt32(Hex(IO_Status), 16)), 2)), "00000000")
            Return str_BitNo
        Catch ex As Exception
            LogInfo.Add_Log_Decode("Get_IO_String()發生異常：" & ex.Message & "(" & ex.ToString & ")")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Needs at least 172,800 items in Data, two per second. It keeps indices 0, 2, … 172,798,
    ''' which leaves 86,400.
    ''' </summary>
    Public Sub Reset_Data()
        TmpData.Clear()
        For i = 0 To 86400 * 2 - 1 Step 2
            TmpData.Add(Data(i))
        Next

        Data.Clear()
        ' Data takes a clone so that clearing TmpData next leaves Data's items in place.
        Data = TmpData.Clone
        TmpData.Clear()
    End Sub

    ''' <summary>
    ''' Expects 86,400 items in Data and an empty TmpData.
    ''' </summary>
    Public Sub Remove_Raised_Wave()
        Dim CurrentData As New Decoder.Item()
        Dim Speed_1 As Double = 0.0
        Dim Speed_2 As Double = 0.0
        For i As Integer = 0 To 86400 - 1
            ' Item is a structure, so this is a copy that reaches Data only through TmpData.
            CurrentData = CType(Data(i), Item)
            If CurrentData.D0 = "0" AndAlso CurrentData.RPM = 0 Then
                CurrentData.Speed = 0
                TmpData.Add(CurrentData)
            Else
                If i > 1 Then
                    If CurrentData.Speed + Speed_1 + Speed_2 = 0 Then
                        CurrentData.Speed = 0
                    Else
                        If CurrentData.Speed = 0 Then
                            CurrentData.Speed = 0
                        Else
                            ' Averages with the two previous smoothed speeds to two decimals, then
                            ' rounds when storing to the Integer field: 80, 61 and 56 give 65.67,
                            ' stored as 66. Seconds 0 and 1 are kept as read.
                            CurrentData.Speed = Val(Format((CurrentData.Speed + Speed_1 + Speed_2) / 3.0, "#.##"))
                        End If
                    End If

                    TmpData.Add(CurrentData)
                Else
                    TmpData.Add(CurrentData)
                End If
            End If

            If i > 0 Then
                Speed_2 = Speed_1
            End If

            ' Speed_1 and Speed_2 hold smoothed values, so each average builds on earlier
            ' averages.
            Speed_1 = CurrentData.Speed
        Next

        Data.Clear()
        Data = TmpData.Clone
        TmpData.Clear()
    End Sub
#End Region
#Region "共用函數：資料結構"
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

        ''' <summary>
        ''' Sets D0–D11 to "0" and GPS_State to "A"; New Item without arguments leaves these and the
        ''' strings empty.
        ''' </summary>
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
        ''' The parameterless structure default leaves the fields zero or Nothing, not the values
        ''' that Sub New(driver) sets.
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
        GC.Collect()
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposed flag makes later calls skip the release, whatever disposing is.
        If Not Me.disposed Then
            '暫存資料銷毀
            If Not Me.Data Is Nothing Then Data.Clear()
            Me.Data = Nothing
            Me.Car_Engine = Nothing
        End If
        Me.disposed = True
    End Sub
#End Region
#End Region
End Class
