' Stand-in for the maker's ValneRio.Library, which no registry serves. It writes a real log
' file, and its licence check always refuses: the product is not licensed and its trial is over.
Imports System.IO

Namespace ValneRio.Library

    Public Class Application
        Public Property Company As String = ""
        Public Property ProgramName As String = ""
        Public Property Version As String = ""
        Public ReadOnly Property Logging As Logging
        Public ReadOnly Property Licensing As New Licensing

        Public Sub New()
            Logging = New Logging(Me)
        End Sub
    End Class

    Public Class Logging
        Private Shared ReadOnly _Lock As New Object
        Private ReadOnly _Application As Application

        Public Property LogDeleteThreshold As Integer

        Friend Sub New(ByVal application As Application)
            _Application = application
        End Sub

        ''' <summary>
        ''' Appends a time-stamped line to LocalApplicationData/Company/ProgramName.log.
        ''' </summary>
        Public Sub LogMessageToFile(ByVal message As String)
            Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), _Application.Company)
            SyncLock _Lock
                Directory.CreateDirectory(folder)
                File.AppendAllText(Path.Combine(folder, _Application.ProgramName & ".log"),
                    Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & message & Environment.NewLine)
            End SyncLock
        End Sub
    End Class

    ''' <summary>
    ''' Always refuses: no key, setting, file or date makes it answer otherwise.
    ''' </summary>
    Public Class Licensing
        Public Property password As String
        Public Property ProductCode As String
        Public Property ProductName As String
        Public Property ProductVersion As String
        Public Property Language As String

        Public Function IsLicensed() As Boolean
            Return False
        End Function

        Public Function IsDemo() As Boolean
            Return False
        End Function

        Public Function DemoEndDate() As String
            Return Date.Today.AddDays(-1).ToShortDateString()
        End Function

        Public Sub ShowAbout(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer,
                             ByVal language As String, ByVal productName As String, ByVal programName As String, ByVal text As String,
                             ByVal option1 As Boolean, ByVal option2 As Boolean, ByVal option3 As Boolean, ByVal option4 As Boolean,
                             ByVal copyright As String)
            System.Windows.Forms.MessageBox.Show(productName & vbCrLf & copyright & vbCrLf & vbCrLf & "This product is not licensed.", programName)
        End Sub
    End Class

End Namespace
