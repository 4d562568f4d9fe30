<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucOptionsSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelPresentation = New System.Windows.Forms.Label()
        Me.LabelGeneral = New System.Windows.Forms.Label()
        Me.TextBoxPresentation = New System.Windows.Forms.TextBox()
        Me.ButtonBrowsePresentation = New System.Windows.Forms.Button()
        Me.LabelEnding = New System.Windows.Forms.Label()
        Me.LabelStartMode = New System.Windows.Forms.Label()
        Me.RadioButtonAsPowerPointViewer = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAsFullPowerPoint = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAsProcess = New System.Windows.Forms.RadioButton()
        Me.CheckBoxTerminateOnKeyboard = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTerminateOnMouse = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LabelPresentation
        '
        Me.LabelPresentation.AutoSize = True
        Me.LabelPresentation.Location = New System.Drawing.Point(11, 36)
        Me.LabelPresentation.Name = "LabelPresentation"
        Me.LabelPresentation.Size = New System.Drawing.Size(69, 13)
        Me.LabelPresentation.TabIndex = 12
        Me.LabelPresentation.Text = "Presentation:"
        '
        'LabelGeneral
        '
        Me.LabelGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.LabelGeneral.Location = New System.Drawing.Point(7, 7)
        Me.LabelGeneral.Name = "LabelGeneral"
        Me.LabelGeneral.Size = New System.Drawing.Size(614, 17)
        Me.LabelGeneral.TabIndex = 9
        Me.LabelGeneral.Text = "Screen saver presentation"
        Me.LabelGeneral.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxPresentation
        '
        Me.TextBoxPresentation.Location = New System.Drawing.Point(86, 33)
        Me.TextBoxPresentation.Name = "TextBoxPresentation"
        Me.TextBoxPresentation.Size = New System.Drawing.Size(423, 20)
        Me.TextBoxPresentation.TabIndex = 0
        '
        'ButtonBrowsePresentation
        '
        Me.ButtonBrowsePresentation.Location = New System.Drawing.Point(515, 31)
        Me.ButtonBrowsePresentation.Name = "ButtonBrowsePresentation"
        Me.ButtonBrowsePresentation.Size = New System.Drawing.Size(102, 23)
        Me.ButtonBrowsePresentation.TabIndex = 1
        Me.ButtonBrowsePresentation.Text = "Browse"
        Me.ButtonBrowsePresentation.UseVisualStyleBackColor = True
        '
        'LabelEnding
        '
        Me.LabelEnding.BackColor = System.Drawing.SystemColors.Control
        Me.LabelEnding.Location = New System.Drawing.Point(7, 67)
        Me.LabelEnding.Name = "LabelEnding"
        Me.LabelEnding.Size = New System.Drawing.Size(614, 17)
        Me.LabelEnding.TabIndex = 15
        Me.LabelEnding.Text = "End screen saver"
        Me.LabelEnding.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelStartMode
        '
        Me.LabelStartMode.BackColor = System.Drawing.SystemColors.Control
        Me.LabelStartMode.Location = New System.Drawing.Point(7, 146)
        Me.LabelStartMode.Name = "LabelStartMode"
        Me.LabelStartMode.Size = New System.Drawing.Size(614, 17)
        Me.LabelStartMode.TabIndex = 17
        Me.LabelStartMode.Text = "Run presentation"
        Me.LabelStartMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButtonAsPowerPointViewer
        '
        Me.RadioButtonAsPowerPointViewer.AutoSize = True
        Me.RadioButtonAsPowerPointViewer.Location = New System.Drawing.Point(14, 195)
        Me.RadioButtonAsPowerPointViewer.Name = "RadioButtonAsPowerPointViewer"
        Me.RadioButtonAsPowerPointViewer.Size = New System.Drawing.Size(235, 17)
        Me.RadioButtonAsPowerPointViewer.TabIndex = 5
        Me.RadioButtonAsPowerPointViewer.Text = "As Microsoft PowerPoint viewer presentation"
        Me.RadioButtonAsPowerPointViewer.UseVisualStyleBackColor = True
        '
        'RadioButtonAsFullPowerPoint
        '
        Me.RadioButtonAsFullPowerPoint.AutoSize = True
        Me.RadioButtonAsFullPowerPoint.Checked = True
        Me.RadioButtonAsFullPowerPoint.Location = New System.Drawing.Point(14, 172)
        Me.RadioButtonAsFullPowerPoint.Name = "RadioButtonAsFullPowerPoint"
        Me.RadioButtonAsFullPowerPoint.Size = New System.Drawing.Size(217, 17)
        Me.RadioButtonAsFullPowerPoint.TabIndex = 4
        Me.RadioButtonAsFullPowerPoint.TabStop = True
        Me.RadioButtonAsFullPowerPoint.Text = "As full Microsoft PowerPoint presentation"
        Me.RadioButtonAsFullPowerPoint.UseVisualStyleBackColor = True
        '
        'RadioButtonAsProcess
        '
        Me.RadioButtonAsProcess.AutoSize = True
        Me.RadioButtonAsProcess.Location = New System.Drawing.Point(14, 218)
        Me.RadioButtonAsProcess.Name = "RadioButtonAsProcess"
        Me.RadioButtonAsProcess.Size = New System.Drawing.Size(77, 17)
        Me.RadioButtonAsProcess.TabIndex = 6
        Me.RadioButtonAsProcess.Text = "As process"
        Me.RadioButtonAsProcess.UseVisualStyleBackColor = True
        Me.RadioButtonAsProcess.Visible = False
        '
        'CheckBoxTerminateOnKeyboard
        '
        Me.CheckBoxTerminateOnKeyboard.AutoSize = True
        Me.CheckBoxTerminateOnKeyboard.Checked = True
        Me.CheckBoxTerminateOnKeyboard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTerminateOnKeyboard.Location = New System.Drawing.Point(14, 93)
        Me.CheckBoxTerminateOnKeyboard.Name = "CheckBoxTerminateOnKeyboard"
        Me.CheckBoxTerminateOnKeyboard.Size = New System.Drawing.Size(167, 17)
        Me.CheckBoxTerminateOnKeyboard.TabIndex = 2
        Me.CheckBoxTerminateOnKeyboard.Text = "Terminate on keyboard action"
        Me.CheckBoxTerminateOnKeyboard.UseVisualStyleBackColor = True
        '
        'CheckBoxTerminateOnMouse
        '
        Me.CheckBoxTerminateOnMouse.AutoSize = True
        Me.CheckBoxTerminateOnMouse.Checked = True
        Me.CheckBoxTerminateOnMouse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTerminateOnMouse.Location = New System.Drawing.Point(14, 116)
        Me.CheckBoxTerminateOnMouse.Name = "CheckBoxTerminateOnMouse"
        Me.CheckBoxTerminateOnMouse.Size = New System.Drawing.Size(151, 17)
        Me.CheckBoxTerminateOnMouse.TabIndex = 3
        Me.CheckBoxTerminateOnMouse.Text = "Terminate on mouse move"
        Me.CheckBoxTerminateOnMouse.UseVisualStyleBackColor = True
        '
        'ucOptionsSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.CheckBoxTerminateOnMouse)
        Me.Controls.Add(Me.CheckBoxTerminateOnKeyboard)
        Me.Controls.Add(Me.RadioButtonAsProcess)
        Me.Controls.Add(Me.RadioButtonAsPowerPointViewer)
        Me.Controls.Add(Me.RadioButtonAsFullPowerPoint)
        Me.Controls.Add(Me.LabelStartMode)
        Me.Controls.Add(Me.LabelEnding)
        Me.Controls.Add(Me.ButtonBrowsePresentation)
        Me.Controls.Add(Me.TextBoxPresentation)
        Me.Controls.Add(Me.LabelPresentation)
        Me.Controls.Add(Me.LabelGeneral)
        Me.Name = "ucOptionsSettings"
        Me.Size = New System.Drawing.Size(626, 408)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelPresentation As System.Windows.Forms.Label
    Friend WithEvents LabelGeneral As System.Windows.Forms.Label
    Friend WithEvents TextBoxPresentation As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowsePresentation As System.Windows.Forms.Button
    Friend WithEvents LabelEnding As System.Windows.Forms.Label
    Friend WithEvents LabelStartMode As System.Windows.Forms.Label
    Friend WithEvents RadioButtonAsPowerPointViewer As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAsFullPowerPoint As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAsProcess As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxTerminateOnKeyboard As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTerminateOnMouse As System.Windows.Forms.CheckBox

End Class
