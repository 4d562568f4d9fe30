' Reads one setting's raw text from the given configuration file, looking only in the userSettings
' section that matches the running assembly's name, and returns Nothing whenever the section, key
' or file can't be used.
Imports System.Configuration

Public Module Functions
    Public Function ReadAppSetting(ByVal configfile As String, ByVal Key As String) As String
        Try
            'First, define a new ExeConfigurationFileMap and set its ExeConfigFileName
            Dim objFileMap As New ExeConfigurationFileMap With {.ExeConfigFilename = configfile}
            'Next, open the requested configuration file
            Dim objConfig As Configuration = ConfigurationManager.OpenMappedExeConfiguration(objFileMap, ConfigurationUserLevel.None)
            Dim strsection As String = ""
            ' The name is upper-cased so the match ignores case, e.g. "mp20pro" selects the Pro
            ' section; any other name leaves strsection empty.
            Select Case My.Application.Info.AssemblyName.ToUpper
                Case "MP20STD"
                    strsection = "userSettings/ValneRio.MessagePoint.MP20Std.My.MySettings"
                Case "MP20PRO"
                    strsection = "userSettings/ValneRio.MessagePoint.MP20Pro.My.MySettings"
                Case "MP20ENT"
                    strsection = "userSettings/ValneRio.MessagePoint.MP20Ent.My.MySettings"
            End Select
            If strsection <> "" Then
                Dim environmentSettings As ClientSettingsSection = DirectCast(objConfig.GetSection(strsection), ClientSettingsSection)
                ' A key absent from the section yields Nothing instead of an exception.
                If environmentSettings.Settings.Get(Key) Is Nothing Then
                    Return Nothing
                Else
                    ' InnerText returns the value element's text as a string, with no type
                    ' conversion.
                    Return environmentSettings.Settings.Get(Key).Value.ValueXml.InnerText
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Every failure ends here as Nothing, including a section missing from the file, which
            ' makes the Settings access above throw.
            Return Nothing
        End Try
    End Function
End Module
