''' <summary>
''' Provides one shared cLog instance and two checks that return True only when a DataRow array or
''' DataTable is not Nothing and has at least one row.
''' </summary>
Public Module 尚未分類模組
    Public LogInfo As New cLog

    '檢查 DataRow() 是否有資料
    Public Function IsDrArrayHasData(ByRef dr() As DataRow) As Boolean
        If dr Is Nothing Then Return False

        If dr.Length < 1 Then Return False

        Return True
    End Function

    '檢查 DataTable 是否有資料
    Public Function IsDtHasData(ByRef dt As DataTable) As Boolean
        If dt Is Nothing Then Return False

        If dt.Rows.Count < 1 Then Return False

        Return True
    End Function


End Module
