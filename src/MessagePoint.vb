' Runs a presentation file as a screen saver and shuts it down again, in one of three ways chosen
' by StartMode: driving PowerPoint through COM, launching the PowerPoint viewer with /s, or
' opening the file through the shell. Callers set the public properties, call StartScreenSaver,
' and later call EndScreenSaver. Before that, the constructor finds the viewer and clears the temp
' folder. StartScreenSaver may first copy the source to a local file, and it can reuse that copy
' across runs through My.Settings. Two System.Timers timers run on pool threads: one restarts the
' show when the source file's last-write time changes, and the other keeps the slide show in front
' every 10 seconds in full PowerPoint mode. EndScreenSaver resets shared state such as
' _PresentationInfo, _Process and the timers, and StartScreenSaver rebuilds it.
Option Explicit On

Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.IO
Imports PP=Microsoft.Office.Interop.PowerPoint
Imports System.Timers


''' <summary>
''' One instance holds the state of one running show, so StartScreenSaver and EndScreenSaver are
''' meant to alternate. Each start replaces _Process, _PP, _SS and both timers without stopping the
''' earlier ones.
''' </summary>
Public Class MessagePoint
#Region "Private variables"
    ''' <summary>
    ''' Snapshot of the source file taken in StartScreenSaver. The update scan compares its
    ''' last-write time with the file's current one. The scan does nothing while this is Nothing,
    ''' which is what EndScreenSaver sets.
    ''' </summary>
    Private _PresentationInfo As FileInfo
    ''' <summary>
    ''' Path of the file that is actually opened: the source itself, the cached copy, or a fresh
    ''' copy, depending on CopyLocal and Caching.
    ''' </summary>
    Private _LocalPresentation As String
    Private _StartMode As enumStartMode = enumStartMode.AsProcess
    ''' <summary>
    ''' Set by the AsProcess and AsPowerPointViewer modes, and closed and killed by EndScreenSaver.
    ''' Because the field is WithEvents, _Process_Exited follows whatever object is assigned here.
    ''' </summary>
    Private WithEvents _Process As System.Diagnostics.Process
    ''' <summary>
    ''' Full path of pptview.exe found by the constructor, or empty when none was found. The viewer
    ''' mode checks for the empty value before starting.
    ''' </summary>
    Private _PPTViewer As String = ""
    ''' <summary>
    ''' PowerPoint application created by StartPowerPoint. It is kept between starts while
    ''' _PowerPointRunning is True, so a restart that did not quit PowerPoint reuses it.
    ''' </summary>
    Private WithEvents _PPT As PP.Application
    Private WithEvents _PP As PP.Presentation
    Private WithEvents _SS As PP.SlideShowWindow
    ''' <summary>
    ''' Created anew by each StartScreenSaver when ScanForUpdates is on. It fires once per start
    ''' (AutoReset False) and the Elapsed handler starts it again, so two ticks never overlap.
    ''' </summary>
    Private WithEvents _tmrScanForUpdates As Timers.Timer
    ''' <summary>
    ''' Created by each full-PowerPoint start and repeats every 10 seconds until EndScreenSaver
    ''' stops it.
    ''' </summary>
    Private WithEvents _tmrBringToFront As Timers.Timer
    ''' <summary>
    ''' True between a successful StartPowerPoint and StopPowerPoint; it decides whether a full
    ''' start creates a new application.
    ''' </summary>
    Private _PowerPointRunning As Boolean = False
    Private _ret_subscriptionActivationCode As String
    Private _Presentation As String
    Private _EndOnKeyboard As Boolean
    Private _EndOnMouse As Boolean
    Private _CopyLocal As Boolean
    Private _Caching As Boolean
    Private _ScanForUpdates As Boolean
    Private _SplashScreen As Boolean
    ''' <summary>
    ''' Makes the missing-viewer exception come from the first failing start only. Later starts in
    ''' viewer mode then return without showing anything.
    ''' </summary>
    Private _PowerPointViewerNotFoundMessageGiven As Boolean = False
    Private _ScreenSaverEnded As Boolean = False
#End Region

#Region "API declares"
    ''' <summary>
    ''' Both declarations map to the same ANSI FindWindowA entry. Their return values are not used,
    ''' because the foreground switch takes the process's own main window handle.
    ''' </summary>
    Private Declare Function FindWindowString Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
