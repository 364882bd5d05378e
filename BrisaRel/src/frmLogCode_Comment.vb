''' <summary>
''' On load, binds a single grid to mSystemLog.ListCodeComment. When that list exists, it titles
''' four columns and applies the header style, header height and background kept in form-level
''' fields. Unlike the error message form, the comment column stays visible.
''' </summary>
Public Class frmLogCode_Comment
    Dim ColumnHeadersHeight As Integer = 28                 '設定column header高+-
    Dim ColumnHeadersDefaultCellStyle As New DataGridViewCellStyle       '設定dataGridView的標題列格式
    Dim BackgroundColor As Color = Color.WhiteSmoke
    Private Sub frmLogCode_Comment_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call Show_Log_Code_Comment()
    End Sub
    ''' <summary>   
    ''' 把print的log以code、中文顯示出來
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Show_Log_Code_Comment()
        ColumnHeadersDefaultCellStyle.BackColor = Color.LightYellow               '設定dataGridView的標題列顏色
        ColumnHeadersDefaultCellStyle.Font = New Font("微軟正黑體", 12, FontStyle.Bold) '設定dataGridView的標題列格式與大小
        ' Columns(3) is indexed below without a count check, so the bound items must yield at
        ' least four columns.
        dgvLog_Code_Comment.DataSource = mSystemLog.ListCodeComment
        If mSystemLog.ListCodeComment IsNot Nothing Then
            dgvLog_Code_Comment.Columns(0).HeaderText = "代碼"
            dgvLog_Code_Comment.Columns(1).HeaderText = "錯誤訊息"
            dgvLog_Code_Comment.Columns(2).HeaderText = "註解"
            dgvLog_Code_Comment.Columns(3).HeaderText = ""
            dgvLog_Code_Comment.ColumnHeadersHeight = ColumnHeadersHeight
            dgvLog_Code_Comment.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle       '把性質直接搬給dataGridView
            dgvLog_Code_Comment.EnableHeadersVisualStyles = False
            dgvLog_Code_Comment.BackgroundColor = BackgroundColor
            dgvLog_Code_Comment.Refresh()
        End If
        ' Set after the Nothing check, so the grid is read-only even when no list is bound.
        dgvLog_Code_Comment.ReadOnly = True
    End Sub
End Class
