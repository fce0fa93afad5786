' Runs the built program with mono, as users do, in a scratch folder holding it, its own
' MoodleThemeImager.txt and the theme files. Each theme file starts out holding its own name.
Public Class SilentRunTests

    Private Function MakeScratch(ByVal strSections As String, ByVal ParamArray strThemeFiles() As String) As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
        Directory.CreateDirectory(strFolder & "theme")
        File.Copy(GetType(frmMain).Assembly.Location, strFolder & "MoodleThemeImage.exe")
        File.WriteAllText(strFolder & "MoodleThemeImager.txt", "ThemePath=" & strFolder & "theme/" & vbCrLf & strSections)
        For Each strThemeFile As String In strThemeFiles
            File.WriteAllText(strFolder & "theme/" & strThemeFile, strThemeFile)
        Next
        Return strFolder
    End Function

    Private Function StartProgram(ByVal strFolder As String, ByVal strArguments As String) As Process
        Dim objStart As New ProcessStartInfo("mono", "MoodleThemeImage.exe " & strArguments)
        objStart.WorkingDirectory = strFolder
        objStart.UseShellExecute = False
        objStart.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(objStart)
    End Function

    Private Sub RunSilently(ByVal strFolder As String)
        Dim objProcess As Process = StartProgram(strFolder, "/s")
        Assert.True(objProcess.WaitForExit(60000), "/s did not end by itself")
    End Sub

    <Fact>
    Public Sub SilentRunAppliesTodayBeforeDefaultAndSkipsMissingAlternates()
        Dim strToday As String = Date.Now.ToString("d/MMM")
        Dim strTomorrow As String = Date.Now.AddDays(1).ToString("d/MMM")

        ' Today's section, in another case, wins over Default.
        Dim strFolder As String = MakeScratch("[" & strToday.ToUpper & "]" & vbCrLf & "a.png = a_today.png" & vbCrLf & "[Default]" & vbCrLf & "a.png = a_default.png" & vbCrLf & "b.png = b_default.png" & vbCrLf, "a.png", "a_today.png", "a_default.png", "b.png", "b_default.png")
        RunSilently(strFolder)
        Assert.Equal("a_today.png", File.ReadAllText(strFolder & "theme/a.png"))
        Assert.Equal("b.png", File.ReadAllText(strFolder & "theme/b.png"))

        ' With no section for today Default applies, but not an entry whose alternate is missing.
        strFolder = MakeScratch("[" & strTomorrow & "]" & vbCrLf & "a.png = a_other.png" & vbCrLf & "[Default]" & vbCrLf & "a.png = a_default.png" & vbCrLf & "b.png = b_missing.png" & vbCrLf, "a.png", "a_other.png", "a_default.png", "b.png")
        RunSilently(strFolder)
        Assert.Equal("a_default.png", File.ReadAllText(strFolder & "theme/a.png"))
        Assert.Equal("b.png", File.ReadAllText(strFolder & "theme/b.png"))
    End Sub

    <Fact>
    Public Sub TestRunAppliesTheGivenDate()
        Dim strTomorrow As String = Date.Now.AddDays(1).ToString("d/MMM")
        Dim strFolder As String = MakeScratch("[" & strTomorrow & "]" & vbCrLf & "a.png = a_test.png" & vbCrLf & "[Default]" & vbCrLf & "a.png = a_default.png" & vbCrLf, "a.png", "a_test.png", "a_default.png")
        Dim objProcess As Process = StartProgram(strFolder, "/test " & strTomorrow)

        ' The window stays open after the copy, so the process is ended once the file is checked.
        Dim strLive As String = ""
        Dim objWatch As Stopwatch = Stopwatch.StartNew()
        Do While strLive <> "a_test.png" AndAlso objWatch.Elapsed.TotalSeconds < 30
            Threading.Thread.Sleep(200)
            Try
                strLive = File.ReadAllText(strFolder & "theme/a.png")
            Catch ex As IOException
            End Try
        Loop
        objProcess.Kill()
        Assert.Equal("a_test.png", strLive)
    End Sub

End Class
