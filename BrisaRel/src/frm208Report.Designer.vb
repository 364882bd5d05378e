<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm208Report
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請勿使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbcReport = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.dgvEvent_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.dgvFault_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.dgvSpeed_Head_Data = New System.Windows.Forms.DataGridView()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.dgvMinute_Speed_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblFirmware_Setup_DateTime = New System.Windows.Forms.Label()
        Me.lblLicense_Plate_No = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblCertification_No = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblManufacture_Year = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblFirmware_Version = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblDevice_ID = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblManufacturer_Address = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblManufacturer_Name = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.dgvCorrection_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.dgvTime_Adjust_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.dgvActivity_Type_Change_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl6 = New System.Windows.Forms.TabControl()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.dgvPosition_Head_Data = New System.Windows.Forms.DataGridView()
        Me.TabControl7 = New System.Windows.Forms.TabControl()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.dgvMinute_Position_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.btnShowCode_Comment = New System.Windows.Forms.Button()
        Me.dtpSelectDate = New System.Windows.Forms.DateTimePicker()
        Me.rdobtnSelectDate = New System.Windows.Forms.RadioButton()
        Me.rdobtnCarDate = New System.Windows.Forms.RadioButton()
        Me.rdobtnAllDate = New System.Windows.Forms.RadioButton()
        Me.dgvSystemLog = New System.Windows.Forms.DataGridView()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.btnShowWiEventMsg = New System.Windows.Forms.Button()
        Me.dgvWi_Return_Event_Data = New System.Windows.Forms.DataGridView()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.ckbx_OnlyShowBasicColumn = New System.Windows.Forms.CheckBox()
        Me.dgvRPM_Data = New System.Windows.Forms.DataGridView()
        Me.lblCarFileName = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCarID = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblCarDataDate = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnShowErrorMsg = New System.Windows.Forms.Button()
        Me.TabPage20 = New System.Windows.Forms.TabPage()
        Me.dgvOther_Expansion_Data = New System.Windows.Forms.DataGridView()
        Me.tbcReport.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        CType(Me.dgvEvent_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage12.SuspendLayout()
        CType(Me.dgvFault_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        CType(Me.dgvSpeed_Head_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl5.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        CType(Me.dgvMinute_Speed_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.dgvCorrection_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.dgvTime_Adjust_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        CType(Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage10.SuspendLayout()
        CType(Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgvActivity_Type_Change_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        CType(Me.dgvPosition_Head_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl7.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        CType(Me.dgvMinute_Position_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage17.SuspendLayout()
        CType(Me.dgvSystemLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage18.SuspendLayout()
        CType(Me.dgvWi_Return_Event_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage19.SuspendLayout()
        CType(Me.dgvRPM_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage20.SuspendLayout()
        CType(Me.dgvOther_Expansion_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcReport
        '
        Me.tbcReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcReport.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tbcReport.Controls.Add(Me.TabPage1)
        Me.tbcReport.Controls.Add(Me.TabPage2)
        Me.tbcReport.Controls.Add(Me.TabPage3)
        Me.tbcReport.Controls.Add(Me.TabPage4)
        Me.tbcReport.Controls.Add(Me.TabPage5)
        Me.tbcReport.Controls.Add(Me.TabPage17)
        Me.tbcReport.Controls.Add(Me.TabPage18)
        Me.tbcReport.Controls.Add(Me.TabPage19)
        Me.tbcReport.Controls.Add(Me.TabPage20)
        Me.tbcReport.Location = New System.Drawing.Point(0, 82)
        Me.tbcReport.Margin = New System.Windows.Forms.Padding(4)
        Me.tbcReport.Name = "tbcReport"
        Me.tbcReport.SelectedIndex = 0
        Me.tbcReport.Size = New System.Drawing.Size(934, 679)
        Me.tbcReport.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(926, 646)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "事件與故障資料"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl3.Controls.Add(Me.TabPage11)
        Me.TabControl3.Controls.Add(Me.TabPage12)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(4, 4)
        Me.TabControl3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(918, 638)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.dgvEvent_Data)
        Me.TabPage11.Location = New System.Drawing.Point(4, 29)
        Me.TabPage11.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage11.Size = New System.Drawing.Size(910, 605)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "事件資料"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'dgvEvent_Data
        '
        Me.dgvEvent_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvEvent_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvEvent_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEvent_Data.Location = New System.Drawing.Point(4, 4)
        Me.dgvEvent_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvEvent_Data.Name = "dgvEvent_Data"
        Me.dgvEvent_Data.RowHeadersVisible = False
        Me.dgvEvent_Data.RowTemplate.Height = 24
        Me.dgvEvent_Data.Size = New System.Drawing.Size(902, 597)
        Me.dgvEvent_Data.TabIndex = 2
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.dgvFault_Data)
        Me.TabPage12.Location = New System.Drawing.Point(4, 29)
        Me.TabPage12.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage12.Size = New System.Drawing.Size(910, 605)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "故障資料"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'dgvFault_Data
        '
        Me.dgvFault_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvFault_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvFault_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFault_Data.Location = New System.Drawing.Point(4, 4)
        Me.dgvFault_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvFault_Data.Name = "dgvFault_Data"
        Me.dgvFault_Data.RowHeadersVisible = False
        Me.dgvFault_Data.RowTemplate.Height = 24
        Me.dgvFault_Data.Size = New System.Drawing.Size(902, 597)
        Me.dgvFault_Data.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(926, 646)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "詳細車速資料"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 4)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl5)
        Me.SplitContainer1.Size = New System.Drawing.Size(918, 638)
        Me.SplitContainer1.SplitterDistance = 250
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 0
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage13)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(250, 638)
        Me.TabControl4.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.dgvSpeed_Head_Data)
        Me.TabPage13.Location = New System.Drawing.Point(4, 26)
        Me.TabPage13.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage13.Size = New System.Drawing.Size(242, 608)
        Me.TabPage13.TabIndex = 0
        Me.TabPage13.Text = "車速資料區塊"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'dgvSpeed_Head_Data
        '
        Me.dgvSpeed_Head_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvSpeed_Head_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvSpeed_Head_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSpeed_Head_Data.Location = New System.Drawing.Point(4, 4)
        Me.dgvSpeed_Head_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvSpeed_Head_Data.Name = "dgvSpeed_Head_Data"
        Me.dgvSpeed_Head_Data.RowHeadersVisible = False
        Me.dgvSpeed_Head_Data.RowTemplate.Height = 24
        Me.dgvSpeed_Head_Data.Size = New System.Drawing.Size(234, 600)
        Me.dgvSpeed_Head_Data.TabIndex = 3
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage14)
        Me.TabControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl5.Location = New System.Drawing.Point(0, 0)
        Me.TabControl5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(662, 638)
        Me.TabControl5.TabIndex = 1
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.dgvMinute_Speed_Data)
        Me.TabPage14.Location = New System.Drawing.Point(4, 26)
        Me.TabPage14.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage14.Size = New System.Drawing.Size(654, 608)
        Me.TabPage14.TabIndex = 0
        Me.TabPage14.Text = "每分鐘紀錄"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'dgvMinute_Speed_Data
        '
        Me.dgvMinute_Speed_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvMinute_Speed_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvMinute_Speed_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMinute_Speed_Data.Location = New System.Drawing.Point(4, 4)
        Me.dgvMinute_Speed_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvMinute_Speed_Data.Name = "dgvMinute_Speed_Data"
        Me.dgvMinute_Speed_Data.RowHeadersVisible = False
        Me.dgvMinute_Speed_Data.RowTemplate.Height = 24
        Me.dgvMinute_Speed_Data.Size = New System.Drawing.Size(646, 600)
        Me.dgvMinute_Speed_Data.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TabControl2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(926, 646)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "技術資料"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(926, 646)
        Me.TabControl2.TabIndex = 1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 29)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Size = New System.Drawing.Size(918, 613)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "車裝機體資訊"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFirmware_Setup_DateTime)
        Me.GroupBox1.Controls.Add(Me.lblLicense_Plate_No)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.lblCertification_No)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.lblManufacture_Year)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lblFirmware_Version)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblDevice_ID)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblManufacturer_Address)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lblManufacturer_Name)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(910, 605)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "車裝機體資訊"
        '
        'lblFirmware_Setup_DateTime
        '
        Me.lblFirmware_Setup_DateTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFirmware_Setup_DateTime.BackColor = System.Drawing.Color.LightYellow
        Me.lblFirmware_Setup_DateTime.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblFirmware_Setup_DateTime.Location = New System.Drawing.Point(218, 279)
        Me.lblFirmware_Setup_DateTime.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFirmware_Setup_DateTime.Name = "lblFirmware_Setup_DateTime"
        Me.lblFirmware_Setup_DateTime.Size = New System.Drawing.Size(684, 33)
        Me.lblFirmware_Setup_DateTime.TabIndex = 15
        Me.lblFirmware_Setup_DateTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLicense_Plate_No
        '
        Me.lblLicense_Plate_No.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLicense_Plate_No.BackColor = System.Drawing.Color.LightYellow
        Me.lblLicense_Plate_No.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblLicense_Plate_No.Location = New System.Drawing.Point(218, 461)
        Me.lblLicense_Plate_No.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLicense_Plate_No.Name = "lblLicense_Plate_No"
        Me.lblLicense_Plate_No.Size = New System.Drawing.Size(684, 33)
        Me.lblLicense_Plate_No.TabIndex = 14
        Me.lblLicense_Plate_No.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label15.Location = New System.Drawing.Point(26, 461)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(184, 33)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "車牌號碼"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCertification_No
        '
        Me.lblCertification_No.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCertification_No.BackColor = System.Drawing.Color.LightYellow
        Me.lblCertification_No.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblCertification_No.Location = New System.Drawing.Point(218, 400)
        Me.lblCertification_No.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCertification_No.Name = "lblCertification_No"
        Me.lblCertification_No.Size = New System.Drawing.Size(684, 33)
        Me.lblCertification_No.TabIndex = 12
        Me.lblCertification_No.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label13.Location = New System.Drawing.Point(26, 400)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(184, 33)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "認證號碼"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblManufacture_Year
        '
        Me.lblManufacture_Year.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblManufacture_Year.BackColor = System.Drawing.Color.LightYellow
        Me.lblManufacture_Year.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblManufacture_Year.Location = New System.Drawing.Point(218, 341)
        Me.lblManufacture_Year.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblManufacture_Year.Name = "lblManufacture_Year"
        Me.lblManufacture_Year.Size = New System.Drawing.Size(684, 33)
        Me.lblManufacture_Year.TabIndex = 10
        Me.lblManufacture_Year.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label11.Location = New System.Drawing.Point(26, 341)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(184, 33)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "製造年份"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFirmware_Version
        '
        Me.lblFirmware_Version.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFirmware_Version.BackColor = System.Drawing.Color.LightYellow
        Me.lblFirmware_Version.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblFirmware_Version.Location = New System.Drawing.Point(218, 216)
        Me.lblFirmware_Version.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFirmware_Version.Name = "lblFirmware_Version"
        Me.lblFirmware_Version.Size = New System.Drawing.Size(684, 33)
        Me.lblFirmware_Version.TabIndex = 8
        Me.lblFirmware_Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9.Location = New System.Drawing.Point(26, 216)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(184, 33)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "軟體號碼"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDevice_ID
        '
        Me.lblDevice_ID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevice_ID.BackColor = System.Drawing.Color.LightYellow
        Me.lblDevice_ID.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblDevice_ID.Location = New System.Drawing.Point(218, 155)
        Me.lblDevice_ID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDevice_ID.Name = "lblDevice_ID"
        Me.lblDevice_ID.Size = New System.Drawing.Size(684, 33)
        Me.lblDevice_ID.TabIndex = 6
        Me.lblDevice_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.Location = New System.Drawing.Point(26, 155)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(184, 33)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "序號或設備編號"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblManufacturer_Address
        '
        Me.lblManufacturer_Address.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblManufacturer_Address.BackColor = System.Drawing.Color.LightYellow
        Me.lblManufacturer_Address.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblManufacturer_Address.Location = New System.Drawing.Point(218, 100)
        Me.lblManufacturer_Address.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblManufacturer_Address.Name = "lblManufacturer_Address"
        Me.lblManufacturer_Address.Size = New System.Drawing.Size(684, 33)
        Me.lblManufacturer_Address.TabIndex = 4
        Me.lblManufacturer_Address.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.Location = New System.Drawing.Point(26, 100)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(184, 33)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "製造商地址"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(26, 279)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 33)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "軟體版本安裝日期時間"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblManufacturer_Name
        '
        Me.lblManufacturer_Name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblManufacturer_Name.BackColor = System.Drawing.Color.LightYellow
        Me.lblManufacturer_Name.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblManufacturer_Name.Location = New System.Drawing.Point(218, 47)
        Me.lblManufacturer_Name.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblManufacturer_Name.Name = "lblManufacturer_Name"
        Me.lblManufacturer_Name.Size = New System.Drawing.Size(684, 33)
        Me.lblManufacturer_Name.TabIndex = 1
        Me.lblManufacturer_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 47)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 33)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "製造商名稱"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.dgvCorrection_Data)
        Me.TabPage7.Location = New System.Drawing.Point(4, 29)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Size = New System.Drawing.Size(918, 613)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "校正紀錄"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'dgvCorrection_Data
        '
        Me.dgvCorrection_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvCorrection_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCorrection_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCorrection_Data.Location = New System.Drawing.Point(4, 4)
        Me.dgvCorrection_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvCorrection_Data.Name = "dgvCorrection_Data"
        Me.dgvCorrection_Data.RowHeadersVisible = False
        Me.dgvCorrection_Data.RowTemplate.Height = 24
        Me.dgvCorrection_Data.Size = New System.Drawing.Size(910, 605)
        Me.dgvCorrection_Data.TabIndex = 2
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.dgvTime_Adjust_Data)
        Me.TabPage8.Location = New System.Drawing.Point(4, 29)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(918, 613)
        Me.TabPage8.TabIndex = 2
        Me.TabPage8.Text = "時間調整紀錄"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'dgvTime_Adjust_Data
        '
        Me.dgvTime_Adjust_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvTime_Adjust_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvTime_Adjust_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTime_Adjust_Data.Location = New System.Drawing.Point(0, 0)
        Me.dgvTime_Adjust_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvTime_Adjust_Data.Name = "dgvTime_Adjust_Data"
        Me.dgvTime_Adjust_Data.RowHeadersVisible = False
        Me.dgvTime_Adjust_Data.RowTemplate.Height = 24
        Me.dgvTime_Adjust_Data.Size = New System.Drawing.Size(918, 613)
        Me.dgvTime_Adjust_Data.TabIndex = 1
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data)
        Me.TabPage9.Location = New System.Drawing.Point(4, 29)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(918, 613)
        Me.TabPage9.TabIndex = 3
        Me.TabPage9.Text = "連續行駛時間門檻值調整紀錄"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'dgvContinuous_Driving_Time_Threshold_Adjustment_Data
        '
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Location = New System.Drawing.Point(0, 0)
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Name = "dgvContinuous_Driving_Time_Threshold_Adjustment_Data"
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.RowHeadersVisible = False
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.RowTemplate.Height = 24
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.Size = New System.Drawing.Size(918, 613)
        Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data.TabIndex = 2
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data)
        Me.TabPage10.Location = New System.Drawing.Point(4, 29)
        Me.TabPage10.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(918, 613)
        Me.TabPage10.TabIndex = 4
        Me.TabPage10.Text = "累計休息時間門檻值調整紀錄"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'dgvCumulative_Rest_Time_Threshold_Adjustment_Data
        '
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Location = New System.Drawing.Point(0, 0)
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Name = "dgvCumulative_Rest_Time_Threshold_Adjustment_Data"
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.RowHeadersVisible = False
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.RowTemplate.Height = 24
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.Size = New System.Drawing.Size(918, 613)
        Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data.TabIndex = 2
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.dgvActivity_Type_Change_Data)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(926, 646)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "駕駛活動類型資料"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'dgvActivity_Type_Change_Data
        '
        Me.dgvActivity_Type_Change_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvActivity_Type_Change_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvActivity_Type_Change_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvActivity_Type_Change_Data.Location = New System.Drawing.Point(0, 0)
        Me.dgvActivity_Type_Change_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvActivity_Type_Change_Data.Name = "dgvActivity_Type_Change_Data"
        Me.dgvActivity_Type_Change_Data.RowHeadersVisible = False
        Me.dgvActivity_Type_Change_Data.RowTemplate.Height = 24
        Me.dgvActivity_Type_Change_Data.Size = New System.Drawing.Size(926, 646)
        Me.dgvActivity_Type_Change_Data.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.SplitContainer2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(926, 646)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "定位資料"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl6)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl7)
        Me.SplitContainer2.Size = New System.Drawing.Size(926, 646)
        Me.SplitContainer2.SplitterDistance = 250
        Me.SplitContainer2.SplitterWidth = 6
        Me.SplitContainer2.TabIndex = 1
        '
        'TabControl6
        '
        Me.TabControl6.Controls.Add(Me.TabPage15)
        Me.TabControl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl6.Location = New System.Drawing.Point(0, 0)
        Me.TabControl6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(250, 646)
        Me.TabControl6.TabIndex = 0
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.dgvPosition_Head_Data)
        Me.TabPage15.Location = New System.Drawing.Point(4, 26)
        Me.TabPage15.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage15.Size = New System.Drawing.Size(242, 616)
        Me.TabPage15.TabIndex = 0
        Me.TabPage15.Text = "定位資料區塊"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'dgvPosition_Head_Data
        '
        Me.dgvPosition_Head_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPosition_Head_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPosition_Head_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPosition_Head_Data.Location = New System.Drawing.Point(4, 4)
        Me.dgvPosition_Head_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvPosition_Head_Data.Name = "dgvPosition_Head_Data"
        Me.dgvPosition_Head_Data.RowHeadersVisible = False
        Me.dgvPosition_Head_Data.RowTemplate.Height = 24
        Me.dgvPosition_Head_Data.Size = New System.Drawing.Size(234, 608)
        Me.dgvPosition_Head_Data.TabIndex = 3
        '
        'TabControl7
        '
        Me.TabControl7.Controls.Add(Me.TabPage16)
        Me.TabControl7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl7.Location = New System.Drawing.Point(0, 0)
        Me.TabControl7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl7.Name = "TabControl7"
        Me.TabControl7.SelectedIndex = 0
        Me.TabControl7.Size = New System.Drawing.Size(670, 646)
        Me.TabControl7.TabIndex = 1
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.dgvMinute_Position_Data)
        Me.TabPage16.Location = New System.Drawing.Point(4, 26)
        Me.TabPage16.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage16.Size = New System.Drawing.Size(662, 616)
        Me.TabPage16.TabIndex = 0
        Me.TabPage16.Text = "每分鐘紀錄"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'dgvMinute_Position_Data
        '
        Me.dgvMinute_Position_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvMinute_Position_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvMinute_Position_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMinute_Position_Data.Location = New System.Drawing.Point(4, 4)
        Me.dgvMinute_Position_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvMinute_Position_Data.Name = "dgvMinute_Position_Data"
        Me.dgvMinute_Position_Data.RowHeadersVisible = False
        Me.dgvMinute_Position_Data.RowTemplate.Height = 24
        Me.dgvMinute_Position_Data.Size = New System.Drawing.Size(654, 608)
        Me.dgvMinute_Position_Data.TabIndex = 4
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.btnShowCode_Comment)
        Me.TabPage17.Controls.Add(Me.dtpSelectDate)
        Me.TabPage17.Controls.Add(Me.rdobtnSelectDate)
        Me.TabPage17.Controls.Add(Me.rdobtnCarDate)
        Me.TabPage17.Controls.Add(Me.rdobtnAllDate)
        Me.TabPage17.Controls.Add(Me.dgvSystemLog)
        Me.TabPage17.Location = New System.Drawing.Point(4, 29)
        Me.TabPage17.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage17.Size = New System.Drawing.Size(926, 646)
        Me.TabPage17.TabIndex = 5
        Me.TabPage17.Text = "車機系統Log"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'btnShowCode_Comment
        '
        Me.btnShowCode_Comment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowCode_Comment.Location = New System.Drawing.Point(648, 7)
        Me.btnShowCode_Comment.Name = "btnShowCode_Comment"
        Me.btnShowCode_Comment.Size = New System.Drawing.Size(270, 29)
        Me.btnShowCode_Comment.TabIndex = 11
        Me.btnShowCode_Comment.Text = "【系統Log】代碼&&中英說明對照表"
        Me.btnShowCode_Comment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowCode_Comment.UseVisualStyleBackColor = True
        '
        'dtpSelectDate
        '
        Me.dtpSelectDate.Location = New System.Drawing.Point(26, 121)
        Me.dtpSelectDate.Name = "dtpSelectDate"
        Me.dtpSelectDate.Size = New System.Drawing.Size(155, 27)
        Me.dtpSelectDate.TabIndex = 10
        '
        'rdobtnSelectDate
        '
        Me.rdobtnSelectDate.AutoSize = True
        Me.rdobtnSelectDate.Location = New System.Drawing.Point(7, 95)
        Me.rdobtnSelectDate.Name = "rdobtnSelectDate"
        Me.rdobtnSelectDate.Size = New System.Drawing.Size(90, 20)
        Me.rdobtnSelectDate.TabIndex = 9
        Me.rdobtnSelectDate.Text = "選擇日期"
        Me.rdobtnSelectDate.UseVisualStyleBackColor = True
        '
        'rdobtnCarDate
        '
        Me.rdobtnCarDate.AutoSize = True
        Me.rdobtnCarDate.Location = New System.Drawing.Point(7, 69)
        Me.rdobtnCarDate.Name = "rdobtnCarDate"
        Me.rdobtnCarDate.Size = New System.Drawing.Size(106, 20)
        Me.rdobtnCarDate.TabIndex = 8
        Me.rdobtnCarDate.Text = "車機檔當日"
        Me.rdobtnCarDate.UseVisualStyleBackColor = True
        '
        'rdobtnAllDate
        '
        Me.rdobtnAllDate.AutoSize = True
        Me.rdobtnAllDate.Checked = True
        Me.rdobtnAllDate.Location = New System.Drawing.Point(8, 43)
        Me.rdobtnAllDate.Name = "rdobtnAllDate"
        Me.rdobtnAllDate.Size = New System.Drawing.Size(90, 20)
        Me.rdobtnAllDate.TabIndex = 7
        Me.rdobtnAllDate.TabStop = True
        Me.rdobtnAllDate.Text = "所有日期"
        Me.rdobtnAllDate.UseVisualStyleBackColor = True
        '
        'dgvSystemLog
        '
        Me.dgvSystemLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSystemLog.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvSystemLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSystemLog.Location = New System.Drawing.Point(188, 43)
        Me.dgvSystemLog.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvSystemLog.Name = "dgvSystemLog"
        Me.dgvSystemLog.RowHeadersVisible = False
        Me.dgvSystemLog.RowTemplate.Height = 24
        Me.dgvSystemLog.Size = New System.Drawing.Size(730, 604)
        Me.dgvSystemLog.TabIndex = 5
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.btnShowWiEventMsg)
        Me.TabPage18.Controls.Add(Me.dgvWi_Return_Event_Data)
        Me.TabPage18.Location = New System.Drawing.Point(4, 29)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(926, 646)
        Me.TabPage18.TabIndex = 6
        Me.TabPage18.Text = "無線回傳事件"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'btnShowWiEventMsg
        '
        Me.btnShowWiEventMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowWiEventMsg.Location = New System.Drawing.Point(621, 3)
        Me.btnShowWiEventMsg.Name = "btnShowWiEventMsg"
        Me.btnShowWiEventMsg.Size = New System.Drawing.Size(302, 29)
        Me.btnShowWiEventMsg.TabIndex = 13
        Me.btnShowWiEventMsg.Text = "【無線回傳事件】代碼&&中文說明對照表"
        Me.btnShowWiEventMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowWiEventMsg.UseVisualStyleBackColor = True
        '
        'dgvWi_Return_Event_Data
        '
        Me.dgvWi_Return_Event_Data.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvWi_Return_Event_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvWi_Return_Event_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWi_Return_Event_Data.Location = New System.Drawing.Point(0, 37)
        Me.dgvWi_Return_Event_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvWi_Return_Event_Data.Name = "dgvWi_Return_Event_Data"
        Me.dgvWi_Return_Event_Data.RowHeadersVisible = False
        Me.dgvWi_Return_Event_Data.RowTemplate.Height = 24
        Me.dgvWi_Return_Event_Data.Size = New System.Drawing.Size(926, 609)
        Me.dgvWi_Return_Event_Data.TabIndex = 1
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.ckbx_OnlyShowBasicColumn)
        Me.TabPage19.Controls.Add(Me.dgvRPM_Data)
        Me.TabPage19.Location = New System.Drawing.Point(4, 29)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(926, 646)
        Me.TabPage19.TabIndex = 7
        Me.TabPage19.Text = "轉速資料"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'ckbx_OnlyShowBasicColumn
        '
        Me.ckbx_OnlyShowBasicColumn.AutoSize = True
        Me.ckbx_OnlyShowBasicColumn.Checked = True
        Me.ckbx_OnlyShowBasicColumn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbx_OnlyShowBasicColumn.Location = New System.Drawing.Point(8, 9)
        Me.ckbx_OnlyShowBasicColumn.Name = "ckbx_OnlyShowBasicColumn"
        Me.ckbx_OnlyShowBasicColumn.Size = New System.Drawing.Size(139, 20)
        Me.ckbx_OnlyShowBasicColumn.TabIndex = 3
        Me.ckbx_OnlyShowBasicColumn.Text = "僅顯示基本欄位"
        Me.ckbx_OnlyShowBasicColumn.UseVisualStyleBackColor = True
        '
        'dgvRPM_Data
        '
        Me.dgvRPM_Data.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvRPM_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRPM_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRPM_Data.Location = New System.Drawing.Point(0, 36)
        Me.dgvRPM_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvRPM_Data.Name = "dgvRPM_Data"
        Me.dgvRPM_Data.RowHeadersVisible = False
        Me.dgvRPM_Data.RowTemplate.Height = 24
        Me.dgvRPM_Data.Size = New System.Drawing.Size(926, 610)
        Me.dgvRPM_Data.TabIndex = 2
        '
        'lblCarFileName
        '
        Me.lblCarFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCarFileName.BackColor = System.Drawing.Color.LightYellow
        Me.lblCarFileName.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblCarFileName.Location = New System.Drawing.Point(96, 9)
        Me.lblCarFileName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCarFileName.Name = "lblCarFileName"
        Me.lblCarFileName.Size = New System.Drawing.Size(400, 24)
        Me.lblCarFileName.TabIndex = 3
        Me.lblCarFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 9)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "檔案名稱"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCarID
        '
        Me.lblCarID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCarID.BackColor = System.Drawing.Color.LightYellow
        Me.lblCarID.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblCarID.Location = New System.Drawing.Point(96, 43)
        Me.lblCarID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCarID.Name = "lblCarID"
        Me.lblCarID.Size = New System.Drawing.Size(180, 24)
        Me.lblCarID.TabIndex = 5
        Me.lblCarID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 43)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 24)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "車牌號碼"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCarDataDate
        '
        Me.lblCarDataDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCarDataDate.BackColor = System.Drawing.Color.LightYellow
        Me.lblCarDataDate.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblCarDataDate.Location = New System.Drawing.Point(342, 43)
        Me.lblCarDataDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCarDataDate.Name = "lblCarDataDate"
        Me.lblCarDataDate.Size = New System.Drawing.Size(154, 24)
        Me.lblCarDataDate.TabIndex = 7
        Me.lblCarDataDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label12.Location = New System.Drawing.Point(284, 43)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 24)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "日期"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnShowErrorMsg
        '
        Me.btnShowErrorMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowErrorMsg.Location = New System.Drawing.Point(552, 8)
        Me.btnShowErrorMsg.Name = "btnShowErrorMsg"
        Me.btnShowErrorMsg.Size = New System.Drawing.Size(370, 29)
        Me.btnShowErrorMsg.TabIndex = 12
        Me.btnShowErrorMsg.Text = "【故障、事件、駕駛活動】代碼&&中文說明對照表"
        Me.btnShowErrorMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowErrorMsg.UseVisualStyleBackColor = True
        '
        'TabPage20
        '
        Me.TabPage20.Controls.Add(Me.dgvOther_Expansion_Data)
        Me.TabPage20.Location = New System.Drawing.Point(4, 29)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Size = New System.Drawing.Size(926, 646)
        Me.TabPage20.TabIndex = 8
        Me.TabPage20.Text = "其他擴充資料"
        Me.TabPage20.UseVisualStyleBackColor = True
        '
        'dgvOther_Expansion_Data
        '
        Me.dgvOther_Expansion_Data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvOther_Expansion_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOther_Expansion_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOther_Expansion_Data.Location = New System.Drawing.Point(0, 0)
        Me.dgvOther_Expansion_Data.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvOther_Expansion_Data.Name = "dgvOther_Expansion_Data"
        Me.dgvOther_Expansion_Data.RowHeadersVisible = False
        Me.dgvOther_Expansion_Data.RowTemplate.Height = 24
        Me.dgvOther_Expansion_Data.Size = New System.Drawing.Size(926, 646)
        Me.dgvOther_Expansion_Data.TabIndex = 3
        '
        'frm208Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 761)
        Me.Controls.Add(Me.btnShowErrorMsg)
        Me.Controls.Add(Me.lblCarDataDate)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblCarID)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblCarFileName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbcReport)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(800, 800)
        Me.Name = "frm208Report"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新法規車機資料報表"
        Me.TopMost = True
        Me.tbcReport.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        CType(Me.dgvEvent_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage12.ResumeLayout(False)
        CType(Me.dgvFault_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        CType(Me.dgvSpeed_Head_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        CType(Me.dgvMinute_Speed_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        CType(Me.dgvCorrection_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        CType(Me.dgvTime_Adjust_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        CType(Me.dgvContinuous_Driving_Time_Threshold_Adjustment_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage10.ResumeLayout(False)
        CType(Me.dgvCumulative_Rest_Time_Threshold_Adjustment_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.dgvActivity_Type_Change_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        CType(Me.dgvPosition_Head_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl7.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        CType(Me.dgvMinute_Position_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        CType(Me.dgvSystemLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage18.ResumeLayout(False)
        CType(Me.dgvWi_Return_Event_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage19.ResumeLayout(False)
        Me.TabPage19.PerformLayout()
        CType(Me.dgvRPM_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage20.ResumeLayout(False)
        CType(Me.dgvOther_Expansion_Data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcReport As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents dgvActivity_Type_Change_Data As System.Windows.Forms.DataGridView
    Friend WithEvents dgvFault_Data As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEvent_Data As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPosition_Head_Data As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblManufacturer_Name As System.Windows.Forms.Label
    Friend WithEvents lblFirmware_Setup_DateTime As System.Windows.Forms.Label
    Friend WithEvents lblLicense_Plate_No As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblCertification_No As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblManufacture_Year As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblFirmware_Version As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblDevice_ID As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblManufacturer_Address As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents dgvTime_Adjust_Data As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCorrection_Data As System.Windows.Forms.DataGridView
    Friend WithEvents dgvContinuous_Driving_Time_Threshold_Adjustment_Data As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCumulative_Rest_Time_Threshold_Adjustment_Data As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents dgvMinute_Speed_Data As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents dgvSpeed_Head_Data As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl5 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents dgvMinute_Position_Data As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl6 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl7 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage17 As System.Windows.Forms.TabPage
    Friend WithEvents dgvSystemLog As System.Windows.Forms.DataGridView
    Friend WithEvents lblCarFileName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCarID As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblCarDataDate As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents rdobtnAllDate As System.Windows.Forms.RadioButton
    Friend WithEvents dtpSelectDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents rdobtnSelectDate As System.Windows.Forms.RadioButton
    Friend WithEvents rdobtnCarDate As System.Windows.Forms.RadioButton
    Friend WithEvents btnShowCode_Comment As System.Windows.Forms.Button
    Friend WithEvents btnShowErrorMsg As System.Windows.Forms.Button
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents dgvWi_Return_Event_Data As System.Windows.Forms.DataGridView
    Friend WithEvents btnShowWiEventMsg As System.Windows.Forms.Button
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents dgvRPM_Data As System.Windows.Forms.DataGridView
    Friend WithEvents ckbx_OnlyShowBasicColumn As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage20 As System.Windows.Forms.TabPage
    Friend WithEvents dgvOther_Expansion_Data As System.Windows.Forms.DataGridView
End Class
