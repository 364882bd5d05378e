''' <summary>
''' Holds shared values; Appfi locates the running executable for log paths.
''' </summary>
Public Module mVariable
    Public User_ID As String = "admin"
    Public Appfi As New System.IO.FileInfo(Application.ExecutablePath)
End Module
