Imports System.IO
Imports System.Threading
Imports System.Xml.Linq

''' <summary>
''' Starts MP20std.exe as a user would, under a HOME of its own, and answers its dialogs with
''' xdotool on the display that tests/run starts.
''' </summary>
Friend Module Helpers

    Friend ReadOnly BinFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Friend Const ValneRioFolder As String = "/usr/share/ValneRio"
    Friend Const AdminFile As String = ValneRioFolder & "/MessagePoint Standard edition/app.config"

    Friend Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "mp20test-" & Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Runs a program; with serviceTemp, as the LOCAL SERVICE account with that TEMP folder.</summary>
    Friend Function RunTool(ByVal fileName As String, ByVal arguments As String, Optional ByVal home As String = Nothing, Optional ByVal wait As Boolean = True, Optional ByVal folder As String = "", Optional ByVal serviceTemp As String = Nothing) As Process
        Dim info As New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = folder}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        If home IsNot Nothing Then info.EnvironmentVariables("HOME") = home
        If serviceTemp IsNot Nothing Then
            info.EnvironmentVariables("USER") = "LOCAL SERVICE"
            info.EnvironmentVariables("TEMP") = serviceTemp
        End If
        Dim p As Process = Process.Start(info)
        If wait Then Assert.True(p.WaitForExit(60000), fileName & " " & arguments & " did not end")
        Return p
    End Function

    ''' <summary>Starts the program with one argument; it ends by itself or when its dialog is answered.</summary>
    Friend Function StartProgram(ByVal home As String, ByVal argument As String, Optional ByVal serviceTemp As String = Nothing) As Process
        Return RunTool("mono", """" & Path.Combine(BinFolder, "MP20std.exe") & """ " & argument, home, False, serviceTemp:=serviceTemp)
    End Function

    Friend Function Xdo(ByVal arguments As String) As String
        Return RunTool("xdotool", arguments).StandardOutput.ReadToEnd().Trim()
    End Function

    ''' <summary>Waits for a window (a form, a button, a label) whose title is exactly name.</summary>
    Friend Function WaitForWindow(ByVal name As String) As String
        For i As Integer = 1 To 300
            Dim ids As String = Xdo("search --name ""^" & name & "$""")
            If ids <> "" Then Return ids.Split(ControlChars.Lf)(0)
            Thread.Sleep(100)
        Next
        Throw New Xunit.Sdk.XunitException("No window named " & name)
    End Function

    ''' <summary>Waits for a window, lets it settle, and clicks at x, y within it.</summary>
    Friend Sub ClickIn(ByVal name As String, ByVal x As Integer, ByVal y As Integer)
        Dim window As String = WaitForWindow(name)
        Thread.Sleep(500)
        Xdo("mousemove --window " & window & " " & x & " " & y & " click 1")
    End Sub

    ''' <summary>Clicks into the options dialog's presentation box, types text and presses key.</summary>
    Friend Sub AnswerOptions(ByVal text As String, ByVal key As String)
        ClickIn("Presentation:", 120, 6)
        If text <> "" Then Xdo("type --delay 10 """ & text & """")
        Xdo("key " & key)
    End Sub

    ''' <summary>Presses the OK button of a message box.</summary>
    Friend Sub AnswerMessage()
        ClickIn("OK", 10, 10)
    End Sub

    Friend Sub AssertEnds(ByVal p As Process)
        Assert.True(p.WaitForExit(30000), "the program did not end")
    End Sub

    Friend Function ReadLog(ByVal home As String) As String
        Return File.ReadAllText(Path.Combine(home, ".local/share/ValneRio/MessagePoint Standard edition.log"))
    End Function

    ''' <summary>A value from the user's settings file, or Nothing when there is none.</summary>
    Friend Function UserSetting(ByVal home As String, ByVal name As String) As String
        Dim folder As String = Path.Combine(home, ".local/share/ValneRio")
        For Each config As String In Directory.GetFiles(folder, "user.config", SearchOption.AllDirectories)
            For Each setting As XElement In XDocument.Load(config).Descendants("setting")
                If setting.@name = name Then Return setting.<value>.Value.Trim()
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Writes the admin settings file; the returned action removes what was made.</summary>
    Friend Function WriteAdminFile(ByVal settings As String) As Action
        Dim made As Boolean = Not Directory.Exists(ValneRioFolder)
        Directory.CreateDirectory(Path.GetDirectoryName(AdminFile))
        File.WriteAllText(AdminFile, AdminConfig(settings))
        Return Sub() Directory.Delete(If(made, ValneRioFolder, Path.GetDirectoryName(AdminFile)), True)
    End Function

    ''' <summary>An admin settings file's text, in the form that ReadAppSetting reads.</summary>
    Friend Function AdminConfig(ByVal settings As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><configuration><configSections>" &
            "<sectionGroup name=""userSettings"" type=""System.Configuration.UserSettingsGroup, System"">" &
            "<section name=""ValneRio.MessagePoint.MP20Std.My.MySettings"" type=""System.Configuration.ClientSettingsSection, System"" />" &
            "</sectionGroup></configSections><userSettings><ValneRio.MessagePoint.MP20Std.My.MySettings>" &
            settings & "</ValneRio.MessagePoint.MP20Std.My.MySettings></userSettings></configuration>"
    End Function

    Friend Function Setting(ByVal name As String, ByVal value As String) As String
        Return "<setting name=""" & name & """ serializeAs=""String""><value>" & value & "</value></setting>"
    End Function

End Module
