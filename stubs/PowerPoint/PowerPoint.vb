' Stand-in for PowerPoint's object model (Microsoft.Office.Interop.PowerPoint, and
' Microsoft.Office.Core's MsoTriState): the interop assembly is not served and there is no COM.
' It holds presentations and slide shows in memory and raises the application's events where
' those things happen; it shows nothing. Only the members that MessagePoint calls are here.
Imports System.IO
Imports System.IO.Compression
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoTrue = -1
    End Enum
End Namespace

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpWindowState
        ppWindowMinimized = 2
    End Enum

    Public Enum PpSlideShowType
        ppShowTypeKiosk = 3
    End Enum

    Public Enum PpSlideShowAdvanceMode
        ppSlideShowUseSlideTimings = 2
    End Enum

    Public Enum PpSlideShowPointerType
        ppSlideShowPointerAlwaysHidden = 3
    End Enum

    Public Enum PpSlideShowState
        ppSlideShowRunning = 1
        ppSlideShowPaused = 2
    End Enum

    Public Class Application
        Public Event PresentationOpen(ByVal Pres As Presentation)
        Public Event PresentationClose(ByVal Pres As Presentation)
        Public Event SlideShowBegin(ByVal Wn As SlideShowWindow)
        Public Event SlideShowNextSlide(ByVal Wn As SlideShowWindow)
        Public Event SlideShowEnd(ByVal Pres As Presentation)

        ''' <summary>
        ''' Fixed here; PowerPoint reports the version that is installed.
        ''' </summary>
        Public ReadOnly Property Version As String = "15.0"
        Public Property ShowWindowsInTaskbar As MsoTriState = MsoTriState.msoTrue
        Public Property Visible As MsoTriState
        Public Property WindowState As PpWindowState
        Public ReadOnly Property Presentations As Presentations
        Public ReadOnly Property SlideShowWindows As New SlideShowWindows

        Public Sub New()
            Presentations = New Presentations(Me)
        End Sub

        ''' <summary>
        ''' Closes every presentation, which ends their slide shows.
        ''' </summary>
        Public Sub Quit()
            While Presentations.Count > 0
                Presentations(1).Close()
            End While
        End Sub

        Friend Sub OnPresentationOpen(ByVal pres As Presentation)
            RaiseEvent PresentationOpen(pres)
        End Sub

        Friend Sub OnPresentationClose(ByVal pres As Presentation)
            RaiseEvent PresentationClose(pres)
        End Sub

        Friend Sub OnSlideShowBegin(ByVal wn As SlideShowWindow)
            RaiseEvent SlideShowBegin(wn)
        End Sub

        Friend Sub OnSlideShowNextSlide(ByVal wn As SlideShowWindow)
            RaiseEvent SlideShowNextSlide(wn)
        End Sub

        Friend Sub OnSlideShowEnd(ByVal pres As Presentation)
            RaiseEvent SlideShowEnd(pres)
        End Sub
    End Class

    Public Class Presentations
        Inherits OneBasedList(Of Presentation)
        Private ReadOnly _Application As Application

        Friend Sub New(ByVal application As Application)
            _Application = application
        End Sub

        ''' <summary>
        ''' Opens a file that exists; a .pptx gives one slide for each slide part it holds.
        ''' </summary>
        Public Function Open(ByVal FileName As String, ByVal [ReadOnly] As MsoTriState, ByVal Untitled As MsoTriState, ByVal WithWindow As MsoTriState) As Presentation
            ' A missing file throws FileNotFoundException here, where PowerPoint's interop raises
            ' a COMException. ReadOnly, Untitled and WithWindow are ignored, so FullName is always
            ' the file's full path even where PowerPoint would open an untitled copy.
            If Not File.Exists(FileName) Then Throw New FileNotFoundException("PowerPoint can't open the file.", FileName)
            Dim slideCount As Integer = 0
            Try
                Using zip As New ZipArchive(File.OpenRead(FileName))
                    slideCount = zip.Entries.Where(Function(entry) entry.FullName Like "ppt/slides/slide*.xml").Count()
                End Using
            Catch ex As InvalidDataException
            End Try
            Dim pres As New Presentation(_Application, Path.GetFullPath(FileName), slideCount)
            Items.Add(pres)
            _Application.OnPresentationOpen(pres)
            Return pres
        End Function
    End Class

    Public Class Presentation
        Friend ReadOnly Application As Application
        Public ReadOnly Property FullName As String
        Public Property Saved As MsoTriState = MsoTriState.msoTrue
        Public ReadOnly Property Slides As New Slides
        Public ReadOnly Property SlideShowSettings As SlideShowSettings

        Friend Sub New(ByVal application As Application, ByVal fullName As String, ByVal slideCount As Integer)
            Me.Application = application
            Me.FullName = fullName
            For i As Integer = 1 To slideCount
                Slides.Items.Add(New Slide(i))
            Next
            SlideShowSettings = New SlideShowSettings(Me)
        End Sub

        Public Sub Close()
            For Each wn As SlideShowWindow In Application.SlideShowWindows.Items.ToArray()
                If wn.Presentation Is Me Then wn.View.Exit()
            Next
            Application.Presentations.Items.Remove(Me)
            Application.OnPresentationClose(Me)
        End Sub
    End Class

    Public Class SlideShowSettings
        Private ReadOnly _Presentation As Presentation
        Public Property LoopUntilStopped As MsoTriState
        Public Property ShowType As PpSlideShowType
        Public Property AdvanceMode As PpSlideShowAdvanceMode

        Friend Sub New(ByVal presentation As Presentation)
            _Presentation = presentation
        End Sub

        ''' <summary>
        ''' This only adds the window and raises SlideShowBegin. ShowType, AdvanceMode and each
        ''' slide's AdvanceTime have no effect, so slides move only when Next is called, unlike
        ''' PowerPoint, which advances on slide timings.
        ''' </summary>
        Public Function Run() As SlideShowWindow
            Dim wn As New SlideShowWindow(_Presentation)
            _Presentation.Application.SlideShowWindows.Items.Add(wn)
            _Presentation.Application.OnSlideShowBegin(wn)
            Return wn
        End Function
    End Class

    Public Class Slides
        Inherits OneBasedList(Of Slide)
    End Class

    Public Class Slide
        Public ReadOnly Property SlideNumber As Integer
        Public ReadOnly Property SlideShowTransition As New SlideShowTransition

        Friend Sub New(ByVal slideNumber As Integer)
            Me.SlideNumber = slideNumber
        End Sub
    End Class

    Public Class SlideShowTransition
        Public Property AdvanceOnTime As MsoTriState
        Public Property AdvanceTime As Single
    End Class

    Public Class SlideShowWindows
        Inherits OneBasedList(Of SlideShowWindow)
    End Class

    ''' <summary>
    ''' PowerPoint's collections count from 1.
    ''' </summary>
    Public MustInherit Class OneBasedList(Of T)
        Friend ReadOnly Items As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return Items(index - 1)
            End Get
        End Property
    End Class

    Public Class SlideShowWindow
        Public ReadOnly Property Presentation As Presentation
        Public ReadOnly Property View As SlideShowView

        Friend Sub New(ByVal presentation As Presentation)
            Me.Presentation = presentation
            View = New SlideShowView(Me)
        End Sub

        ''' <summary>
        ''' There is no window to bring to the front here.
        ''' </summary>
        Public Sub Activate()
        End Sub
    End Class

    Public Class SlideShowView
        Private ReadOnly _Window As SlideShowWindow
        Public Property PointerType As PpSlideShowPointerType
        Public Property State As PpSlideShowState = PpSlideShowState.ppSlideShowRunning
        Public Property CurrentShowPosition As Integer

        Friend Sub New(ByVal window As SlideShowWindow)
            _Window = window
            CurrentShowPosition = Math.Min(1, window.Presentation.Slides.Count)
        End Sub

        Public ReadOnly Property Slide As Slide
            Get
                Return _Window.Presentation.Slides(CurrentShowPosition)
            End Get
        End Property

        ''' <summary>
        ''' Goes to the next slide; after the last one the show starts again when it loops and
        ''' ends when it does not.
        ''' </summary>
        Public Sub [Next]()
            Dim pres As Presentation = _Window.Presentation
            If CurrentShowPosition < pres.Slides.Count Then
                CurrentShowPosition += 1
            ElseIf pres.SlideShowSettings.LoopUntilStopped = MsoTriState.msoTrue AndAlso pres.Slides.Count > 0 Then
                CurrentShowPosition = 1
            Else
                [Exit]()
                Return
            End If
            pres.Application.OnSlideShowNextSlide(_Window)
        End Sub

        Public Sub [Exit]()
            Dim app As Application = _Window.Presentation.Application
            If app.SlideShowWindows.Items.Remove(_Window) Then app.OnSlideShowEnd(_Window.Presentation)
        End Sub
    End Class

End Namespace
