<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucOptionsLicense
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
        Me.LabelAbout = New System.Windows.Forms.Label()
        Me.RadioButtonTrialPeriod = New System.Windows.Forms.RadioButton()
        Me.RadioButtonLicensed = New System.Windows.Forms.RadioButton()
        Me.ButtonModify = New System.Windows.Forms.Button()
        Me.LabelUsername = New System.Windows.Forms.Label()
        Me.TextBoxUsername = New System.Windows.Forms.TextBox()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.TextBoxPassword = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'LabelAbout
        '
        Me.LabelAbout.BackColor = System.Drawing.SystemColors.Control
        Me.LabelAbout.Location = New System.Drawing.Point(7, 7)
        Me.LabelAbout.Name = "LabelAbout"
        Me.LabelAbout.Size = New System.Drawing.Size(614, 17)
        Me.LabelAbout.TabIndex = 3
        Me.LabelAbout.Text = "License information"
        Me.LabelAbout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButtonTrialPeriod
        '
        Me.RadioButtonTrialPeriod.AutoSize = True
        Me.RadioButtonTrialPeriod.Enabled = False
        Me.RadioButtonTrialPeriod.Location = New System.Drawing.Point(11, 34)
        Me.RadioButtonTrialPeriod.Name = "RadioButtonTrialPeriod"
        Me.RadioButtonTrialPeriod.Size = New System.Drawing.Size(182, 17)
        Me.RadioButtonTrialPeriod.TabIndex = 0
        Me.RadioButtonTrialPeriod.TabStop = True
        Me.RadioButtonTrialPeriod.Text = "You can test this software till..."
        Me.RadioButtonTrialPeriod.UseVisualStyleBackColor = True
        '
        'RadioButtonLicensed
        '
        Me.RadioButtonLicensed.AutoSize = True
        Me.RadioButtonLicensed.Enabled = False
        Me.RadioButtonLicensed.Location = New System.Drawing.Point(11, 57)
        Me.RadioButtonLicensed.Name = "RadioButtonLicensed"
        Me.RadioButtonLicensed.Size = New System.Drawing.Size(148, 17)
        Me.RadioButtonLicensed.TabIndex = 2
        Me.RadioButtonLicensed.TabStop = True
        Me.RadioButtonLicensed.Text = "This product is licensed."
        Me.RadioButtonLicensed.UseVisualStyleBackColor = True
        '
        'ButtonModify
        '
        Me.ButtonModify.Location = New System.Drawing.Point(11, 101)
        Me.ButtonModify.Name = "ButtonModify"
        Me.ButtonModify.Size = New System.Drawing.Size(96, 26)
        Me.ButtonModify.TabIndex = 10
        Me.ButtonModify.Text = "Modify"
        '
        'LabelUsername
        '
        Me.LabelUsername.AutoSize = True
        Me.LabelUsername.Location = New System.Drawing.Point(8, 36)
        Me.LabelUsername.Name = "LabelUsername"
        Me.LabelUsername.Size = New System.Drawing.Size(61, 13)
        Me.LabelUsername.TabIndex = 11
        Me.LabelUsername.Text = "Username:"
        '
        'TextBoxUsername
        '
        Me.TextBoxUsername.Location = New System.Drawing.Point(105, 33)
        Me.TextBoxUsername.Name = "TextBoxUsername"
        Me.TextBoxUsername.Size = New System.Drawing.Size(260, 22)
        Me.TextBoxUsername.TabIndex = 12
        '
        'LabelPassword
        '
        Me.LabelPassword.AutoSize = True
        Me.LabelPassword.Location = New System.Drawing.Point(8, 64)
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Size = New System.Drawing.Size(59, 13)
        Me.LabelPassword.TabIndex = 13
        Me.LabelPassword.Text = "Password:"
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Location = New System.Drawing.Point(105, 61)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPassword.Size = New System.Drawing.Size(260, 22)
        Me.TextBoxPassword.TabIndex = 14
        '
        'ucOptionsLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.TextBoxPassword)
        Me.Controls.Add(Me.LabelPassword)
        Me.Controls.Add(Me.TextBoxUsername)
        Me.Controls.Add(Me.LabelUsername)
        Me.Controls.Add(Me.ButtonModify)
        Me.Controls.Add(Me.RadioButtonLicensed)
        Me.Controls.Add(Me.RadioButtonTrialPeriod)
        Me.Controls.Add(Me.LabelAbout)
        Me.Name = "ucOptionsLicense"
        Me.Size = New System.Drawing.Size(626, 408)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelAbout As System.Windows.Forms.Label
    Friend WithEvents RadioButtonTrialPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonLicensed As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonModify As System.Windows.Forms.Button
    Friend WithEvents LabelUsername As System.Windows.Forms.Label
    Friend WithEvents TextBoxUsername As System.Windows.Forms.TextBox
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents TextBoxPassword As System.Windows.Forms.TextBox

End Class
