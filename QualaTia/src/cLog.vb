' Appends timestamped messages to daily log files in a Log folder next to the executable, and
' decode messages to a Decode subfolder. Each Add call buffers one line in a per-instance list and
' at once calls the matching write method. That method creates the folder if needed, appends the
' whole buffer as UTF-8 to today's date-named file, and clears the buffer only after the write
' succeeds. The folder paths are shared, so all instances write to the same files. A failed write
' is swallowed, so its lines stay buffered and are written again with the next message.
Imports System.IO
Imports System.Text

Partial Public Class cLog
    ''' <summary>
    ''' Built once, when the type is first used, from the executable's folder; the trailing
    ''' backslash lets a file name be appended directly.
    ''' </summary>
    Private Shared LogFolderPath As String = mVariable.Appfi.DirectoryName & "\Log\"
    Private Shared di = New DirectoryInfo(LogFolderPath)
    Private listMsg As List(Of String)

    Private Shared Log_Decode_FolderPath As String = mVariable.Appfi.DirectoryName & "\Log\Decode\"
    Private Shared diLog_Decode = New DirectoryInfo(Log_Decode_FolderPath)
    Private listLog_DecodeMsg As List(Of String)

    Public ReadOnly Property LogPath() As String
        Get
            Return LogFolderPath & Format(Now(), "yyyy-MM-dd") & ".log"
        End Get
    End Property

    Public ReadOnly Property Log_Decode_Path() As String
        Get
            Return Log_Decode_FolderPath & Format(Now(), "yyyy-MM-dd") & ".log"
        End Get
    End Property

    Public ReadOnly Property LogPath(Optional ByVal FileNameHead As String = "", Optional ByVal FileNameEnd As String = "") As String
        Get
            ' Head and end wrap the date, so "err_" and "_b" give err_yyyy-MM-dd_b.log; Now is
            ' read on each call, so the file changes at midnight.
            Return LogFolderPath & FileNameHead & Format(Now(), "yyyy-MM-dd") & FileNameEnd & ".log"
        End Get
    End Property


    Public Sub Add(ByVal strMsg As String)

        If listMsg Is Nothing Then
            listMsg = New List(Of String)
        End If

        listMsg.Add(Format(Now(), "yyyy/MM/dd HH:mm:ss") & "→" & strMsg)

        ' Count is always at least 1 after the Add above, so every message is written immediately.
        If listMsg.Count >= 1 Then
            LogWriteToFile()
        End If
    End Sub

    Public Sub Add_Log_Decode(ByVal strMsg As String)

        If listLog_DecodeMsg Is Nothing Then
            listLog_DecodeMsg = New List(Of String)
        End If

        listLog_DecodeMsg.Add(Format(Now(), "yyyy/MM/dd HH:mm:ss") & "→" & strMsg)

        If listLog_DecodeMsg.Count >= 1 Then
            Log_Decode_WriteToFile()
        End If

    End Sub

    Public Sub Add(ByVal strMsg As String, Optional ByVal TimeWith_ms As Boolean = False, _
                   Optional ByVal FileNameHead As String = "", Optional ByVal FileNameEnd As String = "")

        If listMsg Is Nothing Then
            listMsg = New List(Of String)
        End If

        If TimeWith_ms = False Then
            listMsg.Add(Format(Now(), "yyyy/MM/dd HH:mm:ss") & "→" & strMsg)
        Else
            listMsg.Add(Format(Now(), "yyyy/MM/dd HH:mm:ss.fff") & "→" & strMsg)
        End If

        If listMsg.Count >= 1 Then
            ' The name parts only choose the file, so lines still pending from an earlier failed
            ' write also go into this file.
            LogWriteToFile(FileNameHead, FileNameEnd)
        End If
    End Sub

    Public Sub New()
        listMsg = New List(Of String)
        listLog_DecodeMsg = New List(Of String)
    End Sub

    Public Sub LogWriteToFile(Optional ByVal FileNameHead As String = "", Optional ByVal FileNameEnd As String = "")
        If listMsg Is Nothing Then
            Exit Sub
        End If

        If listMsg.Count < 1 Then
            Exit Sub
        End If

        ' This check runs outside the Try, so a failure to create the folder reaches the caller
        ' instead of being swallowed.
        If Not di.Exists Then
            di.Create()
        End If

        Try
            Dim sb As New StringBuilder
            For Each tmpStr In listMsg
                sb.Append(tmpStr)
                sb.AppendLine()
            Next

            Using sw As New StreamWriter(LogPath(FileNameHead, FileNameEnd), True, System.Text.Encoding.UTF8)
                sw.Write(sb)
            End Using

            listMsg.Clear()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Log_Decode_WriteToFile()
        If listLog_DecodeMsg Is Nothing Then
            Exit Sub
        End If

        If listLog_DecodeMsg.Count < 1 Then
            Exit Sub
        End If

        If Not di.Exists Then
            di.Create()
        End If

        If Not diLog_Decode.Exists Then
            diLog_Decode.Create()
        End If

        Try
            Dim sb As New StringBuilder
            For Each tmpStr In listLog_DecodeMsg
                sb.Append(tmpStr)
                sb.AppendLine()
            Next

            Using sw As New StreamWriter(Log_Decode_Path, True, System.Text.Encoding.UTF8)
                sw.Write(sb)
            End Using

            listLog_DecodeMsg.Clear()
        Catch ex As Exception
        End Try
    End Sub

End Class
