''' <summary>Test helper: the program reads its art, Config.jsconfig and SupportInit\ beside the
''' running executable, which under dotnet test is the SDK's test host. Prepare copies there, once,
''' the files built beside the tests, and reads the settings as the program's start does.</summary>
Public NotInheritable Class ProgramFolder
    Private Sub New()
    End Sub

    Private Shared s_bolPrepared As Boolean

    Public Shared Sub Prepare()
        If s_bolPrepared Then Exit Sub
        Dim strBuilt As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        For Each strFile As String In IO.Directory.GetFiles(strBuilt, "*", IO.SearchOption.AllDirectories)
            Dim strName As String = strFile.Substring(strBuilt.Length + 1)
            If strName.EndsWith(".jpg") OrElse strName.EndsWith(".jsconfig") OrElse strName.StartsWith("SupportInit") Then
                Dim strTarget As String = IO.Path.Combine(Application.StartupPath, strName)
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strTarget))
                IO.File.Copy(strFile, strTarget, True)
            End If
        Next
        JSSettings.ReadGlobalSettings()
        s_bolPrepared = True
    End Sub
End Class
