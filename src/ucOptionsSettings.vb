''' <summary>
''' A user control that holds a presentation path, two end-on-input flags and a start mode, with no
''' fields of its own: each property reads and writes the matching text box, check box or radio
''' button, so values set in code and values chosen by the user are one and the same state. The
''' browse button is the only way the control itself changes the path.
''' </summary>
Public Class ucOptionsSettings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Filter pairs run description then patterns; the first pair groups five extensions with
    ''' semicolons.
    ''' </summary>
    Private Const ccOpenFileDialogue As String = "Microsoft PowerPoint presentations|*.ppt;*.pps;*.pptx;*.ppsx;*.pptm|All Files|*.*"


    Public Property Presentation As String
        Get
            Return TextBoxPresentation.Text
        End Get
        Set(value As String)
            TextBoxPresentation.Text = value
        End Set
    End Property


    Public Property EndOnKeyboard As Boolean
        Get
            Return CheckBoxTerminateOnKeyboard.Checked
        End Get
        Set(value As Boolean)
            CheckBoxTerminateOnKeyboard.Checked = value
        End Set
    End Property

    Public Property EndOnMouse As Boolean
        Get
            Return CheckBoxTerminateOnMouse.Checked
        End Get
        Set(value As Boolean)
            CheckBoxTerminateOnMouse.Checked = value
        End Set
    End Property

    Public Property StartMode As MessagePoint.enumStartMode
        Get
            ' Any state other than the full-PowerPoint button being checked, including neither
            ' button checked, reads as the viewer mode.
            If RadioButtonAsFullPowerPoint.Checked Then
                Return MessagePoint.enumStartMode.AsFullPowerPoint
            Else
                Return MessagePoint.enumStartMode.AsPowerPointViewer
            End If
        End Get
        Set(value As MessagePoint.enumStartMode)
            ' Any value other than AsFullPowerPoint selects the viewer button.
            Select Case value
                Case MessagePoint.enumStartMode.AsFullPowerPoint
                    RadioButtonAsFullPowerPoint.Checked = True
                Case Else
                    RadioButtonAsPowerPointViewer.Checked = True
            End Select
        End Set
    End Property


    Private Sub ButtonBrowsePresentation_Click(sender As Object, e As System.EventArgs) Handles ButtonBrowsePresentation.Click
        Dim ctrlOpenFileDialog As New OpenFileDialog

        ctrlOpenFileDialog.Filter = ccOpenFileDialogue
        ' The current path seeds the dialog only when that file exists.
        If System.IO.File.Exists(Me.Presentation) Then
            ctrlOpenFileDialog.FileName = Me.Presentation
        End If
        If ctrlOpenFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Existence is checked again, so a nonexistent name chosen in the dialog leaves
            ' Presentation unchanged.
            If System.IO.File.Exists(ctrlOpenFileDialog.FileName) Then
                Me.Presentation = ctrlOpenFileDialog.FileName
            End If
        End If
        ctrlOpenFileDialog.Dispose()
    End Sub

    Private Sub ucOptionsSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
