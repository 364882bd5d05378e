' Shows a decoded 208-protocol recorder file and its system log as a tabbed set of read-only grids
' and labels. On load the form forces handle creation for every nested grid and loads the log code
' table. It then fills the system log grid from LogFilePath and the report grids from FilePath, so
' both paths must be set before the form loads. Show_208_File swaps in a fresh Decoder and binds
' the grids; the speed and position grids show one summary row per block, and a double-click
' builds the per-sample detail from the same lists. The date radio buttons and the date picker
' re-run Show_208_SysLog, which decodes the log again and filters it by date.
Imports System.ComponentModel
Imports QualaTia.Bralanor
Imports BrisaRel.Protocol208

Public Class frm208Report
    ''' <summary>
    ''' Path of the recorder file decoded by Show_208_File. Load reads it, so it must be set before
    ''' the form is shown, and its file name is what lblCarFileName displays.
    ''' </summary>
    Public FilePath As String = ""
    ''' <summary>
    ''' Path of the system log file. When it is empty, Show_208_SysLog returns at once and leaves
    ''' the log grid unbound. It is read again every time a date filter control changes.
    ''' </summary>
    Public LogFilePath As String = ""
    ''' <summary>
    ''' 車機檔名
    ''' </summary>
    Public CarID As String = ""
    ''' <summary>
    ''' Show_208_File replaces it with a new instance, while Show_208_SysLog creates one only when
    ''' it is still Nothing. The recorder-date filter of the log uses its Get_Date.
    ''' </summary>
    Public decoder As Decoder
    ''' <summary>
    ''' 欄位高度
    ''' </summary>
    Dim ColumnHeadersHeight As Integer = 28
    ''' <summary>
    ''' 欄位樣式
    ''' </summary>
    Dim ColumnHeadersDefaultCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle
    ''' <summary>
    ''' 表格背景顏色
    ''' </summary>
    Dim BackgroundColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke

    Private Sub frm208Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '讀取系統Log對照表
        Dim strAppPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
        ' The handles must exist before any DataSource below is set, which is why this runs first
        ' in Load.
        Create_Grid_Handles(tbcReport)
        ' The code table is loaded from the ReferenceDoc folder beside the executable, before
        ' either the log or the report is shown.
        mSystemLog.Read_Log_Code_Comment(strAppPath & "\ReferenceDoc\VSCC_V161_系統代碼.xlsx")
        '載入檔案
        Show_208_SysLog(LogFilePath)
        ' This runs after the log and replaces any decoder that Show_208_SysLog created, so later
        ' log refilters reuse the decoder that decoded the recorder file.
        Show_208_File(FilePath)

        ' When the setting is on, the two tab pages are removed only after all grids have been
        ' bound, so their grids were filled but are no longer shown.
        If My.Settings.VDR_Only_Show_Basic_Table = True Then
            tbcReport.TabPages.Remove(TabPage19)
            tbcReport.TabPages.Remove(TabPage18)
        End If
    End Sub

    ''' <summary>
    ''' Under Mono a grid on a tab not yet shown rebuilds its columns when its handle is made, which
    ''' drops the header texts and hidden columns set at binding; so the handles are made first.
    ''' </summary>
    Private Sub Create_Grid_Handles(Parent As Control)
        ' Walks the whole control tree depth-first, so grids inside tab pages and panels are
        ' reached, not only direct children.
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is DataGridView Then
                ' Reading Handle is what forces the native window to be created; the returned
                ' value itself is not used.
                Dim GridHandle As IntPtr = Child.Handle
            End If
            Create_Grid_Handles(Child)
        Next
    End Sub

    ''' <summary>
    ''' 將資料轉成報表
    ''' </summary>
    ''' <param name="File">檔案路徑</param>
    Private Function Show_208_File(File As String) As Boolean
        ' A new Decoder is made on each call, so nothing decoded earlier on this form carries
        ' over.
        decoder = New Decoder
        Dim errMsg As String = String.Empty
        ' Decode reports problems through errMsg rather than stopping here. The message is shown
        ' only at the end, after every grid is bound, so whatever data was decoded is still
        ' displayed.
        Call decoder.Decode(File, errMsg)


        ' Uses the FilePath field, not the File parameter. Load passes FilePath, so the two are
        ' the same there.
        lblCarFileName.Text = System.IO.Path.GetFileName(FilePath)
        lblCarID.Text = decoder.Get_BusID
        lblCarDataDate.Text = decoder.Get_Date.ToShortDateString

        ' One style object is set up here and assigned to every grid below, so its colour and font
        ' apply to all headers.
        ColumnHeadersDefaultCellStyle.BackColor = Color.LightYellow
        ColumnHeadersDefaultCellStyle.Font = New Font("微軟正黑體", 12, FontStyle.Bold)

        ' Header resizing is disabled so that the 28-pixel ColumnHeadersHeight assigned later is
        ' kept as set.
        dgvFault_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvEvent_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvSpeed_Head_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvCorrection_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvTime_Adjust_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvContinuous_Driving_Time_Threshold_Adjustment_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvCumulative_Rest_Time_Threshold_Adjustment_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvActivity_Type_Change_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvPosition_Head_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvOther_Expansion_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvWi_Return_Event_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvRPM_Data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

        '異常事故資料 
        dgvFault_Data.DataSource = listFault_Data
        ' Header texts are set by column position, so they follow the property order of the bound
        ' item type. A Nothing list leaves the grid unbound and skips this styling block.
        If listFault_Data IsNot Nothing Then

            dgvFault_Data.Columns(0).HeaderText = "故障類型"
            dgvFault_Data.Columns(1).HeaderText = "故障開始日期時間"
            dgvFault_Data.Columns(2).HeaderText = "故障結束日期時間"

            dgvFault_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvFault_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            ' Header visual styles are turned off so that the custom back colour and font are
            ' drawn instead of the system theme.
            dgvFault_Data.EnableHeadersVisualStyles = False
            dgvFault_Data.BackgroundColor = BackgroundColor
            dgvFault_Data.Refresh()
        End If

        '事件資料
        dgvEvent_Data.DataSource = listEvent_Data
        If listEvent_Data IsNot Nothing Then

            dgvEvent_Data.Columns(0).HeaderText = "事件類型"
            dgvEvent_Data.Columns(1).HeaderText = "事件開始日期時間"
            dgvEvent_Data.Columns(2).HeaderText = "事件結束日期時間"
            dgvEvent_Data.Columns(3).HeaderText = "同類型事件發生次數"
            dgvEvent_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvEvent_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvEvent_Data.EnableHeadersVisualStyles = False
            dgvEvent_Data.BackgroundColor = BackgroundColor
            dgvEvent_Data.Refresh()
        End If

        '車速資料 Speed_Head_Data
        Dim bl_Speed_Head_Data As New BindingList(Of Speed_Head_Data)
        ' Only one summary row per speed block is shown, holding a 1-based Index and the block's
        ' start time. The individual samples are built on double-click.
        If listSpeed_Data IsNot Nothing Then
            For i As Integer = 0 To listSpeed_Data.Count - 1
                Dim temp_Head As New Speed_Head_Data
                ' The index is 1-based on screen, and the double-click handler subtracts 1 to find
                ' the block again. For example, row 編號 3 maps to listSpeed_Data(2).
                temp_Head.Index = i + 1

                Dim temp_Data = listSpeed_Data(i)
                temp_Head.StartDateTime = temp_Data.StartDateTime
                bl_Speed_Head_Data.Add(temp_Head)
            Next
        End If
        dgvSpeed_Head_Data.DataSource = bl_Speed_Head_Data
        ' The list was just created with New, so this test always passes. Headers are therefore
        ' set even when listSpeed_Data is Nothing and the grid is empty, using columns taken from
        ' the Speed_Head_Data properties.
        If bl_Speed_Head_Data IsNot Nothing Then

            dgvSpeed_Head_Data.Columns(0).HeaderText = "編號"
            dgvSpeed_Head_Data.Columns(1).HeaderText = "開始日期時間"
            dgvSpeed_Head_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvSpeed_Head_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvSpeed_Head_Data.EnableHeadersVisualStyles = False
            dgvSpeed_Head_Data.BackgroundColor = BackgroundColor
            dgvSpeed_Head_Data.Refresh()
        End If

        ''車廂資料 DRIVING_DATA_RECORD_Body
        lblManufacturer_Name.Text = Manufacturer_Name
        lblManufacturer_Address.Text = Manufacturer_Address
        lblDevice_ID.Text = Device_ID
        lblFirmware_Version.Text = Firmware_Version
        lblFirmware_Setup_DateTime.Text = Firmware_Setup_DateTime
        lblManufacture_Year.Text = Manufacture_Year
        lblCertification_No.Text = Certification_No
        lblLicense_Plate_No.Text = License_Plate_No


        dgvCorrection_Data.DataSource = listCorrection_Data
        If listCorrection_Data IsNot Nothing Then
            dgvCorrection_Data.Columns(0).HeaderText = "調校者姓名"
            dgvCorrection_Data.Columns(1).HeaderText = "校正前里程數(km)"
            dgvCorrection_Data.Columns(2).HeaderText = "校正後里程數(km)"
            ' Columns 1 and 2 hold mileages and are right-aligned; the other columns keep the
            ' default alignment.
            dgvCorrection_Data.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvCorrection_Data.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvCorrection_Data.Columns(3).HeaderText = "校正前日期時間"
            dgvCorrection_Data.Columns(4).HeaderText = "校正後日期時間"
            dgvCorrection_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvCorrection_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvCorrection_Data.EnableHeadersVisualStyles = False
            dgvCorrection_Data.BackgroundColor = BackgroundColor
            dgvCorrection_Data.Refresh()
        End If

        '時間調整紀錄
        dgvTime_Adjust_Data.DataSource = listTime_Adjust_Data
        If listTime_Adjust_Data IsNot Nothing Then
            dgvTime_Adjust_Data.Columns(0).HeaderText = "調整前日期時間"
            dgvTime_Adjust_Data.Columns(1).HeaderText = "調整後日期時間"
            dgvTime_Adjust_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvTime_Adjust_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvTime_Adjust_Data.EnableHeadersVisualStyles = False
            dgvTime_Adjust_Data.BackgroundColor = BackgroundColor
            dgvTime_Adjust_Data.Refresh()
        End If

        '連續行駛時間門檻值調整紀錄
        dgvContinuous_Driving_Time_Threshold_Adjustment_Data.DataSource = listContinuous_Driving_Time_Threshold_Adjustment_Data
        If listContinuous_Driving_Time_Threshold_Adjustment_Data IsNot Nothing Then
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Columns(0).HeaderText = "調整前日期時間"
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Columns(1).HeaderText = "調整後日期時間"
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Columns(2).HeaderText = "調整前門檻值"
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Columns(3).HeaderText = "調整後門檻值"
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.EnableHeadersVisualStyles = False
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.BackgroundColor = BackgroundColor
            dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Refresh()
        End If

        '累計休息時間門檻值調整紀錄
        dgvCumulative_Rest_Time_Threshold_Adjustment_Data.DataSource = listCumulative_Rest_Time_Threshold_Adjustment_Data
        If listCumulative_Rest_Time_Threshold_Adjustment_Data IsNot Nothing Then
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Columns(0).HeaderText = "調整前日期時間"
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Columns(1).HeaderText = "調整後日期時間"
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Columns(2).HeaderText = "調整前門檻值"
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Columns(3).HeaderText = "調整後門檻值"
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.EnableHeadersVisualStyles = False
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.BackgroundColor = BackgroundColor
            dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Refresh()
        End If

        '駕駛活動類型資料
        dgvActivity_Type_Change_Data.DataSource = listActivity_Type_Change_Data
        If listActivity_Type_Change_Data IsNot Nothing Then

            dgvActivity_Type_Change_Data.Columns(0).HeaderText = "駕駛姓名"
            dgvActivity_Type_Change_Data.Columns(1).HeaderText = "變更後活動類型"
            dgvActivity_Type_Change_Data.Columns(2).HeaderText = "活動類型變更日期時間"
            dgvActivity_Type_Change_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvActivity_Type_Change_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvActivity_Type_Change_Data.EnableHeadersVisualStyles = False
            dgvActivity_Type_Change_Data.BackgroundColor = BackgroundColor
            dgvActivity_Type_Change_Data.Refresh()
        End If

        '定位資料
        Dim bl_Position_Head_Data As New BindingList(Of Position_Head_Data)
        ' Uses the same summary-row scheme as the speed grid, with a 1-based Index and the block's
        ' start time. The per-minute rows are built in the double-click handler.
        If listPosition_Data IsNot Nothing Then
            For i As Integer = 0 To listPosition_Data.Count - 1

                Dim temp_Head As New Position_Head_Data
                temp_Head.Index = i + 1

                Dim temp_Data = listPosition_Data(i)
                temp_Head.StartDateTime = temp_Data.StartDateTime
                bl_Position_Head_Data.Add(temp_Head)
            Next
        End If
        dgvPosition_Head_Data.DataSource = bl_Position_Head_Data
        If bl_Position_Head_Data IsNot Nothing Then

            dgvPosition_Head_Data.Columns(0).HeaderText = "編號"
            dgvPosition_Head_Data.Columns(1).HeaderText = "開始日期時間"
            dgvPosition_Head_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvPosition_Head_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvPosition_Head_Data.EnableHeadersVisualStyles = False
            dgvPosition_Head_Data.BackgroundColor = BackgroundColor
            dgvPosition_Head_Data.Refresh()
        End If

        '其他擴充資料快表
        dgvOther_Expansion_Data.DataSource = listOther_Expansion_Data
        If listOther_Expansion_Data IsNot Nothing Then

            dgvOther_Expansion_Data.Columns(0).HeaderText = "時間"
            dgvOther_Expansion_Data.Columns(1).HeaderText = "累積里程"
            dgvOther_Expansion_Data.Columns(2).HeaderText = "I/O狀態(byte)"
            dgvOther_Expansion_Data.Columns(3).HeaderText = "I/O狀態(bit)"
            dgvOther_Expansion_Data.Columns(4).HeaderText = "ACC狀態"
            dgvOther_Expansion_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvOther_Expansion_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvOther_Expansion_Data.EnableHeadersVisualStyles = False
            dgvOther_Expansion_Data.BackgroundColor = BackgroundColor
            dgvOther_Expansion_Data.Refresh()
        End If
        '無線回傳事件資料快表 listWi_Return_Event_Data
        dgvWi_Return_Event_Data.DataSource = listWi_Return_Event_Data
        If listWi_Return_Event_Data IsNot Nothing Then

            dgvWi_Return_Event_Data.Columns(0).HeaderText = "編號"
            dgvWi_Return_Event_Data.Columns(1).HeaderText = "日期時間"
            dgvWi_Return_Event_Data.Columns(2).HeaderText = "事件訊息"
            dgvWi_Return_Event_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvWi_Return_Event_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvWi_Return_Event_Data.EnableHeadersVisualStyles = False
            dgvWi_Return_Event_Data.BackgroundColor = BackgroundColor
            dgvWi_Return_Event_Data.Refresh()
        End If

        ' The RPM grid gets 25 headers by position 0 to 24. The checkbox handler relies on this
        ' count before it hides any columns.
        dgvRPM_Data.DataSource = listRPM_Data
        If listRPM_Data IsNot Nothing Then

            dgvRPM_Data.Columns(0).HeaderText = "編號"
            dgvRPM_Data.Columns(1).HeaderText = "UnixTimestamp"
            dgvRPM_Data.Columns(2).HeaderText = "日期時間"
            dgvRPM_Data.Columns(3).HeaderText = "RPM"
            dgvRPM_Data.Columns(4).HeaderText = "GPS Speed"
            dgvRPM_Data.Columns(5).HeaderText = "I/O(L)"
            dgvRPM_Data.Columns(6).HeaderText = "I/O(L)"
            dgvRPM_Data.Columns(7).HeaderText = "I/O(H)"
            dgvRPM_Data.Columns(8).HeaderText = "I/O(H)"
            dgvRPM_Data.Columns(9).HeaderText = "ACC"
            dgvRPM_Data.Columns(10).HeaderText = "煞車(IO5)"
            dgvRPM_Data.Columns(11).HeaderText = "左方向燈(IO6)"
            dgvRPM_Data.Columns(12).HeaderText = "右方向燈(IO7)"
            dgvRPM_Data.Columns(13).HeaderText = "IO1"
            dgvRPM_Data.Columns(14).HeaderText = "IO2"
            dgvRPM_Data.Columns(15).HeaderText = "IO3"
            dgvRPM_Data.Columns(16).HeaderText = "IO4"
            dgvRPM_Data.Columns(17).HeaderText = "IO16(保留)"
            dgvRPM_Data.Columns(18).HeaderText = "IO15(保留)"
            dgvRPM_Data.Columns(19).HeaderText = "IO14(保留)"
            dgvRPM_Data.Columns(20).HeaderText = "IO13(保留)"
            dgvRPM_Data.Columns(21).HeaderText = "IO12(保留)"
            dgvRPM_Data.Columns(22).HeaderText = "IO11(保留)"
            dgvRPM_Data.Columns(23).HeaderText = "IO10(保留)"
            dgvRPM_Data.Columns(24).HeaderText = "IO9(保留)"

            ' Called directly with Nothing arguments to apply the current checkbox state to the
            ' freshly bound columns; the handler uses neither argument.
            ckbx_OnlyShowBasicColumn_CheckedChanged(Nothing, Nothing)

            dgvRPM_Data.ColumnHeadersHeight = ColumnHeadersHeight
            dgvRPM_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvRPM_Data.EnableHeadersVisualStyles = False
            dgvRPM_Data.BackgroundColor = BackgroundColor
            dgvRPM_Data.Refresh()
        End If

        ' Every report grid is made read-only after binding, whether or not its list was Nothing.
        dgvFault_Data.ReadOnly = True
        dgvEvent_Data.ReadOnly = True
        dgvSpeed_Head_Data.ReadOnly = True
        dgvCorrection_Data.ReadOnly = True
        dgvTime_Adjust_Data.ReadOnly = True
        dgvContinuous_Driving_Time_Threshold_Adjustment_Data.ReadOnly = True
        dgvCumulative_Rest_Time_Threshold_Adjustment_Data.ReadOnly = True
        dgvActivity_Type_Change_Data.ReadOnly = True
        dgvPosition_Head_Data.ReadOnly = True
        dgvOther_Expansion_Data.ReadOnly = True
        dgvWi_Return_Event_Data.ReadOnly = True
        dgvRPM_Data.ReadOnly = True

        ' The decode error appears only after all grids are filled, so the user sees the message
        ' over whatever data was decoded.
        If (String.IsNullOrEmpty(errMsg) = False) Then
            MessageBox.Show(errMsg, "錯誤訊息", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function

    ''' <summary>
    ''' 讀取系統Log
    ''' </summary>
    ''' <param name="File">檔案路徑</param>
    Private Function Show_208_SysLog(File As String) As Boolean
        ' An empty path leaves the grid as it was and returns False.
        If String.IsNullOrEmpty(File) Then
            Return False
        End If

        ' The decoder is created only if missing, because Load runs this before Show_208_File.
        ' Later calls reuse the decoder made by Show_208_File.
        If decoder Is Nothing Then
            decoder = New Decoder
        End If
        ' The log file is decoded again on every call, including each filter change, so the grid
        ' reflects the file as it is at that moment.
        decoder._208_SYSLOG_Decode(File)

        '2.系統Log
        If decoder.listSYSLOG_Data Is Nothing Then
            Return False
        End If


        ' Exactly one of the three radio buttons decides the filter. If none is checked, the
        ' previous DataSource stays in place.
        If rdobtnAllDate.Checked Then
            dgvSystemLog.DataSource = decoder.listSYSLOG_Data
        Else
            If rdobtnCarDate.Checked Then
                Dim FilterDate As Date
                '20150223 修改,車機檔當日比對
                Try
                    ' The parse only checks that Get_Date's short date text can be read back. If
                    ' it cannot, the user is told and the grid keeps its previous contents; the
                    ' actual filter uses FilterDate_Temp.
                    FilterDate = Date.Parse(decoder.Get_Date.ToShortDateString)
                Catch ex As Exception
                    MessageBox.Show("日期格式異常!")
                    Return False
                End Try


                Dim FilterDate_Temp As String = Format(decoder.Get_Date(), "yyyy/MM/dd")
                ' Every EventDateTime must have at least 10 characters, or Substring throws. An
                ' entry is kept when its first 10 characters equal the "yyyy/MM/dd" text exactly,
                ' so an entry stored as "yyyy/MM/dd HH:mm:ss" for the same day matches.
                dgvSystemLog.DataSource = decoder.listSYSLOG_Data.FindAll(Function(SysLog) SysLog.EventDateTime.Substring(0, 10) = FilterDate_Temp)
            Else
                If rdobtnSelectDate.Checked Then
                    Dim FilterDate As String = Format(dtpSelectDate.Value, "yyyy/MM/dd")
                    ' Uses the same ten-character prefix match as the recorder-date case, but with
                    ' the date from the picker.
                    dgvSystemLog.DataSource = decoder.listSYSLOG_Data.FindAll(Function(SysLog) SysLog.EventDateTime.Substring(0, 10) = FilterDate)
                End If
            End If
        End If
        ' This is always true here, since the Nothing case returned earlier. Headers are set on
        ' whatever DataSource is current, which may be a filtered, empty list.
        If decoder.listSYSLOG_Data IsNot Nothing Then
            dgvSystemLog.Columns(0).HeaderText = "日期時間"
            dgvSystemLog.Columns(1).HeaderText = "事件代碼"
            dgvSystemLog.Columns(2).HeaderText = "英文說明"
            dgvSystemLog.Columns(3).HeaderText = "中文說明"
            dgvSystemLog.ColumnHeadersHeight = ColumnHeadersHeight
            dgvSystemLog.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            dgvSystemLog.EnableHeadersVisualStyles = False
            dgvSystemLog.BackgroundColor = BackgroundColor
            dgvSystemLog.Refresh()
        End If
        dgvSystemLog.ReadOnly = True
    End Function

    Private Sub dgvSpeed_Head_Data_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvSpeed_Head_Data.CellDoubleClick
        ' Clicks on the header row give RowIndex -1 and are ignored.
        If e.RowIndex > -1 Then
            ' Cell 0 holds the 1-based Index set in Show_208_File, so subtracting 1 gives the
            ' block's position in listSpeed_Data.
            Dim DataNo As Integer = dgvSpeed_Head_Data.Rows(e.RowIndex).Cells(0).Value
            DataNo -= 1

            Dim StartDateTime As DateTime
            ' The start time is read back from the grid cell rather than from the list.
            If DateTime.TryParse(dgvSpeed_Head_Data.Rows(e.RowIndex).Cells(1).Value, StartDateTime) = False Then
                MessageBox.Show("日期格式異常!")
                Return
            End If

            Dim bl_Speed_Body_Data As New BindingList(Of Speed_Body_Data)

            ' One row is built per stored sample, 500 ms apart. For example, sample I=4 is stamped
            ' StartDateTime plus 2000 ms.
            For I As Integer = 0 To listSpeed_Data(DataNo).Speed.Count - 1
                '每0.5秒車速紀錄
                Dim temp_Speed As New Speed_Body_Data
                temp_Speed.DateTime = Format(StartDateTime.AddMilliseconds(I * 500), "yyyy/MM/dd HH:mm:ss:fff")
                temp_Speed.Speed = listSpeed_Data(DataNo).Speed(I)
                '累計里程(km)
                If listSpeed_Data(DataNo).Total_Mileage.Count > 0 Then
                    temp_Speed.Total_Mileage = listSpeed_Data(DataNo).Total_Mileage(I) / 10
                Else
                    ' Without mileage, the column shows a fixed text instead of a number.
                    temp_Speed.Total_Mileage = "檔案格式裡無此資料"
                End If
                bl_Speed_Body_Data.Add(temp_Speed)
            Next
            dgvMinute_Speed_Data.DataSource = bl_Speed_Body_Data
            ' Headers are set only when at least one sample exists.
            If bl_Speed_Body_Data.Count > 0 Then
                dgvMinute_Speed_Data.Columns(0).HeaderText = "日期時間"
                dgvMinute_Speed_Data.Columns(1).HeaderText = "每0.5秒車速紀錄(km/h)"
                dgvMinute_Speed_Data.Columns(2).HeaderText = "累計里程(km)"

                dgvMinute_Speed_Data.ColumnHeadersHeight = ColumnHeadersHeight
                dgvMinute_Speed_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
                dgvMinute_Speed_Data.EnableHeadersVisualStyles = False
                dgvMinute_Speed_Data.BackgroundColor = BackgroundColor
                dgvMinute_Speed_Data.Refresh()
            End If
            dgvMinute_Speed_Data.ReadOnly = True
        End If
    End Sub

    Private Sub dgvPosition_Head_Data_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPosition_Head_Data.CellDoubleClick
        If e.RowIndex > -1 Then

            ' Uses the same 1-based to 0-based mapping as the speed grid.
            Dim DataNo As Integer = dgvPosition_Head_Data.Rows(e.RowIndex).Cells(0).Value
            DataNo -= 1

            Dim StartDateTime As DateTime
            If DateTime.TryParse(dgvPosition_Head_Data.Rows(e.RowIndex).Cells(1).Value, StartDateTime) = False Then
                MessageBox.Show("日期格式異常!")
                Return
            End If

            Dim bl_Position_Body_Data As New BindingList(Of Position_Body_Data)
            ' One row is built per stored position, one minute apart. For example, entry I=2 is
            ' stamped StartDateTime plus 2 minutes, with the seconds carried over from the start
            ' time.
            For I As Integer = 0 To listPosition_Data(DataNo).ListMinute_Position_Data.Count - 1
                Dim temp_Position As New Position_Body_Data
                temp_Position.DateTime = Format(StartDateTime.AddMinutes(I), "yyyy/MM/dd HH:mm:ss")
                temp_Position.Longitude = listPosition_Data(DataNo).ListMinute_Position_Data(I).Longitude
                temp_Position.Latitude = listPosition_Data(DataNo).ListMinute_Position_Data(I).Latitude
                temp_Position.Altitude = listPosition_Data(DataNo).ListMinute_Position_Data(I).Altitude
                temp_Position.Average_Speed = listPosition_Data(DataNo).ListMinute_Position_Data(I).Average_Speed
                bl_Position_Body_Data.Add(temp_Position)
            Next
            dgvMinute_Position_Data.DataSource = bl_Position_Body_Data
            If bl_Position_Body_Data.Count > 0 Then
                dgvMinute_Position_Data.Columns(0).HeaderText = "日期時間"
                dgvMinute_Position_Data.Columns(1).HeaderText = "經度"
                dgvMinute_Position_Data.Columns(2).HeaderText = "緯度"
                dgvMinute_Position_Data.Columns(3).HeaderText = "海拔高度(m)"
                dgvMinute_Position_Data.Columns(4).HeaderText = "平均車速(km/h)"
                dgvMinute_Position_Data.ColumnHeadersHeight = ColumnHeadersHeight
                dgvMinute_Position_Data.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
                dgvMinute_Position_Data.EnableHeadersVisualStyles = False
                dgvMinute_Position_Data.BackgroundColor = BackgroundColor
                dgvMinute_Position_Data.Refresh()
            End If
            dgvMinute_Position_Data.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Handles Click for all three radio buttons. Every branch makes the same call, because
    ''' Show_208_SysLog itself reads which button is checked.
    ''' </summary>
    Private Sub rdobtnAllDate_Click(sender As Object, e As EventArgs) Handles rdobtnAllDate.Click, rdobtnCarDate.Click, rdobtnSelectDate.Click
        Select Case True
            Case rdobtnAllDate.Checked
                Show_208_SysLog(LogFilePath)
            Case rdobtnCarDate.Checked
                Show_208_SysLog(LogFilePath)
            Case rdobtnSelectDate.Checked
                Show_208_SysLog(LogFilePath)
        End Select
    End Sub

    ''' <summary>
    ''' Fires on every picker change, even while another radio button is selected, and each time
    ''' decodes the log file again.
    ''' </summary>
    Private Sub dtpSelectDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpSelectDate.ValueChanged
        Show_208_SysLog(LogFilePath)
    End Sub

    Private Sub btnShowCode_Comment_Click(sender As Object, e As EventArgs) Handles btnShowCode_Comment.Click
        ' Each click opens a new non-modal instance, so several reference windows can be open at
        ' once.
        Dim frm As New frmLogCode_Comment
        frm.Show()
    End Sub

    Private Sub btnShowErrorMsg_Click(sender As Object, e As EventArgs) Handles btnShowErrorMsg.Click
        Dim frm As New frmErrorMsg
        frm.Show()
    End Sub

    Private Sub btnShowWiEventMsg_Click(sender As Object, e As EventArgs) Handles btnShowWiEventMsg.Click
        Dim frm As New frmWiEventMsg
        frm.Show()
    End Sub

    ''' <summary>
    ''' When checked, columns 1, 5 to 8 and 17 to 24 are hidden, 13 in all, leaving 0, 2 to 4 and 9
    ''' to 16 visible. When unchecked, all of them are shown again.
    ''' </summary>
    Private Sub ckbx_OnlyShowBasicColumn_CheckedChanged(sender As Object, e As EventArgs) Handles ckbx_OnlyShowBasicColumn.CheckedChanged
        If listRPM_Data IsNot Nothing Then
            ' Indexes up to 24 are touched, so with fewer than 25 columns nothing is changed.
            If (dgvRPM_Data.Columns.Count >= 25) Then
                Dim ShowIOColumn As Boolean = False
                If ckbx_OnlyShowBasicColumn.Checked Then
                    ShowIOColumn = False
                Else
                    ShowIOColumn = True
                End If
                dgvRPM_Data.Columns(1).Visible = ShowIOColumn
                dgvRPM_Data.Columns(5).Visible = ShowIOColumn
                dgvRPM_Data.Columns(6).Visible = ShowIOColumn
                dgvRPM_Data.Columns(7).Visible = ShowIOColumn
                dgvRPM_Data.Columns(8).Visible = ShowIOColumn
                dgvRPM_Data.Columns(17).Visible = ShowIOColumn
                dgvRPM_Data.Columns(18).Visible = ShowIOColumn
                dgvRPM_Data.Columns(19).Visible = ShowIOColumn
                dgvRPM_Data.Columns(20).Visible = ShowIOColumn
                dgvRPM_Data.Columns(21).Visible = ShowIOColumn
                dgvRPM_Data.Columns(22).Visible = ShowIOColumn
                dgvRPM_Data.Columns(23).Visible = ShowIOColumn
                dgvRPM_Data.Columns(24).Visible = ShowIOColumn
                dgvRPM_Data.Refresh()
            End If
        End If

    End Sub
End Class
