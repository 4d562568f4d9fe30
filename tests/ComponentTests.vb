Imports System.IO
Imports System.Threading

''' <summary>
''' The program's own classes, made as frmMain makes them.
''' </summary>
Public Class ComponentTests

    ''' <summary>
    ''' The test places the stub viewer in this rooted folder, because MessagePoint fails with
    ''' "Couldn't locate" when pptview.exe is not there.
    ''' </summary>
    Private Const ViewerFolder As String = "/Microsoft Office/Office15"

    Private Shared Function NewMessagePoint(ByVal presentation As String) As MessagePoint
        Dim mp As New MessagePoint("MP10STD", "EN", Nothing, Nothing, Nothing)
        mp.ProgramCompany = "ValneRio"
        mp.ProgramGroupName = "MessagePoint"
        mp.ProgramName = "MessagePoint Standard edition"
        mp.Presentation = presentation
        mp.StartMode = MessagePoint.enumStartMode.AsPowerPointViewer
        Return mp
    End Function

    ''' <summary>
    ''' pgrep -af prints the id and full command line of each process whose command line matches, so
    ''' empty output means no viewer is running.
    ''' </summary>
    Private Shared Function ViewerProcesses() As String
        Return RunTool("pgrep", "-af pptview.exe").StandardOutput.ReadToEnd()
    End Function

    ''' <summary>
    ''' Polls up to 400 times at 100 ms, about 40 seconds. It then asserts one last check, so a
    ''' timeout fails the test instead of returning quietly.
    ''' </summary>
    Private Shared Sub WaitUntil(ByVal condition As Func(Of Boolean))
        For i As Integer = 1 To 400
            If condition() Then Return
            Thread.Sleep(100)
        Next
        Assert.True(condition())
    End Sub

    ''' <summary>
    ''' Searches every descendant and takes the first match; a name that is not found leaves an
    ''' empty array, and indexing it throws.
    ''' </summary>
    Private Shared Function Find(ByVal parent As Control, ByVal name As String) As Object
        Return parent.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub ReadAppSetting_GivesAPresentKey_NothingForAMissingKeyOrFile()
        Dim file As String = Path.Combine(NewFolder(), "app.config")
        IO.File.WriteAllText(file, AdminConfig(Setting("Presentation", "/srv/admin.pptx")))
        Assert.Equal("/srv/admin.pptx", ReadAppSetting(file, "Presentation"))
        Assert.Null(ReadAppSetting(file, "StartMode"))
        ' A missing key and a missing file both give Nothing rather than an exception.
        Assert.Null(ReadAppSetting(file & ".missing", "Presentation"))
    End Sub

    <Fact>
    Public Sub SettingsPage_GivesBackOnlyTheTwoStartModes()
        Using page As New ucOptionsSettings
            ' The page has only two radio buttons, so any mode other than AsFullPowerPoint comes
            ' back as AsPowerPointViewer.
            page.StartMode = MessagePoint.enumStartMode.AsProcess
            Assert.Equal(MessagePoint.enumStartMode.AsPowerPointViewer, page.StartMode)
            page.StartMode = MessagePoint.enumStartMode.AsFullPowerPoint
            Assert.Equal(MessagePoint.enumStartMode.AsFullPowerPoint, page.StartMode)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsDialog_PassesValuesToAndFromSettingsPage_SubscriptionShowsLogin()
        NewMessagePoint("")
        Using dlg As New frmOptions
            dlg.Presentation = "/srv/show.pptx"
            dlg.EndOnKeyboard = False
            dlg.StartMode = MessagePoint.enumStartMode.AsPowerPointViewer
            Assert.Equal("/srv/show.pptx", Find(dlg, "TextBoxPresentation").Text)
            Assert.False(Find(dlg, "CheckBoxTerminateOnKeyboard").Checked)
            Assert.True(Find(dlg, "RadioButtonAsPowerPointViewer").Checked)

            Find(dlg, "TextBoxPresentation").Text = "/srv/other.pptx"
            Find(dlg, "CheckBoxTerminateOnMouse").Checked = False
            Find(dlg, "RadioButtonAsFullPowerPoint").Checked = True
            Assert.Equal("/srv/other.pptx", dlg.Presentation)
            Assert.False(dlg.EndOnMouse)
            Assert.Equal(MessagePoint.enumStartMode.AsFullPowerPoint, dlg.StartMode)

            ' The dialog must be shown first: a WinForms control's Visible reads False while its
            ' parent is not shown, so the True checks below depend on Show and the selected
            ' License tab.
            dlg.Subscription = False
            dlg.Show()
            Find(dlg, "TabControlOptions").SelectedIndex = 1
            Assert.False(Find(dlg, "TextBoxUsername").Visible)
            Assert.False(Find(dlg, "TextBoxPassword").Visible)
            dlg.Subscription = True
            Assert.True(Find(dlg, "TextBoxUsername").Visible)
            Assert.True(Find(dlg, "TextBoxPassword").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LicensePage_ShowsTrialEndDateAndTrialState()
        NewMessagePoint("")
        Using page As New ucOptionsLicense
            page.SetInfo()
            ' The expected date comes from a fresh Licensing, so it matches whatever the library
            ' gives on the day the test runs.
            Assert.Equal("You can test this software until " & New ValneRio.Library.Licensing().DemoEndDate() & ".", Find(page, "RadioButtonTrialPeriod").Text)
            Assert.True(Find(page, "RadioButtonTrialPeriod").Checked)
            Assert.False(Find(page, "RadioButtonLicensed").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub StartScreenSaver_RefusesAnEmptyOrMissingPresentation()
        Dim mp As MessagePoint = NewMessagePoint("")
        ' xUnit's Assert.Throws requires exactly Exception, so a derived exception type would fail
        ' the test.
        Assert.Equal("No presentation set.", Assert.Throws(Of Exception)(Sub() mp.StartScreenSaver()).Message)
        mp.Presentation = "/srv/missing.pptx"
        Assert.Equal("Cannot locate presentation /srv/missing.pptx", Assert.Throws(Of Exception)(Sub() mp.StartScreenSaver()).Message)
    End Sub

    <Fact>
    Public Sub ViewerMode_StartsAndEndsTheViewer_SaysOnceThatThereIsNone()
        Dim show As String = Path.Combine(NewFolder(), "show.pptx")
        File.WriteAllText(show, "")
        Assert.False(File.Exists(ViewerFolder & "/pptview.exe"))
        Dim mp As MessagePoint = NewMessagePoint(show)
        Assert.Equal("Couldn't locate the Microsoft PowerPoint viewer program.", Assert.Throws(Of Exception)(Sub() mp.StartScreenSaver()).Message)
        ' The same setup a second time returns without an exception; the viewer is reported
        ' missing only once.
        mp.StartScreenSaver()

        ' Records whether the test made the folder, so cleanup removes the whole tree only then
        ' and otherwise just the two files it added.
        Dim made As Boolean = Not Directory.Exists("/Microsoft Office")
        Directory.CreateDirectory(ViewerFolder)
        File.Copy(Path.Combine(BinFolder, "pptview.exe"), ViewerFolder & "/pptview.exe")
        Try
            mp = NewMessagePoint(show)
            ' With scanning on, deleting and restoring the presentation makes MessagePoint start
            ' the viewer again, and each start appends one line to pptview.log, hence the wait for
            ' two lines.
            mp.ScanForUpdates = True
            mp.StartScreenSaver()
            Dim viewerLog As String = ViewerFolder & "/pptview.log"
            WaitUntil(Function() File.Exists(viewerLog))
            ' The stub joins its arguments with spaces, so the quotes around the path are gone by
            ' the time it writes them.
            Assert.Equal("/s " & show, File.ReadAllText(viewerLog).Trim())
            Assert.NotEqual("", ViewerProcesses())

            ' An update whose restart fails is logged, and the scan goes on: once the
            ' presentation is back, the show starts again.
            File.Delete(show)
            ' This MessagePoint runs inside the test process, so its log lies under the test's own
            ' HOME, not a fresh folder.
            WaitUntil(Function() ReadLog(Environment.GetEnvironmentVariable("HOME")).Contains("Failed to restart the screensaver. Cannot locate presentation"))
            File.WriteAllText(show, "")
            WaitUntil(Function() File.ReadAllLines(viewerLog).Length = 2)
            mp.EndScreenSaver(False, False)
            Assert.Equal("", ViewerProcesses())
        Finally
            ' The stub viewer sleeps forever, so it is killed here even when an assertion failed.
            RunTool("pkill", "-f pptview.exe")
            If made Then
                Directory.Delete("/Microsoft Office", True)
            Else
                File.Delete(ViewerFolder & "/pptview.exe")
                File.Delete(ViewerFolder & "/pptview.log")
            End If
        End Try
    End Sub

End Class
