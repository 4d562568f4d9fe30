Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each starts MP20std.exe with its argument, as Windows or a user starts it, answers its dialog
''' and reads what the program left behind.
''' </summary>
Public Class ProgramTests

    ''' <summary>Starts the program, answers its options dialog and waits for it to end.</summary>
    Private Shared Sub Configure(ByVal home As String, ByVal text As String, ByVal key As String, Optional ByVal argument As String = "/c")
        ' "/c" opens the options dialog. The program is answered by typing into it and ends once
        ' the key closes it.
        Dim p As Process = StartProgram(home, argument)
        AnswerOptions(text, key)
        AssertEnds(p)
    End Sub

    <Fact>
    Public Sub Preview_EndsAtOnceAndLogsStartAndEnd()
        Dim home As String = NewFolder()
        ' Preview ends on its own with no dialog to answer.
        AssertEnds(StartProgram(home, "/p"))
        Dim log As String = ReadLog(home)
        Assert.Contains("MessagePoint 2.0.0.0", log)
        Assert.Contains("Starting MessagePoint Standard edition with arguments /p", log)
        Assert.Contains("Ending MessagePoint Standard edition", log)

        ' As LOCAL SERVICE, the start-up clean-up keeps to a folder of its own under TEMP.
        Dim temp As String = NewFolder()
        ' This marker stands for a file the program does not own; it must survive the clean-up
        ' done with this TEMP.
        File.WriteAllText(Path.Combine(temp, "other.txt"), "")
        AssertEnds(StartProgram(home, "/p", temp))
        Assert.True(File.Exists(Path.Combine(temp, "other.txt")))
    End Sub

    <Fact>
    Public Sub WrongArgument_ShowsMessageThenEnds()
        Dim home As String = NewFolder()
        Dim p As Process = StartProgram(home, "/x")
        WaitForWindow("MessagePoint")
        ' The program is still running, so it waits on the message box rather than ending first.
        Assert.False(p.HasExited)
        AnswerMessage()
        AssertEnds(p)
        Assert.Contains("Ending MessagePoint Standard edition", ReadLog(home))
    End Sub

    <Fact>
    Public Sub Configure_OkStoresTypedPresentation_CancelStoresNothing()
        Dim home As String = NewFolder()
        Configure(home, "/srv/show.pptx", "Return")
        Assert.Equal("/srv/show.pptx", UserSetting(home, "Presentation"))
        ' Only the presentation was typed, so the stored StartMode is whatever the dialog already
        ' held.
        Assert.Equal("AsFullPowerPoint", UserSetting(home, "StartMode"))

        ' Escape cancels, so the typed x is not stored. The log line checked below can come from
        ' the first, accepted run, since the log keeps both.
        Configure(home, "x", "Escape")
        Assert.Equal("/srv/show.pptx", UserSetting(home, "Presentation"))
        Assert.Contains("Writing new settings to file.", ReadLog(home))
    End Sub

    <Fact>
    Public Sub Configure_WithAdminFile_OkWritesNothing()
        Dim home As String = NewFolder()
        Dim removeAdminFile As Action = WriteAdminFile(Setting("Presentation", "/srv/admin.pptx"))
        Try
            Configure(home, "x", "Return")
        Finally
            removeAdminFile()
        End Try
        Assert.Contains("Writing new settings to file.", ReadLog(home))
        ' A user settings file exists, but its presentation is empty rather than Nothing, so the
        ' typed x was not stored while the admin file was present.
        Assert.Equal("", UserSetting(home, "Presentation"))
    End Sub

    <Fact>
    Public Sub Run_NothingConfigured_OpensOptionsDialog()
        Dim home As String = NewFolder()
        ' An empty presentation and Escape close the dialog that "/s" opens when nothing is
        ' configured.
        Configure(home, "", "Escape", "/s")
        Assert.Contains("Starting MessagePoint Standard edition with arguments /s", ReadLog(home))
    End Sub

    <Fact>
    Public Sub Run_WithPresentation_ShowsTrialOverThenEnds()
        Dim home As String = NewFolder()
        Configure(home, "/srv/show.pptx", "Return")
        AssertTrialOver(home)

        Dim removeAdminFile As Action = WriteAdminFile(Setting("Presentation", "/srv/admin.pptx"))
        Try
            ' A fresh home has no user settings, so the presentation comes from the admin file
            ' alone.
            AssertTrialOver(NewFolder())
        Finally
            removeAdminFile()
        End Try
    End Sub

    Private Shared Sub AssertTrialOver(ByVal home As String)
        Dim p As Process = StartProgram(home, "/s")
        WaitForWindow("MessagePoint")
        ' No Browse dialog may appear; xdotool prints nothing when no window matches.
        Assert.Equal("", Xdo("search --name ""^Browse$"""))
        AnswerMessage()
        AssertEnds(p)
        Dim log As String = ReadLog(home)
        ' Keeps only the text from the last "/s" start, so earlier runs in the same home don't
        ' count. If that text is missing, LastIndexOf gives -1 and Substring throws, which fails
        ' the test.
        log = log.Substring(log.LastIndexOf("with arguments /s"))
        Assert.DoesNotContain("Error", log)
        Assert.DoesNotContain("Ending", log)
    End Sub

    <Fact>
    Public Sub Install_LeavesSettingsIni()
        Dim folder As String = NewFolder()
        File.Copy(Path.Combine(BinFolder, "MP20std.exe"), Path.Combine(folder, "MP20std.exe"))
        Dim made As Boolean = Not Directory.Exists(ValneRioFolder)
        Directory.CreateDirectory(ValneRioFolder)
        Dim settingsIni As String = Path.Combine(ValneRioFolder, "settings.ini")
        Try
            Assert.False(File.Exists(settingsIni))
            ' installutil runs the program's installer from the copied folder; exit code 0 and a
            ' new settings.ini show it ran.
            Assert.Equal(0, RunTool("mono", "/usr/lib/mono/4.5/installutil.exe MP20std.exe", folder:=folder).ExitCode)
            Assert.True(File.Exists(settingsIni))
        Finally
            ' The whole folder goes only when the test made it; otherwise just settings.ini is
            ' removed.
            If made Then Directory.Delete(ValneRioFolder, True) Else File.Delete(settingsIni)
        End Try
    End Sub

End Class