#End Region


    ''' <summary>
    ''' Sets up the logging and licensing object, locates pptview.exe and empties the temp folder.
    ''' Any error escapes to the outer Catch, which shows the message and leaves the instance partly
    ''' set up.
    ''' </summary>
    Public Sub New(ByVal ProductCode As String, ByVal Language As String, ByVal Username As String, ByVal Password As String, ByVal SubscriptionActivationCode As String)
        Try

            ' Initialize the library
            _PPLIB = New Library.Application()

            ' Set the company name
            _PPLIB.Company = _ProgramCompany
            _PPLIB.ProgramName = _ProgramName
            _PPLIB.Logging.LogDeleteThreshold = 15

            'The version of the library must match the version of the calling program:
            _PPLIB.Version = My.Application.Info.Version.ToString

            Dim oLLib As Library.Licensing
            oLLib = _PPLIB.Licensing
            oLLib.password = "LICENSE_PASSWORD_PLACEHOLDER"

            ' An empty ProductCode skips both setting the code and the license check below.
            If ProductCode <> "" Then
                oLLib.ProductCode = ProductCode
            End If
            oLLib.ProductName = _ProgramName
            oLLib.ProductVersion = System.Windows.Forms.Application.ProductVersion
            oLLib.Language = Language

            If ProductCode <> "" Then
                ' A failed check only writes an event-log entry under ProgramGroupName, and
                ' construction goes on either way. A failure to write the entry is ignored.
                If Not oLLib.IsLicensed AndAlso Not oLLib.IsDemo Then
                    Try
                        EventLog.WriteEntry(_ProgramGroupName, "License problem or period expired.", EventLogEntryType.Error)
                    Catch ex As Exception

                    End Try

                End If
            End If
            oLLib = Nothing

            ' Searches a fixed order: Office15, Office14, Office12, Office11, then the Microsoft
            ' Office folder itself. Each is tried first under Program Files and then under the
            ' same path with " (x86)" appended, e.g. C:\Program Files\Microsoft Office\Office15\
            ' then C:\Program Files (x86)\Microsoft Office\Office15\. The first existing file
            ' wins, and if none exists _PPTViewer stays empty.
            Dim filename As String = "pptview.exe"
            Dim folder As String = _
            Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & _
                "\Microsoft Office\Office15\"
            If File.Exists(folder & filename) Then
                _PPTViewer = folder & filename
            Else
                folder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Microsoft Office\Office15\"
                If File.Exists(folder & filename) Then
                    _PPTViewer = folder & filename
                Else

                    folder = _
                        Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & _
                            "\Microsoft Office\Office14\"
                    If File.Exists(folder & filename) Then
                        _PPTViewer = folder & filename
                    Else
                        folder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Microsoft Office\Office14\"
                        If File.Exists(folder & filename) Then
                            _PPTViewer = folder & filename
                        Else

                            folder = _
                                Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & _
                                "\Microsoft Office\Office12\"
                            If File.Exists(folder & filename) Then
                                _PPTViewer = folder & filename
                            Else
                                folder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Microsoft Office\Office12\"
                                If File.Exists(folder & filename) Then
                                    _PPTViewer = folder & filename
                                Else

                                    folder = _
                                        Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & _
                                        "\Microsoft Office\Office11\"
                                    If File.Exists(folder & filename) Then
                                        _PPTViewer = folder & filename
                                    Else
                                        folder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Microsoft Office\Office11\"
                                        If File.Exists(folder & filename) Then
                                            _PPTViewer = folder & filename
                                        Else

                                            folder = _
                                                Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & _
                                                "\Microsoft Office\"
                                            If File.Exists(folder & filename) Then
                                                _PPTViewer = folder & filename
                                            Else
                                                folder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Microsoft Office\"
                                                If File.Exists(folder & filename) Then
                                                    _PPTViewer = folder & filename
                                                End If
                                            End If

                                        End If
                                    End If

                                End If
                            End If

                        End If
                    End If
                End If
            End If

            ' Uses the same folder rule as the copies StartScreenSaver makes, so the folder exists
            ' before File.Copy needs it. If GetTempFileName fails it returns Nothing, and the
            ' errors that follow in this block are swallowed.
            Try
                Dim TempFolder As String = Path.GetDirectoryName(GetTempFileName)
                If Not Directory.Exists(TempFolder) Then
                    Directory.CreateDirectory(TempFolder)
                Else
                    ' Deletes every file in that folder except the one recorded as the cached
                    ' local copy. Copies from earlier starts go away, while a cache start can
                    ' still find its file. Files that cannot be deleted, for example because they
                    ' are still open, are skipped one by one.
                    For Each tempFile As FileInfo In New DirectoryInfo(TempFolder).GetFiles

                        Try
                            If Not (My.Settings.CachedLocalFilename = tempFile.FullName) Then
                                tempFile.Delete()
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public ReadOnly Property NewActivationCode() As String
        Get
            Return _ret_subscriptionActivationCode
        End Get
    End Property
    ''' <summary>
    ''' Also the event-log source the constructor writes to on a license problem.
    ''' </summary>
    Public Property ProgramGroupName() As String
        Get
            Return _ProgramGroupName
        End Get
        Set(ByVal value As String)
            _ProgramGroupName = value
        End Set
    End Property
    ''' <summary>
    ''' The setter keeps the library's program name in step with this one.
    ''' </summary>
    Public Property ProgramName() As String
        Get
            Return _ProgramName
        End Get
        Set(ByVal value As String)
            _ProgramName = value
            _PPLIB.ProgramName = value
        End Set
    End Property
    Public Property ProgramCompany() As String
        Get
            Return _ProgramCompany
        End Get
        Set(ByVal value As String)
            _ProgramCompany = value
        End Set
    End Property
    Public Property EventLogName() As String
        Get
            Return _EventLogName
        End Get
        Set(ByVal value As String)
            _EventLogName = value
        End Set
    End Property
    Public Property EndOnKeyboard() As Boolean
        Get
            Return _EndOnKeyboard
        End Get
        Set(ByVal value As Boolean)
            _EndOnKeyboard = value
        End Set
    End Property
    ''' <summary>
    ''' When False, OpenPresentation forces a timed kiosk show. When True, the show keeps its own
    ''' settings and StartPowerPointSlideShow hides the pointer.
    ''' </summary>
    Public Property EndOnMouse() As Boolean
        Get
            Return _EndOnMouse
        End Get
        Set(ByVal value As Boolean)
            _EndOnMouse = value
        End Set
    End Property
    ''' <summary>
    ''' When False the source is opened in place; when True a local copy is opened instead.
    ''' </summary>
    Public Property CopyLocal() As Boolean
        Get
            Return _CopyLocal
        End Get
        Set(ByVal value As Boolean)
            _CopyLocal = value
        End Set
    End Property
    ''' <summary>
    ''' Lets a later start reuse the local copy recorded in My.Settings when that copy is at least
    ''' as new as the source.
    ''' </summary>
    Public Property Caching() As Boolean
        Get
            Return _Caching
        End Get
        Set(ByVal value As Boolean)
            _Caching = value
        End Set
    End Property
    ''' <summary>
    ''' Turns on the timer that restarts the show when the source file changes.
    ''' </summary>
    Public Property ScanForUpdates() As Boolean
        Get
            Return _ScanForUpdates
        End Get
        Set(ByVal value As Boolean)
            _ScanForUpdates = value
        End Set
    End Property
    ''' <summary>
    ''' Shows frmSplash while EndScreenSaver shuts down with AndExit.
    ''' </summary>
    Public Property SplashScreen() As Boolean
        Get
            Return _SplashScreen
        End Get
        Set(ByVal value As Boolean)
            _SplashScreen = value
        End Set
    End Property
    ''' <summary>
    ''' Full path of the source file, which StartScreenSaver requires to exist.
    ''' </summary>
    Public Property Presentation() As String
        Get
            Return _Presentation
        End Get
        Set(ByVal value As String)
            _Presentation = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to AsProcess.
    ''' </summary>
    Public Property StartMode() As enumStartMode
        Get
            Return _StartMode
        End Get
        Set(ByVal value As enumStartMode)
            _StartMode = value
        End Set
    End Property
    ''' <summary>
    ''' Checks the source and decides which file to open, then records the cache and prepares the
    ''' update timer. It then starts the show in the chosen mode and only after that starts the
    ''' timer. It throws when the source is missing, when copying fails, or, once, when the viewer
    ''' cannot be found; in each of these cases the update timer is not started.
    ''' </summary>
    Public Sub StartScreenSaver()

        ' Static keeps its value across calls on this instance, so only the first start moves the
        ' cursor. Restarts from the update timer leave the cursor alone.
        Static FirstTime As Boolean = True

        _PPLIB.Logging.LogMessageToFile("Starting screensaver")
        _PPLIB.Logging.LogMessageToFile("Parameter Presentation " & _Presentation)
        _PPLIB.Logging.LogMessageToFile("Parameter EndOnKeyboard " & _EndOnKeyboard.ToString)
        _PPLIB.Logging.LogMessageToFile("Parameter EndOnMouse " & _EndOnMouse.ToString)
        _PPLIB.Logging.LogMessageToFile("Parameter StartMode " & _StartMode.ToString)
        _PPLIB.Logging.LogMessageToFile("Parameter CopyLocal " & _CopyLocal.ToString)
        _PPLIB.Logging.LogMessageToFile("Parameter ScanForUpdates " & _ScanForUpdates.ToString)

        ' An empty or missing source throws before any state changes, so nothing is copied or
        ' recorded.
        If _Presentation = "" Then
            Throw New Exception("No presentation set.")
        End If
        If Not File.Exists(_Presentation) Then
            Throw New Exception("Cannot locate presentation " & _
            _Presentation)
        End If

        ' Cleared so that a mode that starts no process leaves nothing for EndScreenSaver to kill.
        _Process = Nothing

        Dim CacheStartOK As Boolean = False

        If Caching Then
            Try

                _PPLIB.Logging.LogMessageToFile("Cache info - CachedRemoteFilename: " & _
                    (If(My.Settings.CachedRemoteFilename, "")))
                _PPLIB.Logging.LogMessageToFile("Cache info - CachedLocalFilename: " & _
                    (If(My.Settings.CachedLocalFilename, "")))


                ' A cache start needs three things: both recorded files exist, the recorded source
                ' is this same path, and the local copy is no older than the source. For example,
                ' a source and copy both written at 10:00 pass. After the source is saved again at
                ' 11:00 the check fails, and a fresh copy is made when CopyLocal is on.
                If File.Exists(If(My.Settings.CachedRemoteFilename, "")) And _
                    File.Exists(If(My.Settings.CachedLocalFilename, "")) And _
                    My.Settings.CachedRemoteFilename = _Presentation Then
                    _PPLIB.Logging.LogMessageToFile("Cache info: Both files are present")

                    Dim cachedRemote As New FileInfo(If(My.Settings.CachedRemoteFilename, ""))
                    Dim CachedLocal As New FileInfo(If(My.Settings.CachedLocalFilename, ""))

                    _PPLIB.Logging.LogMessageToFile("Cache info - CachedRemoteFilename: " & _
                        cachedRemote.LastWriteTimeUtc.ToString)
                    _PPLIB.Logging.LogMessageToFile("Cache info - CachedLocalFilename: " & _
                        CachedLocal.LastWriteTimeUtc.ToString)

                    If CachedLocal.LastWriteTimeUtc >= _
                        cachedRemote.LastWriteTimeUtc Then
                        _PPLIB.Logging.LogMessageToFile("Can start with cached file.")
                        CacheStartOK = True
                    Else
                        _PPLIB.Logging.LogMessageToFile( _
                            "Cannot start with cached file. Remote file is newer.")
                    End If
                End If
            Catch ex As Exception
                ' Any error while reading the cache falls back to a normal start after telling the
                ' user.
                CacheStartOK = False
                MsgBox("Start from cache: " & _
                    ex.Message)
                _PPLIB.Logging.LogMessageToFile( _
                    "Failed to process caching information: " & ex.Message)
            End Try
        End If

        ' With Caching on but CopyLocal off, the source itself is opened, and it is later recorded
        ' as both cache entries.
        If Not CopyLocal Then
            _LocalPresentation = _Presentation
        Else
            ' Reuses the recorded copy only when the cache check above passed; Caching alone is
            ' not enough.
            If Caching And CacheStartOK Then
                _LocalPresentation = My.Settings.CachedLocalFilename

            Else

                _LocalPresentation = GetTempFileName()
                ' The extension is taken from the source so the file keeps its type for the
                ' viewer and for file association. For example, C:\Temp\x1y2z3a4.b5c with
                ' source show.pptx becomes C:\Temp\x1y2z3a4.pptx.
                _LocalPresentation = Path.GetDirectoryName( _
                                _LocalPresentation) & _
                                Path.DirectorySeparatorChar & _
                                Path.GetFileNameWithoutExtension( _
                                _LocalPresentation) & _
                                Path.GetExtension( _
                                _Presentation)

                _PPLIB.Logging.LogMessageToFile( _
                            "Copying file " & _Presentation & _
                             " to " & _LocalPresentation)

                ' File.Copy does not overwrite an existing file, and a fresh random name keeps
                ' this copy from meeting an older one. The target folder is created by the
                ' constructor, and any copy failure goes to the caller.
                File.Copy(_Presentation, _LocalPresentation)
                _PPLIB.Logging.LogMessageToFile("Copy ready")
            End If
        End If

        Try
            ' The last-write time read here is the baseline the update scan compares against. If
            ' this fails, the previous value stays, which is Nothing after EndScreenSaver.
            _PresentationInfo = New FileInfo(_Presentation)
            _PPLIB.Logging.LogMessageToFile( _
                "Presentation last update time (UTC) " & _
                _PresentationInfo.LastWriteTimeUtc.ToString)
        Catch ex As Exception

        End Try
        ' Recorded after every start, so the next start compares against this source and this
        ' local path.
        If Caching Then
            Try
                My.Settings.CachedRemoteFilename = _Presentation
                My.Settings.CachedLocalFilename = _LocalPresentation
                My.Settings.Save()

            Catch ex As Exception
                _PPLIB.Logging.LogMessageToFile( _
                    "Failed to write caching information: " & ex.Message)
            End Try
        End If

        ' Created here but started at the end, after the show is up, so the first check comes 10
        ' seconds after the show started.
        If _ScanForUpdates Then
            _tmrScanForUpdates = New Timers.Timer

            With _tmrScanForUpdates
                .AutoReset = False
                .Interval = 10000 'ms = 10 sec.
            End With
        End If

        If FirstTime Then

            ' Move the mouse cursor out of the screen
            Cursor.Position = New Point( _
            Screen.PrimaryScreen.WorkingArea.Width, _
            Screen.PrimaryScreen.WorkingArea.Height _
            )
        End If

        'Start PowerPoint with the presentation
        Select Case _StartMode
            ' Starts or reuses PowerPoint, opens the local file and starts its slide show. It then
            ' sets a repeating timer that keeps the show in front.
            Case enumStartMode.AsFullPowerPoint
                _PPLIB.Logging.LogMessageToFile( _
                    "Starting full PowerPoint")
                ' A PowerPoint left running by a restart that did not quit it is reused.
                If Not _PowerPointRunning Then
                    StartPowerPoint()
                End If
                OpenPresentation(_LocalPresentation)

                ' After a one-second pause, the last entry of the 1-based Presentations
                ' collection, at index Count, is taken as the show. The value OpenPresentation
                ' returns is not used.
                Thread.Sleep(1000)
                _PP = _PPT.Presentations( _
                    _PPT.Presentations.Count _
                    )
                _SS = StartPowerPointSlideShow(_PP)

                Thread.Sleep(1000)

                _tmrBringToFront = New Timers.Timer

                With _tmrBringToFront
                    .AutoReset = True
                    ' Milliseconds = 10 seconds
                    .Interval = 10000
                    .Start()
                End With

            ' Opens the file through its shell association, so whatever program is registered for
            ' the extension shows it.
            Case enumStartMode.AsProcess
                _PPLIB.Logging.LogMessageToFile( _
                    "Starting PowerPoint viewer")
                _Process = System.Diagnostics.Process.Start( _
                    _LocalPresentation _
                    )
                ' No process comes back when a program already running takes the document over.
                If Not _Process Is Nothing Then
                    _Process.EnableRaisingEvents = True
                    _PPLIB.Logging.LogMessageToFile( _
                        "PID=" & _
                        _Process.Id)
                End If

            ' Runs pptview.exe with /s and the path in quotes, so a path with spaces stays one
            ' argument, e.g. /s "C:\Temp\x1y2z3a4.pptx".
            Case enumStartMode.AsPowerPointViewer
                If _PPTViewer <> "" Then
                    Dim args As String = "/s"
                    _PPLIB.Logging.LogMessageToFile( _
                        "Starting process " & _PPTViewer & " " & _
                        args & " """ & _LocalPresentation & """")
                    _Process = System.Diagnostics.Process.Start( _
                        _PPTViewer, _
                        args & " """ & _LocalPresentation & """" _
                        )
                    _Process.EnableRaisingEvents = True
                    _PPLIB.Logging.LogMessageToFile( _
                        "PID=" & _
                        _Process.Id)
                Else
                    ' Throws only the first time; afterwards a viewer-mode start returns silently
                    ' with nothing shown.
                    If Not _PowerPointViewerNotFoundMessageGiven Then
                        _PowerPointViewerNotFoundMessageGiven = True
                        Throw New Exception( _
                            "Couldn't locate the Microsoft PowerPoint viewer program." _
                            )
                    End If
                End If
        End Select

        ' Reached only when the show came up without an exception.
        If _ScanForUpdates Then
            If Not _tmrScanForUpdates Is Nothing Then
                _tmrScanForUpdates.Start()
            End If

        End If

        FirstTime = False

        _PPLIB.Logging.LogMessageToFile("Screensaver started")

    End Sub
    ''' <summary>
    ''' The temp path is chosen in this order. First, the TempFolder ini value, when the ini
    ''' file exists and has that key. Next, a folder under My Documents, unless the process runs
    ''' as LOCAL SERVICE. Last, a MessagePoint folder in %TEMP%. Any error returns Nothing.
    ''' </summary>
    Private Function GetTempFileName() As String
        Try
            If File.Exists(Environment.GetFolderPath( _
                Environment.SpecialFolder.CommonApplicationData) & _
                "\" & My.Application.Info.CompanyName & "\" & _
                My.Application.Info.ProductName & ".ini") Then
                If Not ReadIni("Variables", "TempFolder") Is Nothing Then
                    ' Only a random name is made here; no file is created.
                    Dim strTempFileName As String = Path.GetRandomFileName
                    Dim strFolder As String
                    strFolder = ReadIni("Variables", "TempFolder")
                    ' Adds a missing trailing backslash, so D:\Shows becomes D:\Shows\ before the
                    ' random name is appended.
                    If Not strFolder.EndsWith("\") Then
                        strFolder &= "\"
                    End If

                    Return strFolder & strTempFileName
                End If
            End If

            If Environment.UserName <> "LOCAL SERVICE" Then

                Dim strTempFileName As String = Path.GetRandomFileName

                ' The company and product parts come from the assembly's info, giving a path like
                ' MyDocuments\Company\Product\ followed by a random name.
                Return String.Concat( _
                My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\" & My.Application.Info.CompanyName & "\" & My.Application.Info.ProductName & "\", _
                strTempFileName)

            End If

            ' A folder of its own, since the constructor empties the temp folder, and a fresh
            ' name for each copy, as above.
            Return Environment.GetEnvironmentVariable("TEMP") & "\MessagePoint\" & Path.GetRandomFileName
        Catch
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Stops the timers and shuts down the show for the current StartMode. When AndExit is True it
    ''' also shows the splash screen and ends the whole program. TerminatePowerPoint only matters in
    ''' full mode, where PowerPoint is quit if nothing else is open in it. A background watchdog
    ''' ends the program if this takes 60 seconds or more, and a return without exit aborts the
    ''' watchdog.
    ''' </summary>
    Public Sub EndScreenSaver( _
        ByVal TerminatePowerPoint As Boolean, _
        ByVal AndExit As Boolean)

        ' Declared outside the Try so that the Finally block can wait on it.
        Dim f As frmSplash
        Dim terminator As New FinalTerminate
        Dim t As New System.Threading.Thread(AddressOf terminator.Terminate)

        Try
            _PPLIB.Logging.LogMessageToFile("Ending screen saver")

            Try
                ' As a background thread it does not, on its own, keep the process alive.
                t.IsBackground = True
                t.Start()
            Catch ex As Exception

            End Try


            If Not _tmrScanForUpdates Is Nothing Then
                'Stop the scanning of updates now
                _tmrScanForUpdates.Stop()
                _tmrScanForUpdates = Nothing
            End If

            ' Clearing the snapshot makes any later scan tick do nothing until StartScreenSaver
            ' sets a new one.
            If Not _PresentationInfo Is Nothing Then
                _PresentationInfo = Nothing
            End If


            'Show splash screen
            If AndExit Then
                If _SplashScreen Then
                    _PPLIB.Logging.LogMessageToFile("Splash screen")
                    f = New frmSplash()
                    f.Show()
                    f.Refresh()
                    f.BringToFront()
                End If
            End If

            ' Shutdown follows the mode stored now, so StartMode should not change between a start
            ' and its end.
            Select Case _StartMode
                Case enumStartMode.AsFullPowerPoint

                    'First close the slideshow
                    If Not _SS Is Nothing Then
                        _PPLIB.Logging.LogMessageToFile( _
                            "Stop slideshow")
                        ' The loop runs once, and its Catch only logs, so a failed exit does not
                        ' stop the presentation from being closed next.
                        For n As Integer = 1 To 1
                            Try
                                If Not _SS Is Nothing Then
                                    _SS.View.Exit()
                                End If
                                Exit For
                            Catch ex As Exception
                                If n < 1 Then
                                    System.Threading.Thread.Sleep(10)
                                Else
                                    _PPLIB.Logging.LogMessageToFile( _
                                        ex.Message)
                                End If
                            End Try
                        Next
                    End If

                    'Then close the presentation
                    If Not _PP Is Nothing Then
                        _PPLIB.Logging.LogMessageToFile( _
                            "Stop presentation")
                        For n As Integer = 1 To 1
                            Try
                                If Not _PP Is Nothing Then
                                    ' Marked as saved so that the slide show settings changed by
                                    ' OpenPresentation and StartPowerPointSlideShow do not count
                                    ' as unsaved changes when it closes.
                                    If Not _PP.Saved Then
                                        _PP.Saved = MsoTriState.msoTrue
                                    End If
                                    _PP.Close()
                                End If
                                Exit For
                            Catch ex As Exception
                                If n < 1 Then
                                    System.Threading.Thread.Sleep(10)
                                Else
                                    _PPLIB.Logging.LogMessageToFile( _
                                        ex.Message)
                                End If
                            End Try
                        Next
                    End If

                    'Finally close PowerPoint
                    If TerminatePowerPoint AndAlso Not _PPT Is Nothing Then

                        _PPLIB.Logging.LogMessageToFile( _
                            "Exit PowerPoint")
                        For n As Integer = 1 To 1
                            Try
                                ' PowerPoint is quit only when it holds no presentation and no
                                ' slide show, so one still showing other files is left running.
                                ' With TerminatePowerPoint False it always stays, and the next
                                ' start reuses it.
                                If _PPT.Presentations.Count = 0 And _PPT.SlideShowWindows.Count = 0 Then
                                    StopPowerPoint()
                                End If
                                Exit For
                            Catch ex As Exception
                                If n < 1 Then
                                    System.Threading.Thread.Sleep(10)
                                Else
                                    _PPLIB.Logging.LogMessageToFile( _
                                        ex.Message)
                                End If
                            End Try
                        Next


                    End If

                Case enumStartMode.AsProcess
                    If Not _Process Is Nothing Then

                        _PPLIB.Logging.LogMessageToFile( _
                            "Killing process")
                        Try
                            ' Asks the window to close first and then kills the process. Each step
                            ' has its own Try, so a process that already exited does not skip the
                            ' next step. WaitForExit has no timeout, and a wait that never ends is
                            ' cut off by the watchdog thread.
                            _Process.CloseMainWindow()
                        Catch ex As Exception
                            _PPLIB.Logging.LogMessageToFile( _
                                "Killing process 1 error: " & ex.Message)

                        End Try
                        Try
                            _Process.Kill()
                        Catch ex As Exception
                            _PPLIB.Logging.LogMessageToFile( _
                                "Killing process 2 error: " & ex.Message)
                        End Try

                        Try
                            _Process.WaitForExit()
                        Catch ex As Exception
                            _PPLIB.Logging.LogMessageToFile( _
                                "Killing process 3 error: " & ex.Message)
                        End Try
                        _PPLIB.Logging.LogMessageToFile( _
                            "Killing done")

                    End If
                Case enumStartMode.AsPowerPointViewer
                    If Not _Process Is Nothing Then

                        _PPLIB.Logging.LogMessageToFile( _
                    "Killing process")
                        Try
                            _Process.CloseMainWindow()
                        Catch ex As Exception
                            _PPLIB.Logging.LogMessageToFile( _
                                "Killing process 1 error: " & ex.Message)

                        End Try
                        Try
                            _Process.Kill()
                        Catch ex As Exception
                            _PPLIB.Logging.LogMessageToFile( _
                                "Killing process 2 error: " & ex.Message)
                        End Try

                        Try
                            _Process.WaitForExit()
                        Catch ex As Exception
                            _PPLIB.Logging.LogMessageToFile( _
                                "Killing process 3 error: " & ex.Message)
                        End Try
                        _PPLIB.Logging.LogMessageToFile( _
                            "Killing done")

                    End If
                    ' Writes the id, name and main window title of every process to the log. It
                    ' then kills every PPTVIEW process, including ones not started here.
                    _PPLIB.Logging.LogMessageToFile( _
                        "list procs")
                    For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses
                        _PPLIB.Logging.LogMessageToFile( _
                            p.Id & " " & p.ProcessName & " " & p.MainWindowTitle)
                    Next
                    KillAllViewerProcesses()
            End Select

            ' The bring-to-front timer is stopped but kept; the next full start replaces it.
            If Not _tmrBringToFront Is Nothing Then
                _tmrBringToFront.Stop()
            End If


        Catch ex As Exception
            _PPLIB.Logging.LogMessageToFile(ex.Message)

        Finally
            Try
                If AndExit Then
                    If SplashScreen AndAlso Not f Is Nothing Then
                        ' Pumps messages every 50 ms until the splash form's DialogResult becomes
                        ' OK. This only happens with AndExit and a splash form that was shown.
                        While f.DialogResult <> Windows.Forms.DialogResult.OK
                            System.Windows.Forms.Application.DoEvents()
                            System.Threading.Thread.Sleep(50)
                        End While
                    End If
                End If
            Catch ex As Exception

            End Try

            _PPLIB.Logging.LogMessageToFile("AndExit: " & AndExit)
            ' With AndExit, End stops the whole process at once, so the watchdog abort below runs
            ' only on a return without exit.
            If AndExit Then
                Try

                    'Closes splash screen too
                    End
                    _ScreenSaverEnded = True
                Catch ex As Exception
                    _PPLIB.Logging.LogMessageToFile("AndExit error: " & ex.Message)
                End Try
            End If

        End Try

        Try
            If Not terminator Is Nothing Then
                If Not t Is Nothing Then
                    ' Aborting the watchdog keeps it from ending the program 60 seconds after a
                    ' restart from the update timer.
                    t.Abort()
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Creates the PowerPoint application with up to 50 tries, 100 ms apart (about 5 seconds in
    ''' all). On the 50th failure it throws a new exception carrying only the last message.
    ''' Assigning _PPT attaches the PowerPoint event handlers below.
    ''' </summary>
    Private Sub StartPowerPoint()

        For n As Integer = 1 To 50
            Try

                ' PowerPoint runs as a single COM server, so this can attach to a PowerPoint that
                ' is already open.
                _PPT = New PP.Application

                Try
                    ' Only versions 9, 10 and 11 get their taskbar buttons hidden, and any error
                    ' setting this is ignored.
                    If _PPT.Version.StartsWith("9.") Or _PPT.Version.StartsWith("10.") Or _PPT.Version.StartsWith("11.") Then
                        _PPT.ShowWindowsInTaskbar = MsoTriState.msoFalse
                    End If
                Catch ex As Exception

                End Try

                _PPT.Visible = MsoTriState.msoTrue
                ' Set the window state to minimized
                ' This is not visible to the audience because they see a full
                ' screen slide presentation
                _PPT.WindowState = PpWindowState.ppWindowMinimized
                _PPT.Visible = MsoTriState.msoTrue

                _PPLIB.Logging.LogMessageToFile("PowerPoint started")
                _PowerPointRunning = True

                Exit For
            Catch ex As Exception
                If n < 50 Then
                    Thread.Sleep(100)
                Else
                    Throw New Exception(ex.Message)
                End If
            End Try

        Next

    End Sub
    ''' <summary>
    ''' Opens the file without a document window and, unless EndOnMouse is set, rewrites its slide
    ''' show settings into an unattended timed show. Opening and checking each get up to 50 tries,
    ''' 100 ms apart, and a last failure is rethrown with the message only.
    ''' </summary>
    Private Function OpenPresentation(ByVal pres As String) As PP.Presentation

        Dim currentSlide As Slide

        For n As Integer = 1 To 50
            Try
                _PPLIB.Logging.LogMessageToFile( _
                    "Opening presentation " & pres)
                ' The arguments are file name, ReadOnly, Untitled and WithWindow; WithWindow false
                ' means no editing window appears.
                OpenPresentation = _PPT.Presentations.Open( _
                    pres, _
                    MsoTriState.msoFalse, _
                    MsoTriState.msoFalse, _
                    MsoTriState.msoFalse)

                _PPLIB.Logging.LogMessageToFile( _
                    "Presentation " & pres & " opened")
                Exit For
            Catch ex As Exception
                If n < 50 Then
                    Thread.Sleep(100)
                Else
                    Throw New Exception(ex.Message)
                End If
            End Try
        Next

        If Not OpenPresentation Is Nothing Then
            For n As Integer = 1 To 50
                _PPLIB.Logging.LogMessageToFile( _
                    "Checking presentation " _
                    )
                Try

                    If Not EndOnMouse Then

                        'Even if initially the presentation is looped until stopped,
                        'we only want to run it once:
                        If OpenPresentation.SlideShowSettings.LoopUntilStopped Then
                            OpenPresentation.SlideShowSettings.LoopUntilStopped = MsoTriState.msoFalse
                        End If

                        ' Kiosk type keeps clicks from advancing slides, so the show runs on
                        ' timings alone.
                        If OpenPresentation.SlideShowSettings.ShowType <> PpSlideShowType.ppShowTypeKiosk Then
                            OpenPresentation.SlideShowSettings.ShowType = PpSlideShowType.ppShowTypeKiosk
                        End If


                        'Make the slides advance on their timings:
                        If OpenPresentation.SlideShowSettings.AdvanceMode <> PpSlideShowAdvanceMode.ppSlideShowUseSlideTimings Then
                            OpenPresentation.SlideShowSettings.AdvanceMode = PpSlideShowAdvanceMode.ppSlideShowUseSlideTimings
                        End If


                        'Check transition speed:
                        For i As Integer = 1 To OpenPresentation.Slides.Count
                            currentSlide = OpenPresentation.Slides(i)

                            If Not CBool(currentSlide.SlideShowTransition.AdvanceOnTime) Then
                                currentSlide.SlideShowTransition.AdvanceOnTime = MsoTriState.msoTrue
                            End If

                            ' Slides without a timing get 5 seconds, but only when there is more
                            ' than one slide. For example, a three-slide show with no timings
                            ' advances every 5 seconds, while a single slide keeps 0.
                            If currentSlide.SlideShowTransition.AdvanceTime = 0 _
                                AndAlso OpenPresentation.Slides.Count > 1 Then
                                currentSlide.SlideShowTransition.AdvanceTime = 5
                            End If
                        Next
                        Runtime.InteropServices.Marshal.ReleaseComObject(currentSlide)
                    End If

                    _PPLIB.Logging.LogMessageToFile("Presentation checked")

                    Exit For

                Catch ex As Exception
                    If n < 50 Then
                        Thread.Sleep(100)
                    Else
                        Throw New Exception(ex.Message)

                    End If
                End Try


            Next

        End If

    End Function

    ''' <summary>
    ''' Runs the presentation's slide show in a loop, activates it, resumes it if paused and brings
    ''' its PowerPoint window to the front. The whole sequence, Run included, is retried up to 50
    ''' times, 100 ms apart, and the resulting window is returned.
    ''' </summary>
    Private Function StartPowerPointSlideShow( _
        ByVal p As PP.Presentation) As PP.SlideShowWindow

        Try

            Dim WN As PP.SlideShowWindow

            For n As Integer = 1 To 50
                Try
                    _PPLIB.Logging.LogMessageToFile( _
                        "Starting slideshow ")
                    ' Looping is switched on here, after OpenPresentation's checks, so the show
                    ' repeats until EndScreenSaver exits it.
                    If p.SlideShowSettings.LoopUntilStopped <> MsoTriState.msoTrue Then
                        p.SlideShowSettings.LoopUntilStopped = MsoTriState.msoTrue
                    End If

                    p.Saved = MsoTriState.msoTrue

                    WN = p.SlideShowSettings.Run
                    System.Windows.Forms.Application.DoEvents()
                    _PPLIB.Logging.LogMessageToFile( _
                        "Checking slideshow ")

                    ' With EndOnMouse the pointer is hidden for the whole show.
                    If EndOnMouse Then
                        If WN.View.PointerType <> PpSlideShowPointerType.ppSlideShowPointerAlwaysHidden Then
                            WN.View.PointerType = PpSlideShowPointerType.ppSlideShowPointerAlwaysHidden
                        End If
                    End If

                    ' The nested Try blocks let activation fail quietly without retrying the whole
                    ' start.
                    Try
                        If _PPT.SlideShowWindows.Count > 0 Then
                            Try
                                WN.Activate()
                                If WN.View.State = PpSlideShowState.ppSlideShowPaused Then

                                    WN.View.State = PpSlideShowState.ppSlideShowRunning

                                End If
                            Catch

                            End Try
                        End If
                    Catch

                    End Try

                    System.Windows.Forms.Application.DoEvents()
                    ' The window is matched by the file name of the presentation that is actually
                    ' running.
                    BringPowerPointToFront(WN.Presentation.FullName)
                    System.Windows.Forms.Application.DoEvents()

                    _PPLIB.Logging.LogMessageToFile( _
                        "Slideshow checked ")

                    Exit For

                Catch ex As Exception
                    If n < 50 Then
                        Thread.Sleep(100)
                    Else
                        Throw New Exception(ex.Message)
                    End If
                End Try

            Next

            StartPowerPointSlideShow = WN
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Brings to the front every POWERPNT process whose main window title contains the file name.
    ''' It then activates the first slide show window and resumes it if paused. The title is matched
    ''' in four forms, from strict to loose; for C:\Shows\news.pptx these are "[news.pptx", "[news",
    ''' "news.pptx" and "news". Every error is swallowed.
    ''' </summary>
    Private Sub BringPowerPointToFront(ByVal filename As String)
        Try
            Dim p As Process
            Dim Handle As Long
            Dim Found As Boolean = False

            filename = Path.GetFileName(filename)

            ' Found is reset for each process, so several matching windows are each brought
            ' forward in turn, and the last one ends on top.
            For Each p In Process.GetProcesses
                Found = False
                If p.MainWindowTitle.Length > 0 Then
                    If p.ProcessName = "POWERPNT" Then
                        Dim NameWithoutExt As String = Path.GetFileNameWithoutExtension(filename)

                        If p.MainWindowTitle.Contains("[" & filename) Then
                            Found = True
                        ElseIf p.MainWindowTitle.Contains("[" & NameWithoutExt) Then
                            Found = True
                        ElseIf p.MainWindowTitle.Contains(filename) Then
                            Found = True
                        ElseIf p.MainWindowTitle.Contains(NameWithoutExt) Then
                            Found = True
                        End If

                        If Found Then

                            FindWindowString( _
                                 Nothing, _
                                 p.MainWindowTitle _
                                 )
                            ' The handle comes from the process, not from FindWindowString, whose
                            ' result is dropped. A handle of 0 is skipped.
                            Handle = p.MainWindowHandle.ToInt32
                            If Handle > 0 Then
                                Handle = SetForegroundWindow(Handle)
                            End If

                        End If
                    End If
                End If
            Next
            Try
                If _PPT.SlideShowWindows.Count > 0 Then
                    Try
                        _PPT.SlideShowWindows( _
                            1 _
                            ).Activate()
                        If _PPT.SlideShowWindows( _
                            1 _
                            ).View.State = PpSlideShowState.ppSlideShowPaused Then

                            _PPT.SlideShowWindows( _
                                1 _
                                ).View.State = PpSlideShowState.ppSlideShowRunning

                        End If
                    Catch ex As Exception

                    End Try
                End If
            Catch

            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Quits PowerPoint and drops the .NET wrappers of its COM objects so the PowerPoint process
    ''' can end. Garbage collection and finalizer waits run both before and after the explicit
    ''' releases, because a wrapper that is no longer referenced releases its COM object only when
    ''' it is finalized. Every step has its own Try, so one failure does not skip the rest.
    ''' _PowerPointRunning is always cleared, so the next full start creates a new application.
    ''' </summary>
    Private Sub StopPowerPoint()
        Try

            'Stop the PowerPoint application by calling its exit method.
            _PPLIB.Logging.LogMessageToFile("Stop PowerPoint")
            If 1 = 1 Then
                Try
                    Try
                        _PPT.Quit()
                    Catch

                    End Try
                    Try
                        System.Windows.Forms.Application.DoEvents()
                    Catch

                    End Try

                    Try
                        System.GC.Collect()
                    Catch

                    End Try
                    Try
                        System.GC.WaitForPendingFinalizers()
                    Catch

                    End Try

                    'Garbage collection of all used COM objects:
                    Try
                        System.Windows.Forms.Application.DoEvents()
                    Catch

                    End Try
                    Try
                        System.GC.Collect()
                    Catch

                    End Try
                    Try
                        System.GC.WaitForPendingFinalizers()
                    Catch

                    End Try
                    ' Released from child to parent: slide show window, then presentation, then
                    ' the application.
                    Try
                        If Not _SS Is Nothing Then
                            Runtime.InteropServices.Marshal.ReleaseComObject(_SS)
                        End If
                    Catch

                    End Try
                    Try
                        If Not _PP Is Nothing Then
                            Runtime.InteropServices.Marshal.ReleaseComObject(_PP)
                        End If
                    Catch

                    End Try
                    Try
                        If Not _PPT Is Nothing Then
                            Runtime.InteropServices.Marshal.ReleaseComObject(_PPT)
                        End If
                    Catch

                    End Try

                    Try
                        System.Windows.Forms.Application.DoEvents()
                    Catch

                    End Try
                    Try
                        System.GC.Collect()
                    Catch

                    End Try
                    Try
                        System.GC.WaitForPendingFinalizers()
                    Catch

                    End Try
                    Try
                        System.Windows.Forms.Application.DoEvents()
                    Catch

                    End Try
                    Try
                        System.GC.Collect()
                    Catch

                    End Try
                    Try
                        System.GC.WaitForPendingFinalizers()
                    Catch

                    End Try
                Catch ex As Exception
                    System.Threading.Thread.Sleep(100)
                End Try


            End If

        Catch ex As Exception

        Finally
            _PowerPointRunning = False
        End Try

    End Sub

    ''' <summary>
    ''' Parameterless form that ends everything, quits PowerPoint and exits the program; its
    ''' signature fits a ThreadStart delegate. On Error Resume Next keeps any error from reaching
    ''' the caller.
    ''' </summary>
    Public Sub EndScreenSaverThread()

        On Error Resume Next

        EndScreenSaver(True, True)
    End Sub
    Private Sub _PPT_PresentationClose(ByVal Pres As PP.Presentation) _
        Handles _PPT.PresentationClose
        _PPLIB.Logging.LogMessageToFile("PresentationClose")
    End Sub

    Private Sub _PPT_PresentationOpen(ByVal Pres As PP.Presentation) _
        Handles _PPT.PresentationOpen
        _PPLIB.Logging.LogMessageToFile("PresentationOpen")
    End Sub

    Private Sub _PPT_SlideShowBegin(ByVal Wn As SlideShowWindow) _
        Handles _PPT.SlideShowBegin
        _PPLIB.Logging.LogMessageToFile("Slideshow begin")
    End Sub

    ''' <summary>
    ''' Clearing _SS lets EndScreenSaver skip exiting a show that has already ended.
    ''' </summary>
    Private Sub _PPT_SlideShowEnd(ByVal Pres As PP.Presentation) _
        Handles _PPT.SlideShowEnd
        _PPLIB.Logging.LogMessageToFile("Slideshow end")
        _SS = Nothing
    End Sub

    ''' <summary>
    ''' Runs on a thread pool thread, since the timer has no synchronizing object. Any difference in
    ''' last-write time, earlier or later, counts as an update. For example, a snapshot of 10:00:00
    ''' and a file saved at 10:05:12 lead, at the next tick, to a 5-second wait and a restart. The
    ''' restart ends the show without quitting PowerPoint or exiting, then calls StartScreenSaver,
    ''' which takes a new snapshot and creates a new timer.
    ''' </summary>
    Private Sub _tmrScanForUpdates_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _tmrScanForUpdates.Elapsed
        Try
            If Not _PresentationInfo Is Nothing Then

                'When a change is detected, MessagePoint waits 5 more
                'seconds before restarting. This makes sure that the
                'file isn't currently open and updated by PowerPoint.

                Dim latestPresentationInfo As New FileInfo(_Presentation)

                _PPLIB.Logging.LogMessageToFile("_tmrScanForUpdates_Elapsed " & _PresentationInfo.LastWriteTimeUtc.ToString & " " & latestPresentationInfo.LastWriteTimeUtc.ToString)

                ' If the source has been removed, FileInfo reports a fixed default time instead of
                ' failing. That time also differs, so restarts are tried, and they fail in
                ' StartScreenSaver until the file is back.
                If latestPresentationInfo.LastWriteTimeUtc <> _PresentationInfo.LastWriteTimeUtc Then
                    Dim shownPresentationInfo As FileInfo = _PresentationInfo

                    Thread.Sleep(5000)

                    _PPLIB.Logging.LogMessageToFile("Update on presentation detected (UTC) " & latestPresentationInfo.LastWriteTimeUtc.ToString)

                    Try
                        ' A failed end is ignored so that the restart is still tried.
                        EndScreenSaver(False, False)
                    Catch ex As Exception
                    End Try

                    Try
                        StartScreenSaver()
                    Catch ex As Exception
                        ' The failure is logged, and the snapshot of the shown file and a scan
                        ' timer are kept, so the next tick tries the restart again.
                        _PPLIB.Logging.LogMessageToFile("Failed to restart the screensaver. " & ex.Message)
                        _PresentationInfo = shownPresentationInfo
                        If _tmrScanForUpdates Is Nothing Then _tmrScanForUpdates = New Timers.Timer(10000) With {.AutoReset = False}
                    End Try

                End If
            End If

        Catch ex As Exception
            _PPLIB.Logging.LogMessageToFile("Failed to scan for presentation updates. " & ex.Message)
        Finally
            If Not _tmrScanForUpdates Is Nothing Then
                ' After a restart, the timer started by StartScreenSaver is started again,
                ' which has no further effect.
                _tmrScanForUpdates.Start()
            End If

        End Try
    End Sub

    Private Sub _PPT_SlideShowNextSlide(ByVal Wn As SlideShowWindow) _
        Handles _PPT.SlideShowNextSlide
        _PPLIB.Logging.LogMessageToFile("PresentationNextSlide " & Wn.View.Slide.SlideNumber)
    End Sub

    ''' <summary>
    ''' Fires every 10 seconds on a pool thread, only in full mode. Errors, such as after PowerPoint
    ''' has quit, are ignored.
    ''' </summary>
    Private Sub _tmrBringToFront_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs) Handles _tmrBringToFront.Elapsed
        Try
            If _PPT.SlideShowWindows.Count > 0 Then

                ' Only the file name is passed, since window titles are matched by name and not by
                ' path.
                Dim name As String = Path.GetFileName(_PPT.SlideShowWindows(1).Presentation.FullName)

                SlideShowBringToFront(name)

            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Brings to the front the first PowerPoint or viewer process whose title holds the file name
    ''' in brackets. It then takes the first slide show window: it activates it, moves it past a
    ''' black start, resumes it and hides the pointer. On Error Resume Next skips any failing
    ''' statement and runs the rest.
    ''' </summary>
    Private Sub SlideShowBringToFront(ByVal name As String)


        On Error Resume Next

        _PPLIB.Logging.LogMessageToFile("SlideShowBringToFront " & name)

        Dim p As Process
        Dim Handle As Long
        Dim Found As Boolean = False

        For Each p In Process.GetProcesses
            If p.MainWindowTitle.Length > 0 Then

                If p.ProcessName = "POWERPNT" Or p.ProcessName = "POWERPNT.EXE" Or p.ProcessName = "PPTVIEW" Or p.ProcessName = "PPTVIEW.EXE" Then

                    Dim filename As String = name

                    ' Extensions are removed longest first: show.pptx becomes show, whereas
                    ' removing .ppt first would leave showx. Replace removes the text anywhere in
                    ' the name.
                    filename = filename.Replace(".pptx", "")
                    filename = filename.Replace(".ppsx", "")
                    filename = filename.Replace(".pptm", "")
                    filename = filename.Replace(".ppt", "")
                    filename = filename.Replace(".pps", "")

                    ' Matches "[show.pptx]" or, for a name with a PowerPoint extension, "[show]";
                    ' the first match ends the search.
                    If p.MainWindowTitle.Contains("[" & name & "]") Then
                        Found = True
                    ElseIf ((name.Contains(".ppt") Or name.Contains(".pps") Or name.Contains(".pptx") Or name.Contains(".ppsx") Or name.Contains(".pptm")) AndAlso p.MainWindowTitle.Contains("[" & filename & "]")) Then
                        Found = True
                    End If

                    If Found Then
                        FindWindow( _
                             Nothing, _
                             p.MainWindowTitle _
                             )
                        Handle = p.MainWindowHandle.ToInt32
                        If Handle > 0 Then
                            Handle = SetForegroundWindow(Handle)
                        End If

                        Exit For
                    End If

                End If
            End If
        Next

        If Not _PPT Is Nothing Then


            ' Only the first slide show window is handled, because the loop always leaves after
            ' one pass.
            For i As Integer = 1 To _PPT.SlideShowWindows.Count

                If _PPT.SlideShowWindows.Count > 0 Then
                    _PPT.SlideShowWindows(i).Activate()
                End If

                If _PPT.SlideShowWindows(i).View.CurrentShowPosition = 0 Then

                    'Sometimes PowerPoint shows just a black screen.
                    'When this happens, run one slide forward:

                    _PPLIB.Logging.LogMessageToFile("SlideShowBringToFront forcing next slide ")
                    _PPT.SlideShowWindows(i).View.Next()
                End If

                ' The pointer is hidden here whatever EndOnMouse says.
                _PPT.SlideShowWindows(i).View.State = PpSlideShowState.ppSlideShowRunning
                _PPT.SlideShowWindows(i).View.PointerType = PpSlideShowPointerType.ppSlideShowPointerAlwaysHidden


                Exit For
            Next
        End If


    End Sub

    ''' <summary>
    ''' Raised only because EnableRaisingEvents is set after the start, and it only logs.
    ''' </summary>
    Private Sub _Process_Exited(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Process.Exited

        On Error Resume Next

        _PPLIB.Logging.LogMessageToFile("Process exited")

    End Sub

    ''' <summary>
    ''' Kills every process named PPTVIEW, in any letter case, including ones this instance did not
    ''' start. On Error Resume Next skips processes that refuse or have already exited.
    ''' </summary>
    Private Sub KillAllViewerProcesses()

        On Error Resume Next

        For Each p As Process In Process.GetProcesses
            If p.ProcessName.ToUpper = "PPTVIEW" Then
                _PPLIB.Logging.LogMessageToFile("Process " & p.ProcessName & _
                    " killed. ")
                p.Kill()
            End If
        Next

    End Sub

    ''' <summary>
    ''' AsFullPowerPoint drives PowerPoint through COM, AsPowerPointViewer runs pptview.exe with /s,
    ''' and AsProcess opens the file through its shell association.
    ''' </summary>
    Enum enumStartMode
        AsFullPowerPoint = 0
        AsPowerPointViewer = 1
        AsProcess = 2
    End Enum

    ''' <summary>
    ''' Watchdog run on a background thread by EndScreenSaver: after 60 seconds, End stops the whole
    ''' program unless the thread was aborted first.
    ''' </summary>
    Friend Class FinalTerminate
        Friend Sub Terminate()
            System.Threading.Thread.Sleep(60000)

            End
        End Sub
    End Class
End Class
