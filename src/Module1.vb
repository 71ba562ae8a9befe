Module Module1
    Public cSound As clsSound
    Public sPlatform As String
    Public sAppPath As String
    Public Function GetCurrentPlatform() As String
        Dim sVar As String
        sVar = Environment.OSVersion.Platform.ToString()
        Return sVar
    End Function
    Public Function GetExePath() As String
        Dim sVar As String
        sVar = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        ' GetDirectoryName turns the CodeBase URI into "file:\C:\App" on Windows and "file:/opt/App"
        ' under Mono, so stripping the prefix leaves "C:\App" or "/opt/App".
        sVar = Replace(sVar, "file:\", "")
        sVar = Replace(sVar, "file:", "")
        Return sVar
    End Function

End Module
