''' <summary>
''' The program's start: opens the 208 report on the recorder file named by the first argument,
''' with the system-log file of the optional second one.
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.WriteLine("用法：BrisaRel.exe <車機檔> [<系統Log檔>]")
            Return
        End If
        Dim frm As New frm208Report
        frm.FilePath = args(0)
        If args.Length > 1 Then frm.LogFilePath = args(1)
        Application.Run(frm)
    End Sub
End Module
