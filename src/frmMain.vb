Imports Microsoft.Win32
Imports System.Threading
Imports ValneRio.Library.Licensing
Imports Microsoft.Office.Interop.PowerPoint

''' <summary>
''' Hidden main form whose Load handler picks the run mode from the first command-line argument: /c
''' shows the options dialog, /p exits, /s starts the screen saver, and anything else reports an
''' error. In /s mode a keyboard hook, a mouse timer and power events each end the run on a separate
''' thread.
''' </summary>
Public Class frmMain

    Private WithEvents MP As MessagePoint
    ''' <summary>
    ''' Declared WithEvents so _HK_KeyPressed can handle its KeyPressed event through Handles.
    ''' </summary>
    Private WithEvents _HK As clsKeyboardHook

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim sParam As String = ""

            Try
                ' Upgrade brings user settings forward from a previous version; the flag is
                ' cleared and saved so this runs once. Failures are ignored and startup continues
                ' with the current settings.
                If My.Settings.MustUpgrade = True Then
                    My.Settings.Upgrade()
                    My.Settings.MustUpgrade = False
                    My.Settings.Save()
                End If
            Catch ex As Exception

            End Try

            MP = New MessagePoint(
                "MP10STD",
                "EN",
                Nothing,
                Nothing,
                Nothing
                )
            MP.ProgramCompany = "ValneRio"
            MP.ProgramGroupName = "MessagePoint"
            MP.ProgramName = "MessagePoint Standard edition"
            Me.Text = MP.ProgramName

            ' When this app.config file exists, it takes precedence over My.Settings in both the
            ' /c and /s branches.
            Dim fileName As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & MP.ProgramCompany & "\" & MP.ProgramName & "\app.config"

            _PPLIB.Logging.LogMessageToFile(My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString)
            If My.Application.CommandLineArgs.Count > 0 Then
                ' Only the first argument is used, lowercased, trimmed and cut to two characters,
                ' so "/S:1234" becomes "/s".
                sParam = My.Application.CommandLineArgs(0).ToLower(System.Globalization.CultureInfo.InvariantCulture).Trim()
                If sParam.Length >= 2 Then sParam = sParam.Substring(0, 2)
                _PPLIB.Logging.LogMessageToFile("Starting " & MP.ProgramName & " with arguments " & sParam)
            End If

            ' If neither My.Settings nor app.config holds a presentation, the run is switched to
            ' "/c" so the options dialog opens instead of the screen saver.
            If (sParam = "/s") Or (sParam = "/S") Then
                Dim NoPresentation As Boolean = True
                If My.Settings.Presentation <> "" Then
                    NoPresentation = False
                ElseIf IO.File.Exists(fileName) Then
                    If ReadAppSetting(fileName, "Presentation") <> "" Then
                        NoPresentation = False
                    End If
                End If
                If NoPresentation = True Then sParam = "/c"
            End If

            Select Case sParam
                Case "/c"
                    Dim dlg As New frmOptions
                    With dlg
                        .ProductIcon = Me.Icon
                        .Product = MP.ProgramName
                        .Version = My.Application.Info.Version.ToString
                        .Subscription = False
                        ' With app.config present, StartMode is reset to its viewer value before
                        ' the file is read, and each key is applied only when ReadAppSetting
                        ' returns something for it.
                        If IO.File.Exists(fileName) Then
                            .StartMode = MessagePoint.enumStartMode.AsPowerPointViewer
                            If Not ReadAppSetting(fileName, "Presentation") Is Nothing Then .Presentation = ReadAppSetting(fileName, "Presentation")
                            If Not ReadAppSetting(fileName, "EndOnKeyboard") Is Nothing Then .EndOnKeyboard = ReadAppSetting(fileName, "EndOnKeyboard")
                            If Not ReadAppSetting(fileName, "EndOnMouse") Is Nothing Then .EndOnMouse = ReadAppSetting(fileName, "EndOnMouse")
                            If Not ReadAppSetting(fileName, "StartMode") Is Nothing Then .StartMode = ReadAppSetting(fileName, "StartMode")
                        Else
                            .Presentation = My.Settings.Presentation
                            .EndOnKeyboard = My.Settings.EndOnKeyboard
                            .EndOnMouse = My.Settings.EndOnMouse
                            .StartMode = My.Settings.StartMode
                        End If

                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            _PPLIB.Logging.LogMessageToFile("Writing new settings to file.")
                            ' Dialog results are stored only in My.Settings and only when
                            ' app.config is absent; with the file present the chosen values are
                            ' not saved here.
                            If Not IO.File.Exists(fileName) Then
                                My.Settings.Presentation = .Presentation
                                My.Settings.EndOnKeyboard = .EndOnKeyboard
                                My.Settings.EndOnMouse = .EndOnMouse
                                My.Settings.StartMode = .StartMode
                                My.Settings.Save()
                            End If
                        End If
                    End With
                    _PPLIB.Logging.LogMessageToFile("Ending " & MP.ProgramName)
                    End
                ' "/p" logs and ends immediately, showing nothing.
                Case "/p"
                    _PPLIB.Logging.LogMessageToFile("Ending " & MP.ProgramName)
                    End
                Case "/s"
                    ' Shows the message and stops unless the library reports either a license or
                    ' an active demo.
                    If _PPLIB.Licensing.IsLicensed = False AndAlso _PPLIB.Licensing.IsDemo = False Then
                        MessageBox.Show(
                        "Your trial period is over. You can choose to buy a license key online or you can uninstall this program.",
                        My.Application.Info.ProductName,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error)
                        End
                    End If
                    ' Starts the keyboard hook and the mouse timer whose handlers below end the
                    ' run.
                    _HK = New clsKeyboardHook
                    _HK.StartListen()
                    tmrMouseMove.Enabled = True
                    ' Read Presentation file

                    Dim ReadConfig As Boolean = True
                    ' HKLM registry values are read first, with defaults such as True for
                    ' EndOnKeyboard and AsProcess for StartMode. They are then replaced by
                    ' My.Settings or, when app.config exists, by whichever of its keys are
                    ' present.
                    If ReadConfig Then MP.Presentation = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "Presentation", "")
                    If ReadConfig Then MP.EndOnKeyboard = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "EndOnKeyboard", True)
                    If ReadConfig Then MP.EndOnMouse = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "EndOnMouse", True)
                    If ReadConfig Then MP.StartMode = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "StartMode", MessagePoint.enumStartMode.AsProcess)

                    If IO.File.Exists(fileName) Then
                        MP.StartMode = MessagePoint.enumStartMode.AsPowerPointViewer
                        If Not ReadAppSetting(fileName, "Presentation") Is Nothing Then MP.Presentation = ReadAppSetting(fileName, "Presentation")
                        If Not ReadAppSetting(fileName, "EndOnKeyboard") Is Nothing Then MP.EndOnKeyboard = ReadAppSetting(fileName, "EndOnKeyboard")
                        If Not ReadAppSetting(fileName, "EndOnMouse") Is Nothing Then MP.EndOnMouse = ReadAppSetting(fileName, "EndOnMouse")
                        If Not ReadAppSetting(fileName, "StartMode") Is Nothing Then MP.StartMode = ReadAppSetting(fileName, "StartMode")
                    Else
                        MP.Presentation = My.Settings.Presentation
                        MP.EndOnKeyboard = My.Settings.EndOnKeyboard
                        MP.EndOnMouse = My.Settings.EndOnMouse
                        MP.StartMode = My.Settings.StartMode
                    End If
                    Try
                        ' Subscribes to power mode changes so a suspend ends the run; a failure to
                        ' subscribe is ignored.
                        AddHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
                    Catch ex As Exception

                    End Try

                    ' These four flags are fixed here whatever the stored settings say, and are
                    ' set before StartScreenSaver is called.
                    MP.CopyLocal = False
                    MP.ScanForUpdates = False
                    MP.Caching = False
                    MP.SplashScreen = False
                    MP.StartScreenSaver()
                ' Any other argument, including none at all (sParam stays empty), shows an error
                ' and ends.
                Case Else
                    MessageBox.Show(
                        "Invalid command line argument :" & sParam,
                        My.Application.Info.ProductName,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error)
                    _PPLIB.Logging.LogMessageToFile("Ending " & MP.ProgramName)
                    End
            End Select

        Catch ex As Exception
            ' The null-conditional calls keep this error path running even if _PPLIB or MP was
            ' never assigned.
            _PPLIB?.Logging.LogMessageToFile("Error: " & ex.Message)
            MessageBox.Show(
            ex.Message,
            My.Application.Info.ProductName,
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)
            _PPLIB?.Logging.LogMessageToFile("Ending " & MP?.ProgramName)
            End
        End Try

    End Sub

    Private Sub SystemEvents_PowerModeChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.PowerModeChangedEventArgs)
        ' Any failing step is skipped so the remaining steps still run.
        On Error Resume Next
        _PPLIB.Logging.LogMessageToFile("SystemEvents_PowerModeChanged: " & e.Mode)
        Select Case e.Mode
            Case Microsoft.Win32.PowerModes.Suspend
                ' Computer is going to sleep
                _PPLIB.Logging.LogMessageToFile("SystemEvents_PowerModeChanged: Hibernation")

                ' Stop keyboardhook
                _HK.StopListen()

                ' The end call runs on its own thread at Highest priority, so this handler returns
                ' without waiting for it.
                Dim thrEndScreenSaver As New System.Threading.Thread(AddressOf MP.EndScreenSaverThread)
                thrEndScreenSaver.Priority = ThreadPriority.Highest
                thrEndScreenSaver.Start()
            Case Microsoft.Win32.PowerModes.Resume
                ' Computer is waking up
            Case Microsoft.Win32.PowerModes.StatusChange
                ' Computer status changes
        End Select
    End Sub

    Private Sub _HK_KeyPressed(ByVal code As Integer) Handles _HK.KeyPressed
        ' Escape always ends the run; any other key ends it only when EndOnKeyboard is set.
        If MP.EndOnKeyboard Or code = Keys.Escape Then
            _PPLIB.Logging.LogMessageToFile("KeyPress detected and stopping")
            _HK.StopListen()
            Dim thrEndScreenSaver As New System.Threading.Thread(AddressOf MP.EndScreenSaverThread)
            thrEndScreenSaver.Start()
        End If
    End Sub

    Private Sub tmrMouseMove_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrMouseMove.Tick
        If MP.EndOnMouse = True Then
            ' These Static locals are set once, at the first tick with EndOnMouse on, and never
            ' updated. Any later position that differs from that first one, e.g. (100,200) moving
            ' to (101,200), ends the run.
            Static cursor_x As Integer = Cursor.Position.X
            Static cursor_y As Integer = Cursor.Position.Y
            If (Cursor.Position.X <> cursor_x) Or (Cursor.Position.Y <> cursor_y) Then
                _PPLIB.Logging.LogMessageToFile("Mouse move detected and stopping")
                _HK.StopListen()
                Dim thrEndScreenSaver As New System.Threading.Thread(AddressOf MP.EndScreenSaverThread)
                thrEndScreenSaver.Start()
                ' The timer is disabled so this handler starts the end thread only once.
                tmrMouseMove.Enabled = False
            End If
        End If
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Hides the form when it is first shown; the work is done by Load and the event handlers.
        Me.Visible = False
    End Sub

End Class
