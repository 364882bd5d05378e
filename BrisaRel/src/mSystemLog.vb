' Loads code-to-message lookup tables from an Excel workbook into module-level lists that the rest
' of the program can read once loading is done. Read_Log_Code_Comment opens an .xls or .xlsx file
' with NPOI. It then reads five named worksheets in turn, turning each data row into a CodeComment
' and filling one list per sheet. Each cell is fetched through Sheet_GetCellValue, which finds the
' cell by row and column index and converts it to trimmed text according to its cell type. A list
' stays Nothing, or keeps its earlier contents, until a load finds its sheet, so
' Read_Log_Code_Comment must run before the lists are used.
Imports NPOI.XSSF.UserModel
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports QualaTia.尚未分類模組

Public Module mSystemLog

#Region "變數"
    ''' <summary>
    ''' Rows of the "JAS208(VSCC_V161)" sheet, the only list whose entries carry all four fields; it
    ''' is replaced as a whole each time that sheet is found.
    ''' </summary>
    Public ListCodeComment As List(Of CodeComment)

    ''' <summary>
    ''' Rows of the Break sheet; only Code and ErrorMsg are filled, while Comment and SN are empty
    ''' strings.
    ''' </summary>
    Public ListBreakMsg As List(Of CodeComment)

    ''' <summary>
    ''' Rows of the Event sheet, shaped like ListBreakMsg.
    ''' </summary>
    Public ListEventMsg As List(Of CodeComment)

    ''' <summary>
    ''' Rows of the DriverActivity sheet, shaped like ListBreakMsg.
    ''' </summary>
    Public ListActivityTypeMsg As List(Of CodeComment)

    ''' <summary>
    ''' Rows of the Data sheet, shaped like ListBreakMsg.
    ''' </summary>
    Public ListWiReturnEventMsg As List(Of CodeComment)

#End Region

#Region "自訂物件"
    ''' <summary>
    ''' One row of a lookup sheet: column 0 goes to Code, 1 to ErrorMsg, 2 to Comment and 3 to SN,
    ''' all held as trimmed text.
    ''' </summary>
    Public Class CodeComment
        Public Property Code As String

        Public Property ErrorMsg As String

        Public Property Comment As String

        Public Property SN As String

        Public Sub New()

        End Sub

        Public Sub New(ByVal Code As String, ByVal ErrorMsg As String, ByVal Comment As String, ByVal SN As String)
            Me.Code = Code
            Me.ErrorMsg = ErrorMsg
            Me.Comment = Comment
            Me.SN = SN
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' 讀取Excel裡面的分頁致內容傳回清單中.</summary>
    ''' <param name="FilePath">XLS檔案完整路徑</param>
    Public Function Read_Log_Code_Comment(ByVal FilePath As String) As Boolean
        ' Returns True once all five sheets have been tried, even if some were missing. Every
        ' failure path other than the missing file leaves the Try without a Return, so the
        ' function yields the Boolean default, False.
        Try
            If IO.File.Exists(FilePath) = False Then
                MessageBox.Show("「VSCC_V161_系統代碼.xlsx」檔案不存在，請確認", "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' The stream is closed as soon as the workbook object is built, so the NPOI
            ' constructor has to finish reading from it first.
            Dim fs As New IO.FileStream(FilePath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim Workbook As Object = Nothing
            Dim FileName As String = String.Empty
            Dim Extension As String = String.Empty

            FileName = IO.Path.GetFileName(FilePath)
            Extension = IO.Path.GetExtension(FileName)

            ' Both sides are upper-cased, so the match ignores case: "Codes.XLSX" gives ".XLSX",
            ' which matches ".xlsx" and selects XSSFWorkbook. Any other extension leaves Workbook
            ' as Nothing.
            If Extension.ToUpper() = ".xls".ToUpper() Then
                Workbook = New HSSFWorkbook(fs)
            ElseIf Extension.ToUpper() = ".xlsx".ToUpper() Then
                Workbook = New XSSFWorkbook(fs)
            End If
            fs.Close()

            ' An unrecognised extension ends the load here; Exit Try skips every sheet and the
            ' function returns False.
            If Workbook Is Nothing Then
                LogInfo.Add("檔案(" & FileName & ")之Excel工作簿無法正常被NPOI套件讀取，請進一步確認此問題之原因.")
                Exit Try
            End If

#Region "(1)Code(學得)"
            Dim WorkSheet As String = "JAS208(VSCC_V161)"
            ' Workbook is typed Object, so GetSheet and LastRowNum are resolved by late binding at
            ' run time; GetSheet gives Nothing when no sheet has that name.
            Dim WorkSheetContent As Object = Workbook.GetSheet(WorkSheet)

            If WorkSheetContent Is Nothing Then
                LogInfo.Add("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.")
                MessageBox.Show("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.", "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim Code As String = String.Empty
                Dim ErrorMsg As String = String.Empty
                Dim Comment As String = String.Empty
                Dim SN As String = String.Empty

                ' The list is recreated only when the sheet exists, so a missing sheet leaves the
                ' previous list untouched.
                ListCodeComment = New List(Of CodeComment)
                ' Row 0 is skipped as the header. LastRowNum is the last zero-based row index, so
                ' the loop includes the final row. A sheet with only a header yields an empty
                ' list, and rows with empty cells still add an entry holding empty strings.
                For i As Integer = 1 To WorkSheetContent.LastRowNum
                    Code = Sheet_GetCellValue(WorkSheetContent, "代碼", i, 0, False)
                    ErrorMsg = Sheet_GetCellValue(WorkSheetContent, "錯誤訊息", i, 1, False)
                    Comment = Sheet_GetCellValue(WorkSheetContent, "註解", i, 2, False)
                    ' The SN column passes an empty column name, which only changes the wording of
                    ' a logged read error.
                    SN = Sheet_GetCellValue(WorkSheetContent, "", i, 3, False)
                    ListCodeComment.Add(New CodeComment(Code, ErrorMsg, Comment, SN))
                Next
            End If
#End Region

#Region "(2)Break(不明)"
            WorkSheet = "Break"
            WorkSheetContent = Workbook.GetSheet(WorkSheet)

            If WorkSheetContent Is Nothing Then
                LogInfo.Add("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.")
                MessageBox.Show("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.", "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim Code As String = String.Empty
                Dim ErrorMsg As String = String.Empty

                ListBreakMsg = New List(Of CodeComment)
                For i As Integer = 1 To WorkSheetContent.LastRowNum
                    Code = Sheet_GetCellValue(WorkSheetContent, "代碼", i, 0, False)
                    ErrorMsg = Sheet_GetCellValue(WorkSheetContent, "錯誤訊息", i, 1, False)
                    ' Only the first two columns are read on this and the following sheets;
                    ' Comment and SN are set to empty strings.
                    ListBreakMsg.Add(New CodeComment(Code, ErrorMsg, String.Empty, String.Empty))
                Next
            End If
#End Region

#Region "(3)Event"
            WorkSheet = "Event"
            WorkSheetContent = Workbook.GetSheet(WorkSheet)

            If WorkSheetContent Is Nothing Then
                LogInfo.Add("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.")
                MessageBox.Show("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.", "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim Code As String = String.Empty
                Dim ErrorMsg As String = String.Empty

                ListEventMsg = New List(Of CodeComment)
                For i As Integer = 1 To WorkSheetContent.LastRowNum
                    Code = Sheet_GetCellValue(WorkSheetContent, "代碼", i, 0, False)
                    ErrorMsg = Sheet_GetCellValue(WorkSheetContent, "錯誤訊息", i, 1, False)
                    ListEventMsg.Add(New CodeComment(Code, ErrorMsg, String.Empty, String.Empty))
                Next
            End If
#End Region

#Region "(4)DriverActivity"
            WorkSheet = "DriverActivity"
            WorkSheetContent = Workbook.GetSheet(WorkSheet)

            If WorkSheetContent Is Nothing Then
                LogInfo.Add("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.")
                MessageBox.Show("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.", "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim Code As String = String.Empty
                Dim ErrorMsg As String = String.Empty

                ListActivityTypeMsg = New List(Of CodeComment)
                For i As Integer = 1 To WorkSheetContent.LastRowNum
                    Code = Sheet_GetCellValue(WorkSheetContent, "代碼", i, 0, False)
                    ErrorMsg = Sheet_GetCellValue(WorkSheetContent, "錯誤訊息", i, 1, False)
                    ListActivityTypeMsg.Add(New CodeComment(Code, ErrorMsg, String.Empty, String.Empty))
                Next
            End If
#End Region

#Region "(5)Data"
            WorkSheet = "Data"
            WorkSheetContent = Workbook.GetSheet(WorkSheet)

            ' Unlike the other four sheets, a missing Data sheet is only logged, with no message
            ' box.
            If WorkSheetContent Is Nothing Then
                LogInfo.Add("檔案(" & FileName & ")裡面不存在「" & WorkSheet & "」工作表，請進一步確認此問題之原因.")
            Else
                Dim Code As String = String.Empty
                Dim ErrorMsg As String = String.Empty

                ListWiReturnEventMsg = New List(Of CodeComment)
                For i As Integer = 1 To WorkSheetContent.LastRowNum
                    Code = Sheet_GetCellValue(WorkSheetContent, "代碼", i, 0, False)
                    ErrorMsg = Sheet_GetCellValue(WorkSheetContent, "錯誤訊息", i, 1, False)
                    ListWiReturnEventMsg.Add(New CodeComment(Code, ErrorMsg, String.Empty, String.Empty))
                Next
            End If
#End Region
            ' This is reached even when sheets were missing, so True means only that the workbook
            ' opened.
            Return True

        Catch ex As Exception
            ' Any exception, such as an unreadable file or a failing late-bound call, is logged
            ' with its full text, and the function returns False.
            LogInfo.Add("Read_Log_Code_Comment()發生異常：" & ex.Message & "(" & ex.ToString() & ")")
        End Try
    End Function

    ''' <summary>
    ''' 讀取指定分頁指定的儲存格內容傳回.</summary>
    ''' <param name="Sheet">分頁(必填)</param>
    ''' <param name="ColumnName">欄位名稱(必填)</param>
    ''' <param name="RowIndex">列索引(必填)</param>
    ''' <param name="ColumnIndex">欄位索引(必填)</param>
    ''' <param name="IsDate">是否只需要日期(必填)</param>
    ''' <returns>傳回分頁指定的儲存格內容</returns>
    ''' <remarks>缺點速度慢，優點清楚掌握欄列結構</remarks>
    Public Function Sheet_GetCellValue(ByVal Sheet As Object,
                                   ByVal ColumnName As String,
                                   ByVal RowIndex As Integer,
                                   ByVal ColumnIndex As Integer,
                                   ByVal IsDate As Boolean) As String
        ' DataType holds the last cell type seen and is used only in the error messages.
        Dim DataType As String = String.Empty
        Try
            Dim Row As Integer
            Dim Value As String
            Dim Cell As Object
            ' The target is found by walking rows from 0 and every stored cell in each row,
            ' comparing the cell's own row and column index. Fetching row i therefore walks rows 0
            ' through i, and a cell that is not stored makes the walk cover the whole sheet.
            For Row = 0 To Sheet.LastRowNum
                ' GetRow gives Nothing for rows with no stored cells, and those rows are skipped.
                If Sheet.GetRow(Row) IsNot Nothing Then
                    For Each Cell In Sheet.GetRow(Row).Cells
                        If Cell.rowindex = RowIndex And Cell.columnindex = ColumnIndex Then
                            Value = String.Empty
                            Select Case Cell.CellType
                                Case CellType.Numeric
                                    DataType = "Numeric"
                                    ' With IsDate, the number is read as a date and formatted
                                    ' yyyy/MM/dd; if that conversion throws, the plain number is
                                    ' used instead.
                                    If IsDate Then
                                        Try
                                            Dim dt1 As Date
                                            dt1 = CDate(Cell.DateCellValue)
                                            Value = dt1.ToString("yyyy/MM/dd")
                                        Catch ex As Exception
                                            Value = Cell.NumericCellValue.ToString().Trim()
                                        End Try
                                    Else
                                        Value = Cell.NumericCellValue.ToString().Trim()
                                    End If
                                Case CellType.String
                                    DataType = "String"
                                    Value = Cell.StringCellValue.ToString.Trim()
                                Case CellType.Formula
                                    DataType = "Formula"
                                    Try
                                        ' Formula cells are read through their numeric result.
                                        ' Very large or small results come back from ToString in
                                        ' scientific notation, which the next steps expand into
                                        ' plain digits.
                                        Dim sciValue As String = Cell.NumericCellValue.ToString().Trim()
                                        If sciValue.Contains("E") Then
                                            Dim words() As String = sciValue.Split("E")
                                            Dim base As Double
                                            Dim exp As Integer
                                            Dim st As String
                                            base = CDbl(words(0))
                                            st = "1"
                                            ' words(1) is the signed exponent, such as "+15" or
                                            ' "-05". Removing its first character drops the sign,
                                            ' leaving the number of zeros to append to "1".
                                            exp = CInt(words(1).Remove(0, 1))
                                            ' Parse 「E」段（即：次方數）
                                            For j = 1 To exp
                                                st = st & "0"
                                            Next
                                            ' The sign picks the direction. "1.5E-05" gives base
                                            ' 1.5 and st "100000", so 1.5 / 100000 prints as
                                            ' "0.000015". "2.5E+15" gives st "1" plus 15 zeros and
                                            ' prints as "2500000000000000". The format keeps at
                                            ' most ten decimals and uses no thousands separators.
                                            If CInt(words(1)) < 0 Then
                                                Value = String.Format("{0:#########0.##########}", base / CDbl(st))
                                            Else
                                                Value = String.Format("{0:#########0.##########}", base * CDbl(st))
                                            End If
                                        Else
                                            Value = Cell.NumericCellValue.ToString().Trim()
                                        End If
                                    Catch ex As Exception
                                        ' A formula with a text result makes NumericCellValue
                                        ' throw, so the cell's string value is used instead, and
                                        ' the failure is still logged under the column name.
                                        Value = Cell.StringCellValue.ToString.Trim()
                                        LogInfo.Add("欄位名稱【" & ColumnName & "】欄位類型【" & DataType & "】讀取發生異常：" & ex.Message)
                                    End Try
                                Case CellType.Boolean
                                    DataType = "Boolean"
                                    ' Boolean and error cells use the cell's own ToString text.
                                    Value = Cell.ToString.Trim()
                                Case CellType.Error
                                    DataType = "Error"
                                    Value = Cell.ToString.Trim()
                                Case CellType.Blank
                                    DataType = "Blank"
                                    ' Blank, unknown and any other cell types are read through
                                    ' StringCellValue.
                                    Value = Cell.StringCellValue.ToString.Trim()
                                Case CellType.Unknown
                                    DataType = "Unknown"
                                    Value = Cell.StringCellValue.ToString.Trim()
                                Case Else
                                    DataType = "?"
                                    Value = Cell.StringCellValue.ToString.Trim()
                            End Select
                            ' Returns on the first matching cell, so later cells are never
                            ' examined.
                            Return Value
                        End If
                    Next
                End If
            Next
            ' With no stored cell at that position, including a missing row, the result is an
            ' empty string.
            Return String.Empty
        Catch ex As Exception
            ' Any failure while scanning or converting is logged with the column name and last
            ' type seen, and the caller gets an empty string, so a bad cell does not stop the row
            ' loops in Read_Log_Code_Comment.
            LogInfo.Add("欄位名稱【" & ColumnName & "】欄位類型【" & DataType & "】讀取發生異常：" & ex.Message)
            Return String.Empty
        End Try
    End Function

End Module
