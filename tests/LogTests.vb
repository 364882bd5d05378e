Imports QualaTia
Imports Xunit

''' <summary>
''' Job 8: the shared logger writes each line to its day file in the Log folder beside the
''' running executable.
''' </summary>
Public Class LogTests
    ''' <summary>
    ''' The logger's files are looked for under Log, beside Application.ExecutablePath.
    ''' </summary>
    Private ReadOnly LogFolder As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "Log")

    <Fact>
    Public Sub Add_WritesToTheDayFile()
        ' A fresh GUID keeps lines from earlier runs from satisfying the check.
        Dim msg As String = "day " & Guid.NewGuid().ToString()
        LogInfo.Add(msg)
        ' Lines land in a file named by today's date, after an arrow.
        Assert.Contains("→" & msg, IO.File.ReadAllText(IO.Path.Combine(LogFolder, Format(Now, "yyyy-MM-dd") & ".log")))
    End Sub

    <Fact>
    Public Sub Add_WithNameParts_WritesToTheNamedFileWithMilliseconds()
        Dim msg As String = "named " & Guid.NewGuid().ToString()
        ' True with the two name parts gives Head_<date>_End.log, with a time in milliseconds
        ' before the arrow.
        LogInfo.Add(msg, True, "Head_", "_End")
        Dim text As String = IO.File.ReadAllText(IO.Path.Combine(LogFolder, "Head_" & Format(Now, "yyyy-MM-dd") & "_End.log"))
        Assert.Matches("\d\d:\d\d:\d\d\.\d\d\d→" & msg, text)
    End Sub

    <Fact>
    Public Sub Add_Log_Decode_WritesToTheDecodeFolder()
        Dim msg As String = "decode " & Guid.NewGuid().ToString()
        LogInfo.Add_Log_Decode(msg)
        ' Decode lines go to a Decode subfolder of the same Log folder.
        Assert.Contains("→" & msg, IO.File.ReadAllText(IO.Path.Combine(LogFolder, "Decode", Format(Now, "yyyy-MM-dd") & ".log")))
    End Sub
End Class
