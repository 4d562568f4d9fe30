<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControlOptions = New System.Windows.Forms.TabControl()
        Me.TabPageSettings = New System.Windows.Forms.TabPage()
        Me.UcOptionsSettings = New ucOptionsSettings()
        Me.TabPageLicense = New System.Windows.Forms.TabPage()
        Me.UcOptionsLicense = New ucOptionsLicense()
        Me.TabPageAbout = New System.Windows.Forms.TabPage()
        Me.UcOptionsAbout = New ucOptionsAbout()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TabControlOptions.SuspendLayout()
        Me.TabPageSettings.SuspendLayout()
        Me.TabPageLicense.SuspendLayout()
        Me.TabPageAbout.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlOptions
        '
        Me.TabControlOptions.Controls.Add(Me.TabPageSettings)
        Me.TabControlOptions.Controls.Add(Me.TabPageLicense)
        Me.TabControlOptions.Controls.Add(Me.TabPageAbout)
        Me.TabControlOptions.Location = New System.Drawing.Point(12, 12)
        Me.TabControlOptions.Name = "TabControlOptions"
        Me.TabControlOptions.SelectedIndex = 0
        Me.TabControlOptions.Size = New System.Drawing.Size(642, 440)
        Me.TabControlOptions.TabIndex = 0
        '
        'TabPageSettings
        '
        Me.TabPageSettings.Controls.Add(Me.UcOptionsSettings)
        Me.TabPageSettings.Name = "TabPageSettings"
        Me.TabPageSettings.Text = "Settings"
        '
        'UcOptionsSettings
        '
        Me.UcOptionsSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcOptionsSettings.Name = "UcOptionsSettings"
        Me.UcOptionsSettings.TabIndex = 0
        '
        'TabPageLicense
        '
        Me.TabPageLicense.Controls.Add(Me.UcOptionsLicense)
        Me.TabPageLicense.Name = "TabPageLicense"
        Me.TabPageLicense.Text = "License"
        '
        'UcOptionsLicense
        '
        Me.UcOptionsLicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcOptionsLicense.Name = "UcOptionsLicense"
        Me.UcOptionsLicense.TabIndex = 0
        '
        'TabPageAbout
        '
        Me.TabPageAbout.Controls.Add(Me.UcOptionsAbout)
        Me.TabPageAbout.Name = "TabPageAbout"
        Me.TabPageAbout.Text = "About"
        '
        'UcOptionsAbout
        '
        Me.UcOptionsAbout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcOptionsAbout.Name = "UcOptionsAbout"
        Me.UcOptionsAbout.TabIndex = 0
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(498, 458)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(579, 458)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Cancel"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(666, 493)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TabControlOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TabControlOptions.ResumeLayout(False)
        Me.TabPageSettings.ResumeLayout(False)
        Me.TabPageLicense.ResumeLayout(False)
        Me.TabPageAbout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControlOptions As System.Windows.Forms.TabControl
    Friend WithEvents TabPageSettings As System.Windows.Forms.TabPage
    Friend WithEvents UcOptionsSettings As ucOptionsSettings
    Friend WithEvents TabPageLicense As System.Windows.Forms.TabPage
    Friend WithEvents UcOptionsLicense As ucOptionsLicense
    Friend WithEvents TabPageAbout As System.Windows.Forms.TabPage
    Friend WithEvents UcOptionsAbout As ucOptionsAbout
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
