' Reads and writes settings in one INI file under the machine-wide common application data folder,
' through the ANSI Windows profile-string API. ReadIni and WriteIni each build the same path
' themselves and share no other state. A missing value comes back as Nothing, and WriteIni retries
' a failed write once before raising the error.
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Permissions
Imports ValneRio.Library
Imports System.Runtime.InteropServices

Friend Module modini
#Region "Entree en uittree in CommonAppdata files"
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Function ReadIni(ByRef Section As String, ByRef Key As String) As String
        Dim strFile As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ValneRio" & "\MessagePoint.INI"
        If strFile.Length > 0 Then
            ' A 255-space buffer receives the value; the API stops before the last character to
            ' leave room for its terminator, so longer values come back truncated.
            Dim sSpaces As String = Space$(255)
            Dim nSize As Integer = GetPrivateProfileString(Section, Key, "", sSpaces, 255, strFile)
            ' A zero count is treated as False, and happens for a missing key and for an empty
            ' value alike, because the default passed is "".
            If nSize Then
                ' The API returns how many characters it copied, so Left cuts off the unused
                ' padding.
                Return Microsoft.VisualBasic.Left$(sSpaces, nSize)
            Else
                Return Nothing
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' A Nothing Key deletes the section, and a Nothing Value deletes the key. A failed write,
    ''' which the API reports as a zero return, is retried once and then raised.
    ''' </summary>
    Public Sub WriteIni(ByRef Section As String, ByRef Key As String, ByRef Value As String)
        Dim strFile As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\ValneRio" & "\MessagePoint.INI"
        If strFile.Length > 0 Then
            ' A zero return is turned into a Win32Exception so that this handler sends it on to
            ' the single retry at Fout.
            On Error GoTo Fout
            If WritePrivateProfileString(Section, Key, Value, strFile) = 0 Then Throw New System.ComponentModel.Win32Exception()
            Exit Sub
Fout:
            ' From here on, a failed retry jumps to Fout2 rather than looping back to Fout.
            On Error GoTo Fout2
            If strFile.Length <= 0 Then Exit Sub
            If WritePrivateProfileString(Section, Key, Value, strFile) = 0 Then Throw New System.ComponentModel.Win32Exception()
            Exit Sub
Fout2:
            ' Raises the error again with the number and description from the second attempt.
            Err.Raise(Err.Number, , Err.Description)
        End If
    End Sub
#End Region 'Entree en uittree in COMMONTAPPDATA files"

End Module
