''' <summary>
''' Shows the list in mSystemLog.ListWiReturnEventMsg in a grid on load: Show_WiEventMsg binds it,
''' relabels, hides and styles columns only when it exists, then locks the grid read-only.
''' </summary>
Public Class frmWiEventMsg
    Dim ColumnHeadersHeight As Integer = 28
    Dim ColumnHeadersDefaultCellStyle As New DataGridViewCellStyle
    Dim BackgroundColor As Color = Color.WhiteSmoke
    Private Sub frmWiEventMsg_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Show_WiEventMsg()
    End Sub

    Private Sub Show_WiEventMsg()

        ColumnHeadersDefaultCellStyle.BackColor = Color.LightYellow
        ColumnHeadersDefaultCellStyle.Font = New Font("微軟正黑體", 12, FontStyle.Bold)
        ' Columns are generated from this binding, so the index lookups below need at least four
        ' bound columns.
        dgvWiEvent_Msg.DataSource = mSystemLog.ListWiReturnEventMsg

        If Not (mSystemLog.ListWiReturnEventMsg Is Nothing) Then
            dgvWiEvent_Msg.Columns(0).HeaderText = "代碼"
            dgvWiEvent_Msg.Columns(1).HeaderText = "錯誤訊息"
            dgvWiEvent_Msg.Columns(2).HeaderText = "註解"
            dgvWiEvent_Msg.Columns(3).HeaderText = ""

            dgvWiEvent_Msg.Columns(2).Visible = False
            dgvWiEvent_Msg.Columns(3).Visible = False

            dgvWiEvent_Msg.ColumnHeadersHeight = ColumnHeadersHeight
            dgvWiEvent_Msg.ColumnHeadersDefaultCellStyle = ColumnHeadersDefaultCellStyle
            ' Without this, visual styles override the header colour and font set above.
            dgvWiEvent_Msg.EnableHeadersVisualStyles = False
            dgvWiEvent_Msg.BackgroundColor = BackgroundColor

            dgvWiEvent_Msg.Refresh()
        End If


        ' Runs even when the list is Nothing, so an empty grid is also read-only.
        dgvWiEvent_Msg.ReadOnly = True

    End Sub

End Class
