''' <summary>
''' Shows the license state. SetInfo puts the demo end date into the trial option's text, may
''' disable the modify button depending on a registry value, and selects the option that matches
''' IsLicensed.
''' </summary>
Public Class ucOptionsLicense

    Private Sub ButtonModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModify.Click
        ' Opens the library's about dialog over this control's bounds, then SetInfo runs so any
        ' license change made there shows up.
        _PPLIB.Licensing.ShowAbout(Left, Top, Width, Height, "EN", _PPLIB.ProgramName, _PPLIB.ProgramName, "", False, False, False, False, My.Application.Info.Copyright)
        SetInfo()
    End Sub

    Sub SetInfo()
        Dim sReplacements As String
        Dim sString As String

        sString = "You can test this software until %d."
        sReplacements = _PPLIB.Licensing.DemoEndDate()
        sString = Replace(sString, "%d", sReplacements)
        RadioButtonTrialPeriod.Text = sString

        sString = "This product is licensed."
        RadioButtonLicensed.Text = sString

        ' Any error from the registry reads is swallowed, so the option below is still selected.
        Try
            If _PPLIB.ProgramName = "MessagePoint Standard edition" Then
                Dim RKey As String
                RKey = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & _PPLIB.Company & "\" & _PPLIB.ProgramName & "\", "cnfld", "")
                If RKey = "" Then
                    ' Falls back to the 32-bit registry view when the native path gives no value.
                    RKey = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Wow6432Node\" & _PPLIB.Company & "\" & _PPLIB.ProgramName & "\", "cnfld", "")
                End If
                If RKey <> "" Then
                    If RKey = "lbhersy9p" Then
                        ButtonModify.Enabled = False
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        If _PPLIB.Licensing.IsLicensed() Then
            RadioButtonLicensed.Select()
        Else
            RadioButtonTrialPeriod.Select()
        End If

    End Sub

End Class
