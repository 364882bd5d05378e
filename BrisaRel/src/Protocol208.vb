#Region "208"
''' <summary>
''' Module members are shared by the whole program, so every caller sees the same tables and counts.
''' The lists start as Nothing until assigned.
''' </summary>
Public Module Protocol208
#Region "208資料表"
    'WI208定義————————————————————————————————————————————————————————————————
    '_____________________________________________________
    'Table 1 故障記錄資料表
    Public listFault_Data As List(Of Fault_Data)
    ''' <summary>
    ''' Windows Forms binding reads properties, not fields, hence the property over each public
    ''' field. These elements are value types, so editing one held in a List means reading it out,
    ''' changing it and writing it back.
    ''' </summary>
    Public Structure Fault_Data
        ''' <summary>
        ''' Each public field is the storage behind the property of the same name without the
        ''' underscore, so writing either one changes what the other returns. All three values stay
        ''' as text, and nothing here parses or checks them.
        ''' </summary>
        Public _Type As String
        Public _StartDateTime As String
        Public _EndDateTime As String
        ''' <summary>
        ''' Type, StartDateTime and EndDateTime are exposed as properties only so that a bound grid
        ''' can show and edit them. Each one reads and writes its underscore field directly.
        ''' </summary>
        Public Property Type As String
            Get
                Return _Type
            End Get
            Set(value As String)
                _Type = value
            End Set
        End Property
        Public Property StartDateTime As String
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
        Public Property EndDateTime As String
            Get
                Return _EndDateTime
            End Get
            Set(value As String)
                _EndDateTime = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' This counter is separate from listFault_Data.Count. It starts at 0 and nothing in this
    ''' module changes it, so it matches the list only when the code that fills the list also
    ''' updates it.
    ''' </summary>
    Public Fault_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 2 事件資料表
    Public listEvent_Data As List(Of Event_Data)
    ''' <summary>
    ''' Event_Data has the same shape as Fault_Data plus an occurrence count. Because it is a
    ''' structure, raising OccurTimes on an item in listEvent_Data means reading the item out,
    ''' changing it and storing it back at the same index.
    ''' </summary>
    Public Structure Event_Data
        Public _Type As String
        Public _StartDateTime As String
        Public _EndDateTime As String
        Public _OccurTimes As Integer
        Public Property Type As String
            Get
                Return _Type
            End Get
            Set(value As String)
                _Type = value
            End Set
        End Property
        Public Property StartDateTime As String
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
        Public Property EndDateTime As String
            Get
                Return _EndDateTime
            End Get
            Set(value As String)
                _EndDateTime = value
            End Set
        End Property
        ''' <summary>
        ''' OccurTimes is an Integer, so an item built with New Event_Data starts at 0 rather than
        ''' Nothing. It only counts upward as far as the code filling it chooses.
        ''' </summary>
        Public Property OccurTimes As Integer '同一事件發生次數
            Get
                Return _OccurTimes
            End Get
            Set(value As Integer)
                _OccurTimes = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Event_Count works like Fault_Count. It is an independent module-level value starting at 0
    ''' and is not derived from listEvent_Data.
    ''' </summary>
    Public Event_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 3 速度資料表
    Public listSpeed_Data As ComponentModel.BindingList(Of Speed_Data)
    ''' <summary>
    ''' The Speed and Total_Mileage lists exist only when Sub New(DateTime) is used. The default
    ''' constructor leaves them Nothing.
    ''' </summary>
    Public Structure Speed_Data
        ''' <summary>
        ''' These are plain fields, not properties, so when Speed_Data items sit in listSpeed_Data a
        ''' bound grid has no members of this structure to show as columns.
        ''' </summary>
        Public StartDateTime As String '開始時間
        ''' <summary>
        ''' Copying a Speed_Data value copies only the list references. If a = New Speed_Data("x")
        ''' and b = a, then b.Speed.Add(5) also makes a.Speed.Count equal to 1.
        ''' </summary>
        Public Speed As List(Of Integer)
        Public Total_Mileage As List(Of Integer)
        ''' <summary>
        ''' The parameter named DateTime is a String. It is stored unchanged as StartDateTime, with
        ''' no date parsing or format check.
        ''' </summary>
        Sub New(DateTime As String)
            StartDateTime = DateTime
            Speed = New List(Of Integer)
            Total_Mileage = New List(Of Integer)
        End Sub

    End Structure
    ''' <summary>
    ''' Speed_Head_Data holds only an index and a start time, both as strings, and has no link to
    ''' the Speed_Data or Speed_Body_Data values it may sit beside.
    ''' </summary>
    Public Structure Speed_Head_Data
        Public _Index As String
        Public _StartDateTime As String
        Public Property Index As String
            Get
                Return _Index
            End Get
            Set(value As String)
                _Index = value
            End Set
        End Property
        Public Property StartDateTime As String '開始時間
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Speed_Body_Data keeps each sample as text, unlike Speed_Data, which keeps Integer lists.
    ''' Turning one into the other means converting every value, for example the string "655" into
    ''' the Integer 655.
    ''' </summary>
    Public Structure Speed_Body_Data
        Public _DateTime As String
        Public _Speed As String
        Public _Total_Mileage As String
        Public Property DateTime As String '資料生成時間
            Get
                Return _DateTime
            End Get
            Set(value As String)
                _DateTime = value
            End Set
        End Property
        ''' <summary>
        ''' Speed is a String here, so any text can be set. A bound grid shows it exactly as stored.
        ''' </summary>
        Public Property Speed As String '速度
            Get
                Return _Speed
            End Get
            Set(value As String)
                _Speed = value
            End Set
        End Property
        ''' <summary>
        ''' Example: a value of 12345 means 1234.5 km.
        ''' </summary>
        Public Property Total_Mileage As String '里程表總里程數，單位：0.1km
            Get
                Return _Total_Mileage
            End Get
            Set(value As String)
                _Total_Mileage = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Speed_Count is a standalone counter starting at 0. Nothing here ties it to
    ''' listSpeed_Data.Count.
    ''' </summary>
    Public Speed_Count As Integer = 0
    ''' <summary>
    ''' Unlike the other speed structures, these members are real Date values and a Long, and they
    ''' are plain fields. Nothing in this module computes TimeDiff from the two dates, so it holds
    ''' whatever a caller assigns.
    ''' </summary>
    Public Structure Speed_Time_Data
        Public StartDateTime As Date
        Public EndDateTime As Date
        Public TimeDiff As Long
    End Structure
    '_____________________________________________________

    '_____________________________________________________
    'Table 9 設定資料表
    '1.行車記錄儀製造商名稱：4byte
    '2.行車記錄儀製造商地址：8byte
    '3.行車記錄儀設備識別號：14byte最左邊2碼為下列大寫英文鮮明型別，其餘12碼為自訂編號型別：英文字母(2A~2Z)
    Public Manufacturer_Name As String = String.Empty '型錄儀製造商名稱
    ''' <summary>
    ''' The address is kept as a String even though the listed field is a fixed byte count. No
    ''' length is enforced on assignment.
    ''' </summary>
    Public Manufacturer_Address As String = String.Empty '行車記錄儀製造商地址
    ''' <summary>
    ''' Device_ID's 14-byte layout from the comment above is not checked here. Any string length can
    ''' be stored.
    ''' </summary>
    Public Device_ID As String = String.Empty '行車記錄儀設備識別號
    '4.行車記錄儀軟體版本編號：2byte樣例(V1)
    '5.軟體版本第一次安裝時間：4byte樣例(20192301)
    Public Firmware_Version As String = String.Empty '行車記錄儀軟體版本編號
    ''' <summary>
    ''' The install time stays in whatever text form the reader produced. It is never turned into a
    ''' Date in this module.
    ''' </summary>
    Public Firmware_Setup_DateTime As String = String.Empty '軟體版本第一次安裝時間
    '6.行車記錄儀出廠年月：2byte樣例(1911)
    Public Manufacture_Year As String = String.Empty '行車記錄儀出廠年月
    '7.型式認證證書編號：18byte樣例(行車記錄儀型式認證證書編號)
    Public Certification_No As String = String.Empty '型式認證證書編號
    '8.車牌號碼：18byte樣例(車輛需要特殊符號置/_之資料結構)
    Public License_Plate_No As String = String.Empty '車牌號碼
    '_____________________________________________________

    '_____________________________________________________
    'Table 11 更正記錄資料表
    Public listCorrection_Data As List(Of Correction_Data)
    ''' <summary>
    ''' Every correction value, kilometres included, is a String. Subtracting a before value from an
    ''' after value needs an explicit numeric conversion first.
    ''' </summary>
    Public Structure Correction_Data
        Public _Corrector_Name As String
        Public _Before_Correction_Kilometer As String
        Public _After_Correction_Kilometer As String
        Public _Before_Correction_DateTime As String
        Public _After_Correction_DateTime As String
        ''' <summary>
        ''' Corrector_Name and the other four properties pass straight through to their underscore
        ''' fields, so a grid bound to listCorrection_Data edits those fields.
        ''' </summary>
        Public Property Corrector_Name As String
            Get
                Return _Corrector_Name
            End Get
            Set(value As String)
                _Corrector_Name = value
            End Set
        End Property
        Public Property Before_Correction_Kilometer As String
            Get
                Return _Before_Correction_Kilometer
            End Get
            Set(value As String)
                _Before_Correction_Kilometer = value
            End Set
        End Property
        Public Property After_Correction_Kilometer As String
            Get
                Return _After_Correction_Kilometer
            End Get
            Set(value As String)
                _After_Correction_Kilometer = value
            End Set
        End Property
        Public Property Before_Correction_DateTime As String
            Get
                Return _Before_Correction_DateTime
            End Get
            Set(value As String)
                _Before_Correction_DateTime = value
            End Set
        End Property
        Public Property After_Correction_DateTime As String
            Get
                Return _After_Correction_DateTime
            End Get
            Set(value As String)
                _After_Correction_DateTime = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Correction_Count is kept apart from listCorrection_Data and starts at 0. It changes only
    ''' when other code sets it.
    ''' </summary>
    Public Correction_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 12 時間調校資料表
    Public listTime_Adjust_Data As List(Of Time_Adjust_Data)
    ''' <summary>
    ''' Time_Adjust_Data records a pair of times, before and after an adjustment, both stored as
    ''' strings without parsing.
    ''' </summary>
    Public Structure Time_Adjust_Data
        Public _Before_Adjustment_DateTime As String
        Public _After_Adjustment_DateTime As String
        Public Property Before_Adjustment_DateTime As String
            Get
                Return _Before_Adjustment_DateTime
            End Get
            Set(value As String)
                _Before_Adjustment_DateTime = value
            End Set
        End Property
        Public Property After_Adjustment_DateTime As String
            Get
                Return _After_Adjustment_DateTime
            End Get
            Set(value As String)
                _After_Adjustment_DateTime = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Time_Adjustment_Count starts at 0 and has no automatic tie to listTime_Adjust_Data.
    ''' </summary>
    Public Time_Adjustment_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 13 連續駕駛時間門檻值調整資料表
    Public listContinuous_Driving_Time_Threshold_Adjustment_Data As List(Of Continuous_Driving_Time_Threshold_Adjustment_Data)
    ''' <summary>
    ''' This structure has the same four string members as
    ''' Cumulative_Rest_Time_Threshold_Adjustment_Data, but the two are distinct types. A value of
    ''' one cannot be added to the other's list without copying each member across.
    ''' </summary>
    Public Structure Continuous_Driving_Time_Threshold_Adjustment_Data
        Public _Before_Adjustment_DateTime As String
        Public _After_Adjustment_DateTime As String
        Public _Before_Adjustment_Threshold As String
        Public _After_Adjustment_Threshold As String
        Public Property Before_Adjustment_DateTime As String
            Get
                Return _Before_Adjustment_DateTime
            End Get
            Set(value As String)
                _Before_Adjustment_DateTime = value
            End Set
        End Property
        Public Property After_Adjustment_DateTime As String
            Get
                Return _After_Adjustment_DateTime
            End Get
            Set(value As String)
                _After_Adjustment_DateTime = value
            End Set
        End Property
        ''' <summary>
        ''' Thresholds are text, so comparing "9" with "10" as strings puts "10" first. Numeric
        ''' comparison needs a conversion.
        ''' </summary>
        Public Property Before_Adjustment_Threshold As String
            Get
                Return _Before_Adjustment_Threshold
            End Get
            Set(value As String)
                _Before_Adjustment_Threshold = value
            End Set
        End Property
        Public Property After_Adjustment_Threshold As String
            Get
                Return _After_Adjustment_Threshold
            End Get
            Set(value As String)
                _After_Adjustment_Threshold = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' This count starts at 0 and is maintained separately from its list.
    ''' </summary>
    Public Continuous_Driving_Time_Threshold_Adjustment_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 14 累積休息時間門檻值調整資料表
    Public listCumulative_Rest_Time_Threshold_Adjustment_Data As List(Of Cumulative_Rest_Time_Threshold_Adjustment_Data)
    ''' <summary>
    ''' This type mirrors the continuous-driving threshold structure member for member. Both lists
    ''' can therefore be filled by the same kind of code, but each must stay its own type.
    ''' </summary>
    Public Structure Cumulative_Rest_Time_Threshold_Adjustment_Data
        Public _Before_Adjustment_DateTime As String
        Public _After_Adjustment_DateTime As String
        Public _Before_Adjustment_Threshold As String
        Public _After_Adjustment_Threshold As String
        Public Property Before_Adjustment_DateTime As String
            Get
                Return _Before_Adjustment_DateTime
            End Get
            Set(value As String)
                _Before_Adjustment_DateTime = value
            End Set
        End Property
        Public Property After_Adjustment_DateTime As String
            Get
                Return _After_Adjustment_DateTime
            End Get
            Set(value As String)
                _After_Adjustment_DateTime = value
            End Set
        End Property
        Public Property Before_Adjustment_Threshold As String
            Get
                Return _Before_Adjustment_Threshold
            End Get
            Set(value As String)
                _Before_Adjustment_Threshold = value
            End Set
        End Property
        Public Property After_Adjustment_Threshold As String
            Get
                Return _After_Adjustment_Threshold
            End Get
            Set(value As String)
                _After_Adjustment_Threshold = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' This counter for the rest-time threshold table starts at 0 and is not linked to its list.
    ''' </summary>
    Public Cumulative_Rest_Time_Threshold_Adjustment_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 15 活動型態變更資料表
    Public listActivity_Type_Change_Data As List(Of Activity_Type_Change_Data)
    ''' <summary>
    ''' A single record holds the driver, the new activity type and when the change happened. All
    ''' three are kept as text.
    ''' </summary>
    Public Structure Activity_Type_Change_Data
        Public _Driver_Name As String
        Public _After_Change_Activity_Type As String
        Public _Activity_Type_Change_DateTime As String
        Public Property Driver_Name As String
            Get
                Return _Driver_Name
            End Get
            Set(value As String)
                _Driver_Name = value
            End Set
        End Property
        Public Property After_Change_Activity_Type As String
            Get
                Return _After_Change_Activity_Type
            End Get
            Set(value As String)
                _After_Change_Activity_Type = value
            End Set
        End Property
        Public Property Activity_Type_Change_DateTime As String
            Get
                Return _Activity_Type_Change_DateTime
            End Get
            Set(value As String)
                _Activity_Type_Change_DateTime = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Activity_Type_Change_Count starts at 0 and must be kept in step with
    ''' listActivity_Type_Change_Data by whoever fills it.
    ''' </summary>
    Public Activity_Type_Change_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 16 位置資料表
    Public listPosition_Data As List(Of Position_Data)
    ''' <summary>
    ''' Position_Head_Data has the same members as Speed_Head_Data but is a separate type, so the
    ''' two cannot be mixed in one typed list.
    ''' </summary>
    Public Structure Position_Head_Data
        Public _Index As String
        Public _StartDateTime As String
        Public Property Index As String
            Get
                Return _Index
            End Get
            Set(value As String)
                _Index = value
            End Set
        End Property
        Public Property StartDateTime As String '開始時間
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Position_Body_Data carries one timestamped sample with every value as a String, ready for
    ''' grid binding through its properties.
    ''' </summary>
    Public Structure Position_Body_Data
        Public _DateTime As String
        Public _Longitude As String
        Public _Latitude As String
        Public _Altitude As String
        Public _Average_Speed As String
        Public Property DateTime As String '資料生成時間
            Get
                Return _DateTime
            End Get
            Set(value As String)
                _DateTime = value
            End Set
        End Property
        Public Property Longitude As String
            Get
                Return _Longitude
            End Get
            Set(value As String)
                _Longitude = value
            End Set
        End Property
        Public Property Latitude As String
            Get
                Return _Latitude
            End Get
            Set(value As String)
                _Latitude = value
            End Set
        End Property
        ''' <summary>
        ''' Altitude is still a settable String, and display code gets back whatever value was
        ''' stored.
        ''' </summary>
        Public Property Altitude As String '無法從接收資料中取得，常為0
            Get
                Return _Altitude
            End Get
            Set(value As String)
                _Altitude = value
            End Set
        End Property
        ''' <summary>
        ''' Example: a value of 655 means 65.5 km/h.
        ''' </summary>
        Public Property Average_Speed As String '單位：0.1km/h
            Get
                Return _Average_Speed
            End Get
            Set(value As String)
                _Average_Speed = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Minute_Position_Data has no time of its own. The only timestamp in this nesting is the
    ''' StartDateTime of the Position_Data that holds the list.
    ''' </summary>
    Public Structure Minute_Position_Data
        Public Longitude As String
        Public Latitude As String
        Public Altitude As String '無法從接收資料中取得，常為0
        Public Average_Speed As String '單位：0.1km/h
    End Structure
    ''' <summary>
    ''' ListMinute_Position_Data is not created by any constructor here, so it is Nothing until
    ''' assigned. Copies of a Position_Data share the same list.
    ''' </summary>
    Public Structure Position_Data
        Public StartDateTime As String '開始時間
        Public ListMinute_Position_Data As List(Of Minute_Position_Data)
    End Structure

    ''' <summary>
    ''' Position_Count starts at 0 and is independent of listPosition_Data.Count.
    ''' </summary>
    Public Position_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 10 其他擴充資料表
    Public listOther_Expansion_Data As ComponentModel.BindingList(Of Other_Expansion_Data)
    ''' <summary>
    ''' Items of this structure live in a BindingList, which raises ListChanged when items are
    ''' added, removed or replaced, so a bound grid refreshes on those changes. Editing a copy of an
    ''' item does not.
    ''' </summary>
    Public Structure Other_Expansion_Data
        Public _StartDateTime As String
        Public _Total_Mileage As Integer
        Public _IO_Status As Byte
        Public _IO_Status_String As String
        Public _ACC_Status As String
        ''' <summary>
        ''' Only StartDateTime is set here, and the other members stay 0, Nothing or a zero byte
        ''' until assigned.
        ''' </summary>
        Sub New(DateTime As String)
            ' Setting StartDateTime through the property is allowed inside a structure constructor
            ' here because every field already holds its zero value.
            StartDateTime = DateTime
        End Sub
        Public Property StartDateTime As String '開始時間
            Get
                Return _StartDateTime
            End Get
            Set(value As String)
                _StartDateTime = value
            End Set
        End Property
        ''' <summary>
        ''' Total_Mileage is an Integer in 0.1 km units, so 12345 means 1234.5 km. The
        ''' Speed_Body_Data version of the same figure is a String.
        ''' </summary>
        Public Property Total_Mileage As Integer '里程表總里程數，單位：0.1km
            Get
                Return _Total_Mileage
            End Get
            Set(value As Integer)
                _Total_Mileage = value
            End Set
        End Property
        ''' <summary>
        ''' IO_Status holds one byte, 0 to 255.
        ''' </summary>
        Public Property IO_Status As Byte '詳細定義請參考表10其他擴充資料IO狀態定義
            Get
                Return _IO_Status
            End Get
            Set(value As Byte)
                _IO_Status = value
            End Set
        End Property
        ''' <summary>
        ''' IO_Status_String has its own field and is not computed from IO_Status. Setting one
        ''' leaves the other unchanged.
        ''' </summary>
        Public Property IO_Status_String As String '詳細定義請參考表10其他擴充資料IO狀態定義
            Get
                Return _IO_Status_String
            End Get
            Set(value As String)
                _IO_Status_String = value
            End Set
        End Property
        ''' <summary>
        ''' ACC_Status is free text, set independently of IO_Status.
        ''' </summary>
        Public Property ACC_Status As String
            Get
                Return _ACC_Status
            End Get
            Set(value As String)
                _ACC_Status = value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Other_Expansion_Count starts at 0 and is not updated from the BindingList's Count.
    ''' </summary>
    Public Other_Expansion_Count As Integer = 0
    '_____________________________________________________

    '_____________________________________________________
    'Table 18 WI208回傳事件資料表
    Public listWi_Return_Event_Data As ComponentModel.BindingList(Of Wi_Return_Event_Data)
    ''' <summary>
    ''' Wi_Return_Event_Data uses auto-implemented properties, so its storage fields are
    ''' compiler-generated and hidden, unlike the underscore fields in the tables above.
    ''' </summary>
    Public Structure Wi_Return_Event_Data
        Public Property Index As String
        Public Property DateTime As String
        Public Property Code As String
    End Structure
    ''' <summary>
    ''' Wi_Return_Event_Count starts at 0 and is kept separately from listWi_Return_Event_Data.
    ''' </summary>
    Public Wi_Return_Event_Count As Integer = 0
    '_____________________________________________________


    '自訂義
    Public listRPM_Data As ComponentModel.BindingList(Of RPM_Data)
    ''' <summary>
    ''' RPM_Data mixes auto-properties with two private Byte fields. Those two values are reachable
    ''' only through their String properties, not by direct field access.
    ''' </summary>
    Public Structure RPM_Data
        Public Property Index As String
        Public Property Unix_TimeStamp As String
        Public Property DateTime As String
        Public Property RPM As String
        Public Property GPS_Speed As String
        Private _IO_Status_Low As Byte
        ''' <summary>
        ''' String property over a Byte field. The setter converts implicitly, so "200" stores 200,
        ''' while "256" or non-numeric text throws. The getter returns the decimal digits. The same
        ''' holds for IO_Status_High.
        ''' </summary>
        Public Property IO_Status_Low As String
            Get
                ' Returning a Byte from a String property converts it implicitly, so a stored 7
                ' comes back as "7" with no padding.
                Return _IO_Status_Low
            End Get
            Set(value As String)
                _IO_Status_Low = value
            End Set
        End Property
        ''' <summary>
        ''' str_IO_Status_Low is an independent auto-property. Nothing here derives it from
        ''' IO_Status_Low.
        ''' </summary>
        Public Property str_IO_Status_Low As String
        Private _IO_Status_High As Byte
        Public Property IO_Status_High As String
            Get
                Return _IO_Status_High
            End Get
            Set(value As String)
                _IO_Status_High = value
            End Set
        End Property
        Public Property str_IO_Status_High As String
        ''' <summary>
        ''' The sixteen IO properties are separate strings declared from 8 down to 1 and then 16
        ''' down to 9. None of them is computed from the two status bytes inside this structure.
        ''' </summary>
        Public Property IO_8 As String
        Public Property IO_7 As String
        Public Property IO_6 As String
        Public Property IO_5 As String
        Public Property IO_4 As String
        Public Property IO_3 As String
        Public Property IO_2 As String
        Public Property IO_1 As String
        Public Property IO_16 As String
        Public Property IO_15 As String
        Public Property IO_14 As String
        Public Property IO_13 As String
        Public Property IO_12 As String
        Public Property IO_11 As String
        Public Property IO_10 As String
        Public Property IO_9 As String
    End Structure
    ''' <summary>
    ''' RPM_Count starts at 0 and is tracked apart from listRPM_Data.
    ''' </summary>
    Public RPM_Count As Integer = 0
#End Region

#Region "共用函數：資料結構"
    ''' <summary>
    ''' A class, unlike the structures above, so items in listSYSLOG_Data can be edited in place.
    ''' The descriptions keep their defaults until a code match sets them.
    ''' </summary>
    Public Class SystemLog_Data
        ''' <summary>
        ''' The backing fields are public here as well, so code can set them directly and skip the
        ''' property setters.
        ''' </summary>
        Public _EventDateTime As String
        Public _EventCode As String
        ''' <summary>
        ''' Each new SystemLog_Data starts with these default descriptions, the same pair the Case
        ''' Else branch below writes back.
        ''' </summary>
        Public _EventDescriptionEng As String = "Not Definition"
        Public _EventDescriptionCht As String = "尚未定義"
        Public Property EventDateTime As String
            Get
                Return _EventDateTime
            End Get
            Set(value As String)
                _EventDateTime = value
            End Set
        End Property
        Public Property EventCode As String
            Get
                Return _EventCode
            End Get
            Set(value As String)
                _EventCode = value
            End Set
        End Property
        Public Property EventDescriptionEng As String
            Get
                Return _EventDescriptionEng
            End Get
            Set(value As String)
                _EventDescriptionEng = value
            End Set
        End Property
        Public Property EventDescriptionCht As String
            Get
                Return _EventDescriptionCht
            End Get
            Set(value As String)
                _EventDescriptionCht = value
            End Set
        End Property
        Private Function SetEventDescription(EventCode As String) As Boolean
            ' Select Case matches whole strings exactly. "3031" matches, but " 3031" with a
            ' leading space or "3031 " falls through to Case Else.
            Select Case EventCode
                Case "3030"
                    ' The descriptions are written through the properties, which store into the
                    ' public underscore fields read by any binding.
                    EventDescriptionEng = "SYSTEM_INIT_OK"
                    EventDescriptionCht = "系統初始化完成"
                Case "3031"
                    EventDescriptionEng = "MOTOR_POWER_ON"
                    EventDescriptionCht = "車機電源開啟"
                Case "3032"
                    EventDescriptionEng = "GPS_POWER_ON"
                    EventDescriptionCht = "GPS電源開啟"
                ' Any unmatched code resets both descriptions to the defaults. Setting "3031" and
                ' then an unlisted code leaves "Not Definition", not the earlier text.
                Case Else
                    EventDescriptionEng = "Not Definition"
                    EventDescriptionCht = "尚未定義"
            End Select
        End Function
    End Class
#End Region

End Module
#End Region
