Imports BrisaRel
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Jobs 1 to 5: the 208 report window as the start makes it, under the display the run provides.
''' </summary>
Public Class ReportTests
    Implements IDisposable

    ''' <summary>
    ''' Runs once before the first test and copies every file from the ReferenceDoc folder under the
    ''' test output directory into a ReferenceDoc folder beside Application.ExecutablePath,
    ''' overwriting files already there. CreateDirectory does nothing when the folder exists, but
    ''' GetFiles throws if the source folder is absent.
    ''' </summary>
    Shared Sub New()
        ' The window reads its lookup workbook beside the running executable.
        Dim target As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "ReferenceDoc")
        IO.Directory.CreateDirectory(target)
        For Each f In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReferenceDoc"))
            IO.File.Copy(f, IO.Path.Combine(target, IO.Path.GetFileName(f)), True)
        Next
    End Sub

    ''' <summary>
    ''' The paths are set before Show, so they are in place when the form first appears. DoEvents
    ''' then pumps the messages that Show queued, so the form is drawn and filled before the test
    ''' reads it.
    ''' </summary>
    Private Function Open(ByVal File As String, Optional ByVal LogFile As String = "") As frm208Report
        Dim frm As New frm208Report
        frm.FilePath = File
        frm.LogFilePath = LogFile
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Searches all nested controls and takes the first one with that name. With no match, indexing
    ''' the empty result throws; a control of another type fails the CType cast.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal Name As String) As T
        Return CType(frm.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>Shows the tab holding the control, as a user's click on it does.</summary>
    Private Shared Function Shown(Of T As Control)(ByVal frm As Form, ByVal Name As String) As T
        ' Walks from the control up to the form and selects every enclosing TabPage in its
        ' TabControl, so a grid inside nested tabs ends up with each level selected.
        Dim c As T = Find(Of T)(frm, Name)
        Dim page As Control = c.Parent
        While page IsNot Nothing
            ' This assumes a TabPage's parent is always a TabControl, which WinForms enforces.
            If TypeOf page Is TabPage Then CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
            page = page.Parent
        End While
        Application.DoEvents()
        Return c
    End Function

    Private Shared Function Cell(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Column As Integer) As String
        Return CStr(Grid.Rows(Row).Cells(Column).Value)
    End Function

    Private Shared Sub DoubleClickRow(ByVal Grid As DataGridView, ByVal Row As Integer)
        ' OnCellDoubleClick is protected, so it is called through reflection with column 0 and the
        ' given row. This raises CellDoubleClick just as a mouse double-click on that row would.
        Grid.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {New DataGridViewCellEventArgs(0, Row)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards. This closes every
    ''' window a test opened, so Single() lookups in later tests find one form only. ToList takes a
    ''' snapshot because closing a form changes OpenForms during the loop.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub DynamicRegionFile_ShowsHeaderAndEveryTab()
        ' Comparing against ToShortDateString keeps the date check independent of the machine's
        ' culture.
        Dim frm = Open(Write("20150203_A_CAR01.bin", Dynamic()))
        Assert.Equal("20150203_A_CAR01.bin", Find(Of Label)(frm, "lblCarFileName").Text)
        Assert.Equal("ABC-1234", Find(Of Label)(frm, "lblCarID").Text)
        Assert.Equal(New Date(2015, 2, 3).ToShortDateString(), Find(Of Label)(frm, "lblCarDataDate").Text)
        Assert.Equal("DEV00001", Shown(Of Label)(frm, "lblDevice_ID").Text)
        ' Each entry maps a grid name to its expected first-column header, followed by the
        ' expected first-column value of each row. Because arrays are compared whole, the row
        ' count is checked too: dgvRPM_Data must have exactly three rows.
        Dim expected = New Dictionary(Of String, String()) From {
            {"dgvFault_Data", {"故障類型", "1", "2"}}, {"dgvEvent_Data", {"事件類型", "3", "5"}},
            {"dgvSpeed_Head_Data", {"編號", "1", "2"}}, {"dgvCorrection_Data", {"調校者姓名", "TECH A", "TECH B"}},
            {"dgvTime_Adjust_Data", {"調整前日期時間", "2015/02/03 07:00:00", "2015/02/03 12:00:00"}},
            {"dgvContinuous_Driving_Time_Threshold_Adjustment_Data", {"調整前日期時間", "2015/02/03 06:00:00", "2015/02/03 13:00:00"}},
            {"dgvCumulative_Rest_Time_Threshold_Adjustment_Data", {"調整前日期時間", "2015/02/03 06:00:00", "2015/02/03 13:00:00"}},
            {"dgvActivity_Type_Change_Data", {"駕駛姓名", "12345678", "12345678", "87654321"}},
            {"dgvPosition_Head_Data", {"編號", "1"}}, {"dgvOther_Expansion_Data", {"時間", "2015/02/03 08:00:00", "2015/02/03 09:00:00"}},
            {"dgvWi_Return_Event_Data", {"編號", "1", "2"}}, {"dgvRPM_Data", {"編號", "1", "2", "3"}}}
        For Each pair In expected
            ' Shown selects the grid's tab before any of its cells are read.
            Dim grid = Shown(Of DataGridView)(frm, pair.Key)
            Assert.Equal(pair.Value(0), grid.Columns(0).HeaderText)
            Assert.Equal(pair.Value.Skip(1).ToArray(), grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)).ToArray())
        Next
        ' Find is enough here because the loop has already shown this grid's tab.
        Assert.Equal("行駛中", Cell(Find(Of DataGridView)(frm, "dgvActivity_Type_Change_Data"), 0, 1))
        Dim expansion = Find(Of DataGridView)(frm, "dgvOther_Expansion_Data")
        ' Columns 3 and 4 of the first expansion row hold the I/O bits and their ON/OFF state.
        Assert.Equal({"00000110", "ON"}, {Cell(expansion, 0, 3), Cell(expansion, 0, 4)})
        Assert.Equal({"1500", "40"}, {Cell(Find(Of DataGridView)(frm, "dgvRPM_Data"), 0, 3), Cell(Find(Of DataGridView)(frm, "dgvRPM_Data"), 0, 4)})
    End Sub

    <Fact>
    Public Sub FixedRegionFile_ShowsItsTablesWithIoBitsAndAcc()
        Dim frm = Open(Write("20150203_F_CAR02.bin", Fixed()))
        Assert.Equal("ABC-1234", Find(Of Label)(frm, "lblCarID").Text)
        Assert.Equal(2, Shown(Of DataGridView)(frm, "dgvPosition_Head_Data").Rows.Count)
        Assert.Equal(2, Shown(Of DataGridView)(frm, "dgvCorrection_Data").Rows.Count)
        Dim expansion = Shown(Of DataGridView)(frm, "dgvOther_Expansion_Data")
        ' Both rows are checked, so the I/O bits and ON/OFF states must differ per row: 00000110
        ' gives ON and 00000001 gives OFF.
        Assert.Equal({"00000110", "ON", "00000001", "OFF"}, {Cell(expansion, 0, 3), Cell(expansion, 0, 4), Cell(expansion, 1, 3), Cell(expansion, 1, 4)})
    End Sub

    <Fact>
    Public Sub DoubleClickingAHeadRow_FillsTheMinuteGrid()
        Dim frm = Open(Write("20150203_F_CAR02.bin", Fixed()))
        ' Row index 1 is the second head row. Its double-click must replace the minute grid with
        ' 120 samples, and sample 1 is stamped half a second into 08:02.
        DoubleClickRow(Shown(Of DataGridView)(frm, "dgvSpeed_Head_Data"), 1)
        Dim speeds = Shown(Of DataGridView)(frm, "dgvMinute_Speed_Data")
        Assert.Equal(120, speeds.Rows.Count)
        Assert.Equal({"2015/02/03 08:02:00:500", "30", "12345.6"}, {Cell(speeds, 1, 0), Cell(speeds, 1, 1), Cell(speeds, 1, 2)})
        DoubleClickRow(Shown(Of DataGridView)(frm, "dgvPosition_Head_Data"), 1)
        Dim positions = Shown(Of DataGridView)(frm, "dgvMinute_Position_Data")
        ' The position minute grid holds 60 rows for the chosen head row, with longitude and
        ' latitude in columns 1 and 2.
        Assert.Equal(60, positions.Rows.Count)
        Assert.Equal({"2015/02/03 09:01:00", "121.6001", "25.0300"}, {Cell(positions, 1, 0), Cell(positions, 1, 1), Cell(positions, 1, 2)})
    End Sub

    <Fact>
    Public Sub SystemLogTab_ListsDescriptionsAndFiltersByDay()
        ' The second argument becomes LogFilePath, which feeds the system log tab.
        Dim frm = Open(Write("20150203_A_CAR01.bin", Dynamic()), Write("syslog.bin", SystemLog()))
        Dim grid = Shown(Of DataGridView)(frm, "dgvSystemLog")
        ' All four log rows are listed with no filter. Code 99 still gets a row and falls back to
        ' the undefined description in row 3.
        Assert.Equal(4, grid.Rows.Count)
        Assert.Equal({"3031", "MOTOR_POWER_ON", "車機電源開啟"}, {Cell(grid, 1, 1), Cell(grid, 1, 2), Cell(grid, 1, 3)})
        Assert.Equal({"99", "Not Definition", "尚未定義"}, {Cell(grid, 3, 1), Cell(grid, 3, 2), Cell(grid, 3, 3)})
        ' PerformClick checks the radio button and raises Click. With the car date of 2015/02/03,
        ' only codes 3030 and 3031 remain.
        Find(Of RadioButton)(frm, "rdobtnCarDate").PerformClick()
        Application.DoEvents()
        Assert.Equal({"3030", "3031"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToArray())
        ' The picker value is set before its radio button is clicked, so the filter sees
        ' 2015/02/04 and keeps 3032 and 99.
        Find(Of DateTimePicker)(frm, "dtpSelectDate").Value = New Date(2015, 2, 4)
        Find(Of RadioButton)(frm, "rdobtnSelectDate").PerformClick()
        Application.DoEvents()
        Assert.Equal({"3032", "99"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToArray())
    End Sub

    <Fact>
    Public Sub LookupButtons_OpenWindowsListingTheWorkbook()
        ' Loads the code comments straight from the workbook in the test output folder and must
        ' report success. The code window later expects three rows from it.
        Assert.True(mSystemLog.Read_Log_Code_Comment(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReferenceDoc", "VSCC_V161_系統代碼.xlsx")))
        Dim frm = Open(Write("20150203_A_CAR01.bin", Dynamic()))
        Shown(Of Button)(frm, "btnShowCode_Comment").PerformClick()
        Find(Of Button)(frm, "btnShowErrorMsg").PerformClick()
        Shown(Of Button)(frm, "btnShowWiEventMsg").PerformClick()
        Application.DoEvents()
        ' Single() fails unless exactly one code comment window is open, which Dispose guarantees
        ' across tests.
        Dim codes = Find(Of DataGridView)(Application.OpenForms.OfType(Of frmLogCode_Comment)().Single(), "dgvLog_Code_Comment")
        Assert.Equal({"0x3030", "SYSTEM_INIT_OK", "系統初始化完成", "1"}, Enumerable.Range(0, 4).Select(Function(c) Cell(codes, 0, c)).ToArray())
        Assert.Equal(3, codes.Rows.Count)
        Dim messages = Application.OpenForms.OfType(Of frmErrorMsg)().Single()
        Assert.Equal("行駛中", Cell(Find(Of DataGridView)(messages, "dgvActivityType_Msg"), 0, 1))
        ' The break message grid must be empty while the activity grid has rows.
        Assert.Equal(0, Find(Of DataGridView)(messages, "dgvBreak_Msg").Rows.Count)
        Assert.Equal("代碼", Find(Of DataGridView)(Application.OpenForms.OfType(Of frmWiEventMsg)().Single(), "dgvWiEvent_Msg").Columns(0).HeaderText)
    End Sub

    <Fact>
    Public Sub BasicColumnSwitchAndSetting_HideRpmColumnsAndTabs()
        Dim frm = Open(Write("20150203_A_CAR01.bin", Dynamic()))
        Dim grid = Shown(Of DataGridView)(frm, "dgvRPM_Data")
        ' In basic mode, columns 1 and 24 of the RPM grid are hidden and column 2 stays visible.
        Assert.Equal({False, True, False}, {grid.Columns(1).Visible, grid.Columns(2).Visible, grid.Columns(24).Visible})
        ' Setting Checked raises CheckedChanged synchronously, so the columns are visible without
        ' pumping messages.
        Find(Of CheckBox)(frm, "ckbx_OnlyShowBasicColumn").Checked = False
        Assert.Equal({True, True}, {grid.Columns(1).Visible, grid.Columns(24).Visible})

        ' The settings object is fetched through reflection as Object, and the next line sets the
        ' property late-bound.
        Dim settings = GetType(frm208Report).Assembly.GetType("BrisaRel.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings.VDR_Only_Show_Basic_Table = True
        ' Finally restores the setting even if an assert fails. Tests run one at a time, so later
        ' tests would otherwise open in basic-table mode.
        Try
            ' Only the tab titles are compared: the two optional tabs must be gone while the
            ' expansion tab stays.
            Dim pages = Find(Of TabControl)(Open("20150203_A_CAR01.bin"), "tbcReport").TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToList()
            Assert.DoesNotContain("無線回傳事件", pages)
            Assert.DoesNotContain("轉速資料", pages)
            Assert.Contains("其他擴充資料", pages)
        Finally
            settings.VDR_Only_Show_Basic_Table = False
        End Try
    End Sub
End Class
