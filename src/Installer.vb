''' <summary>
''' Runs as an installer component that prepares a shared settings file and may launch a screen
''' saver file. After installation, AfterInstall waits, builds the settings.ini path under the
''' common application data folder and passes it to SetSecurity, which creates the file if needed
''' and gives the Everyone account full control of it. After commit, the Committed handler looks for
''' MP20std.SCR in the syswow64 and system32 folders under the Windows directory and starts it with
''' /c when the UI level allows. Every exception in these handlers is caught and discarded, so none
''' of them can fail the installation.
''' </summary>
<System.ComponentModel.RunInstaller(True)> Public Class Installer
    Inherits System.Configuration.Install.Installer

#Region " Component Designer generated code "

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Installer_AfterInstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles Me.AfterInstall
        Try

            ' Blocks the installer thread for 3000 ms before the settings file is touched.
            System.Threading.Thread.Sleep(3000)
            Dim filename As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ValneRio\settings.ini"
            SetSecurity(True, filename)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetSecurity(ByVal CreateFile As Boolean, ByVal filename As String)
        Try

            If CreateFile Then
                ' Creates an empty file only when none exists, so an existing file keeps its
                ' contents. The parent folder is not created here; if it is missing the write
                ' throws and the Catch skips the access change as well.
                If Not IO.File.Exists(filename) Then My.Computer.FileSystem.WriteAllText(filename, "", True)
            End If

            If IO.File.Exists(filename) Then
                Dim FileSec As System.Security.AccessControl.FileSecurity = System.IO.File.GetAccessControl(filename)
                ' Adds an Allow rule for Everyone with FullControl to the file's current ACL; it
                ' has no effect until SetAccessControl writes the ACL back.
                FileSec.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule("Everyone", System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Allow))
                System.IO.File.SetAccessControl(filename, FileSec)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Installer_Committed(ByVal sender As System.Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles MyBase.Committed
        Try
            ' Takes the parent of the System folder, e.g. C:\Windows\System32 gives C:\Windows, so
            ' the system32 and syswow64 paths can both be built from it.
            Dim WinDir As String = IO.Path.GetDirectoryName(Environment.GetFolderPath(Environment.SpecialFolder.System))
            Dim file As String = "MP20std.SCR"
            Dim fileNative64 As String = IO.Path.Combine(WinDir, "system32" & IO.Path.DirectorySeparatorChar & file)
            Dim fileNative32 As String = IO.Path.Combine(WinDir, "syswow64" & IO.Path.DirectorySeparatorChar & file)
            Try
                ' A missing UILevel converts to 0 and skips the launch, while a non-numeric one
                ' throws and is swallowed; e.g. 5 launches and 2 does not.
                If CInt(Me.Context.Parameters("UILevel")) > 3 Then
                    ' The syswow64 copy is tried first; the system32 copy is started only when the
                    ' syswow64 one does not exist.
                    If IO.File.Exists(fileNative32) Then
                        Process.Start(fileNative32, "/c")
                    ElseIf IO.File.Exists(fileNative64) Then
                        Process.Start(fileNative64, "/c")
                    End If
                End If
            Catch ex As Exception
            End Try
        Catch
        End Try
    End Sub


End Class
