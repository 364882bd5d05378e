''' <summary>
''' On load, binds three grids to the break, event and activity-type message lists held by
''' mSystemLog. For each list that is not Nothing, it titles the first two columns as code and
''' message, hides the third and fourth, and applies one shared header style, header height and
''' background color. The header style object is a form-level field filled in once inside
''' Show_ErrorMsg and then handed to every grid, so changing it alters all three. Every grid ends up
''' read-only.
''' </summary>
Public Class frmErrorMsg
    Dim ColumnHeadersHeight As Integer = 28                 '設定column header高+-
    Dim ColumnHeadersDefaultCellStyle As New DataGridViewCellStyle       '設定dataGridView的標題列格式
    Dim BackgroundColor As Color = Color.WhiteSmoke
    Private Sub frmErrorMsg_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call Show_ErrorMsg()
    End Sub
    ''' <summary>   
    ''' 把print的log以code、中文顯示出來
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Show_ErrorMsg()
        ' The same style instance is assigned to all three grids below, so both the color and the
        ' font must be set before the first grid receives it.
        ColumnHeadersDefaultCellStyle.BackColor = Color.LightYellow               '設定dataGridView的標題列顏色
        ColumnHeadersDefaultCellStyle.Font = New Font("微軟正黑體", 12, FontStyle.Bold) '設定dataGridView的標題列格式與大小
        ' DataSource is assigned before the Nothing check. Columns(3) is then indexed directly,
        ' which throws if the bound item type produces fewer than four columns.
        dgvBreak_Msg.DataSource = mSystemLog.ListBreakMsg
        If mSystemLog.ListBreakMsg IsNot Nothing Then
            dgvBreak_Msg.Columns(0).HeaderText = "代碼"
            dgvBreak_Msg.Columns(1).HeaderText = "錯誤訊息"
            dgvBreak_Msg.Columns(2).HeaderText = "註解"
            dgvBreak_Msg.Columns(3).HeaderText = ""
            ' Columns 2 and 3 stay bound but are hidden, so only the code and message columns are
            ' visible to the user.
            dgvBreak_Msg.Columns(2).Visible = False
            dgvBreak_Msg.Columns(3).Visible = False
            dgvBreak_Msg.ColumnHeadersHeight = ColumnHeadersHeight
            dgvBreak_Msg.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle       '把性質直接搬給dataGridView
            ' Without turning off header visual styles, the system theme draws the headers and the
            ' LightYellow back color from the shared style is not shown.
            dgvBreak_Msg.EnableHeadersVisualStyles = False
            dgvBreak_Msg.BackgroundColor = BackgroundColor
            dgvBreak_Msg.Refresh()
        End If

        dgvEvent_Msg.DataSource = mSystemLog.ListEventMsg
        If mSystemLog.ListEventMsg IsNot Nothing Then
            dgvEvent_Msg.Columns(0).HeaderText = "代碼"
            dgvEvent_Msg.Columns(1).HeaderText = "錯誤訊息"
            dgvEvent_Msg.Columns(2).HeaderText = "註解"
            dgvEvent_Msg.Columns(3).HeaderText = ""
            dgvEvent_Msg.Columns(2).Visible = False
            dgvEvent_Msg.Columns(3).Visible = False
            dgvEvent_Msg.ColumnHeadersHeight = ColumnHeadersHeight
            dgvEvent_Msg.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle       '把性質直接搬給dataGridView
            dgvEvent_Msg.EnableHeadersVisualStyles = False
            dgvEvent_Msg.BackgroundColor = BackgroundColor
            dgvEvent_Msg.Refresh()
        End If

        dgvActivityType_Msg.DataSource = mSystemLog.ListActivityTypeMsg
        If mSystemLog.ListActivityTypeMsg IsNot Nothing Then
            dgvActivityType_Msg.Columns(0).HeaderText = "代碼"
            dgvActivityType_Msg.Columns(1).HeaderText = "錯誤訊息"
            dgvActivityType_Msg.Columns(2).HeaderText = "註解"
            dgvActivityType_Msg.Columns(3).HeaderText = ""
            dgvActivityType_Msg.Columns(2).Visible = False
            dgvActivityType_Msg.Columns(3).Visible = False
            dgvActivityType_Msg.ColumnHeadersHeight = ColumnHeadersHeight
            dgvActivityType_Msg.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle       '把性質直接搬給dataGridView
            dgvActivityType_Msg.EnableHeadersVisualStyles = False
            dgvActivityType_Msg.BackgroundColor = BackgroundColor
            dgvActivityType_Msg.Refresh()
        End If

        ' Read-only is set outside the Nothing checks, so it applies to each grid even when its
        ' list is missing.
        dgvBreak_Msg.ReadOnly = True
        dgvEvent_Msg.ReadOnly = True
        dgvActivityType_Msg.ReadOnly = True

    End Sub

End Class
