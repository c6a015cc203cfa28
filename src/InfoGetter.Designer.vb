Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoGetter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BetaKeyText = New System.Windows.Forms.TextBox
        Me.UsernameText = New System.Windows.Forms.TextBox
        Me.UsernameLabel = New System.Windows.Forms.Label
        Me.BetaKeyLabel = New System.Windows.Forms.Label
        Me.ProceedButton = New System.Windows.Forms.Button
        Me.BetaInformationGroup = New System.Windows.Forms.GroupBox
        Me.SaveCheck = New System.Windows.Forms.CheckBox
        Me.ExitButton = New System.Windows.Forms.Button
        Me.ApplicationSettingsGroup = New System.Windows.Forms.GroupBox
        Me.FsaaCheck = New System.Windows.Forms.CheckBox
        Me.FullscreenCheck = New System.Windows.Forms.CheckBox
        Me.SlicesChooser = New System.Windows.Forms.NumericUpDown
        Me.StacksChooser = New System.Windows.Forms.NumericUpDown
        Me.SlicesLabel = New System.Windows.Forms.Label
        Me.RoundnessChooser = New System.Windows.Forms.NumericUpDown
        Me.StacksLabel = New System.Windows.Forms.Label
        Me.RoundnessLabel = New System.Windows.Forms.Label
        Me.InterpolationLabel = New System.Windows.Forms.Label
        Me.LinearChoice = New System.Windows.Forms.RadioButton
        Me.HermiteChoice = New System.Windows.Forms.RadioButton
        Me.BetaInformationGroup.SuspendLayout()
        Me.ApplicationSettingsGroup.SuspendLayout()
        CType(Me.SlicesChooser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StacksChooser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RoundnessChooser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BetaKeyText
        '
        Me.BetaKeyText.Location = New System.Drawing.Point(14, 85)
        Me.BetaKeyText.Name = "BetaKeyText"
        Me.BetaKeyText.Size = New System.Drawing.Size(267, 21)
        Me.BetaKeyText.TabIndex = 0
        Me.BetaKeyText.UseSystemPasswordChar = True
        '
        'UsernameText
        '
        Me.UsernameText.Location = New System.Drawing.Point(14, 36)
        Me.UsernameText.Name = "UsernameText"
        Me.UsernameText.Size = New System.Drawing.Size(267, 21)
        Me.UsernameText.TabIndex = 1
        '
        'UsernameLabel
        '
        Me.UsernameLabel.AutoSize = True
        Me.UsernameLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsernameLabel.Location = New System.Drawing.Point(11, 20)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(55, 13)
        Me.UsernameLabel.TabIndex = 2
        Me.UsernameLabel.Text = "Username"
        '
        'BetaKeyLabel
        '
        Me.BetaKeyLabel.AutoSize = True
        Me.BetaKeyLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BetaKeyLabel.Location = New System.Drawing.Point(11, 69)
        Me.BetaKeyLabel.Name = "BetaKeyLabel"
        Me.BetaKeyLabel.Size = New System.Drawing.Size(50, 13)
        Me.BetaKeyLabel.TabIndex = 3
        Me.BetaKeyLabel.Text = "Beta Key"
        '
        'ProceedButton
        '
        Me.ProceedButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ProceedButton.Location = New System.Drawing.Point(230, 326)
        Me.ProceedButton.Name = "ProceedButton"
        Me.ProceedButton.Size = New System.Drawing.Size(81, 23)
        Me.ProceedButton.TabIndex = 4
        Me.ProceedButton.Text = "Proceed"
        Me.ProceedButton.UseVisualStyleBackColor = True
        '
        'BetaInformationGroup
        '
        Me.BetaInformationGroup.Controls.Add(Me.BetaKeyText)
        Me.BetaInformationGroup.Controls.Add(Me.UsernameText)
        Me.BetaInformationGroup.Controls.Add(Me.UsernameLabel)
        Me.BetaInformationGroup.Controls.Add(Me.BetaKeyLabel)
        Me.BetaInformationGroup.Location = New System.Drawing.Point(12, 12)
        Me.BetaInformationGroup.Name = "BetaInformationGroup"
        Me.BetaInformationGroup.Size = New System.Drawing.Size(299, 124)
        Me.BetaInformationGroup.TabIndex = 5
        Me.BetaInformationGroup.TabStop = False
        Me.BetaInformationGroup.Text = "Beta Information"
        '
        'SaveCheck
        '
        Me.SaveCheck.AutoSize = True
        Me.SaveCheck.Checked = True
        Me.SaveCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SaveCheck.Location = New System.Drawing.Point(12, 326)
        Me.SaveCheck.Name = "SaveCheck"
        Me.SaveCheck.Size = New System.Drawing.Size(133, 17)
        Me.SaveCheck.TabIndex = 6
        Me.SaveCheck.Text = "Save on this computer"
        Me.SaveCheck.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ExitButton.Location = New System.Drawing.Point(166, 326)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(58, 23)
        Me.ExitButton.TabIndex = 7
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'ApplicationSettingsGroup
        '
        Me.ApplicationSettingsGroup.Controls.Add(Me.FsaaCheck)
        Me.ApplicationSettingsGroup.Controls.Add(Me.FullscreenCheck)
        Me.ApplicationSettingsGroup.Controls.Add(Me.SlicesChooser)
        Me.ApplicationSettingsGroup.Controls.Add(Me.StacksChooser)
        Me.ApplicationSettingsGroup.Controls.Add(Me.SlicesLabel)
        Me.ApplicationSettingsGroup.Controls.Add(Me.RoundnessChooser)
        Me.ApplicationSettingsGroup.Controls.Add(Me.StacksLabel)
        Me.ApplicationSettingsGroup.Controls.Add(Me.RoundnessLabel)
        Me.ApplicationSettingsGroup.Controls.Add(Me.InterpolationLabel)
        Me.ApplicationSettingsGroup.Controls.Add(Me.LinearChoice)
        Me.ApplicationSettingsGroup.Controls.Add(Me.HermiteChoice)
        Me.ApplicationSettingsGroup.Location = New System.Drawing.Point(12, 142)
        Me.ApplicationSettingsGroup.Name = "ApplicationSettingsGroup"
        Me.ApplicationSettingsGroup.Size = New System.Drawing.Size(298, 169)
        Me.ApplicationSettingsGroup.TabIndex = 8
        Me.ApplicationSettingsGroup.TabStop = False
        Me.ApplicationSettingsGroup.Text = "Application Settings"
        '
        'FsaaCheck
        '
        Me.FsaaCheck.AutoSize = True
        Me.FsaaCheck.Location = New System.Drawing.Point(161, 137)
        Me.FsaaCheck.Name = "FsaaCheck"
        Me.FsaaCheck.Size = New System.Drawing.Size(75, 17)
        Me.FsaaCheck.TabIndex = 4
        Me.FsaaCheck.Text = "FSAA (4x)"
        Me.FsaaCheck.UseVisualStyleBackColor = True
        '
        'FullscreenCheck
        '
        Me.FullscreenCheck.AutoSize = True
        Me.FullscreenCheck.Location = New System.Drawing.Point(14, 137)
        Me.FullscreenCheck.Name = "FullscreenCheck"
        Me.FullscreenCheck.Size = New System.Drawing.Size(133, 17)
        Me.FullscreenCheck.TabIndex = 4
        Me.FullscreenCheck.Text = "Fullscreen (1024x768)"
        Me.FullscreenCheck.UseVisualStyleBackColor = True
        '
        'SlicesChooser
        '
        Me.SlicesChooser.Increment = New Decimal(New Integer() {4, 0, 0, 0})
        Me.SlicesChooser.Location = New System.Drawing.Point(234, 100)
        Me.SlicesChooser.Maximum = New Decimal(New Integer() {96, 0, 0, 0})
        Me.SlicesChooser.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.SlicesChooser.Name = "SlicesChooser"
        Me.SlicesChooser.Size = New System.Drawing.Size(47, 21)
        Me.SlicesChooser.TabIndex = 3
        Me.SlicesChooser.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'StacksChooser
        '
        Me.StacksChooser.Increment = New Decimal(New Integer() {4, 0, 0, 0})
        Me.StacksChooser.Location = New System.Drawing.Point(97, 100)
        Me.StacksChooser.Maximum = New Decimal(New Integer() {96, 0, 0, 0})
        Me.StacksChooser.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.StacksChooser.Name = "StacksChooser"
        Me.StacksChooser.Size = New System.Drawing.Size(44, 21)
        Me.StacksChooser.TabIndex = 3
        Me.StacksChooser.Value = New Decimal(New Integer() {64, 0, 0, 0})
        '
        'SlicesLabel
        '
        Me.SlicesLabel.AutoSize = True
        Me.SlicesLabel.Location = New System.Drawing.Point(158, 102)
        Me.SlicesLabel.Name = "SlicesLabel"
        Me.SlicesLabel.Size = New System.Drawing.Size(70, 13)
        Me.SlicesLabel.TabIndex = 1
        Me.SlicesLabel.Text = "Sphere Slices"
        '
        'RoundnessChooser
        '
        Me.RoundnessChooser.DecimalPlaces = 2
        Me.RoundnessChooser.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.RoundnessChooser.Location = New System.Drawing.Point(97, 73)
        Me.RoundnessChooser.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RoundnessChooser.Name = "RoundnessChooser"
        Me.RoundnessChooser.Size = New System.Drawing.Size(44, 21)
        Me.RoundnessChooser.TabIndex = 2
        Me.RoundnessChooser.Value = New Decimal(New Integer() {15, 0, 0, 131072})
        '
        'StacksLabel
        '
        Me.StacksLabel.AutoSize = True
        Me.StacksLabel.Location = New System.Drawing.Point(11, 102)
        Me.StacksLabel.Name = "StacksLabel"
        Me.StacksLabel.Size = New System.Drawing.Size(75, 13)
        Me.StacksLabel.TabIndex = 1
        Me.StacksLabel.Text = "Sphere Stacks"
        '
        'RoundnessLabel
        '
        Me.RoundnessLabel.AutoSize = True
        Me.RoundnessLabel.Location = New System.Drawing.Point(11, 75)
        Me.RoundnessLabel.Name = "RoundnessLabel"
        Me.RoundnessLabel.Size = New System.Drawing.Size(80, 13)
        Me.RoundnessLabel.TabIndex = 1
        Me.RoundnessLabel.Text = "Sky Roundness"
        '
        'InterpolationLabel
        '
        Me.InterpolationLabel.AutoSize = True
        Me.InterpolationLabel.Location = New System.Drawing.Point(11, 23)
        Me.InterpolationLabel.Name = "InterpolationLabel"
        Me.InterpolationLabel.Size = New System.Drawing.Size(170, 13)
        Me.InterpolationLabel.TabIndex = 1
        Me.InterpolationLabel.Text = "Gradient Color Interpolation Mode"
        '
        'LinearChoice
        '
        Me.LinearChoice.AutoSize = True
        Me.LinearChoice.Location = New System.Drawing.Point(161, 41)
        Me.LinearChoice.Name = "LinearChoice"
        Me.LinearChoice.Size = New System.Drawing.Size(83, 17)
        Me.LinearChoice.TabIndex = 0
        Me.LinearChoice.Text = "Linear (lerp)"
        Me.LinearChoice.UseVisualStyleBackColor = True
        '
        'HermiteChoice
        '
        Me.HermiteChoice.AutoSize = True
        Me.HermiteChoice.Checked = True
        Me.HermiteChoice.Location = New System.Drawing.Point(14, 41)
        Me.HermiteChoice.Name = "HermiteChoice"
        Me.HermiteChoice.Size = New System.Drawing.Size(129, 17)
        Me.HermiteChoice.TabIndex = 0
        Me.HermiteChoice.TabStop = True
        Me.HermiteChoice.Text = "Hermite (smoothstep)"
        Me.HermiteChoice.UseVisualStyleBackColor = True
        '
        'InfoGetter
        '
        Me.AcceptButton = Me.ProceedButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ExitButton
        Me.ClientSize = New System.Drawing.Size(323, 361)
        Me.Controls.Add(Me.ApplicationSettingsGroup)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.SaveCheck)
        Me.Controls.Add(Me.BetaInformationGroup)
        Me.Controls.Add(Me.ProceedButton)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "InfoGetter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gradient Sky Shader Sample Settings"
        Me.BetaInformationGroup.ResumeLayout(False)
        Me.BetaInformationGroup.PerformLayout()
        Me.ApplicationSettingsGroup.ResumeLayout(False)
        Me.ApplicationSettingsGroup.PerformLayout()
        CType(Me.SlicesChooser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StacksChooser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RoundnessChooser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BetaKeyText As System.Windows.Forms.TextBox
    Friend WithEvents UsernameText As System.Windows.Forms.TextBox
    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents BetaKeyLabel As System.Windows.Forms.Label
    Friend WithEvents ProceedButton As System.Windows.Forms.Button
    Friend WithEvents BetaInformationGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SaveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents ApplicationSettingsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents InterpolationLabel As System.Windows.Forms.Label
    Friend WithEvents LinearChoice As System.Windows.Forms.RadioButton
    Friend WithEvents HermiteChoice As System.Windows.Forms.RadioButton
    Friend WithEvents RoundnessChooser As System.Windows.Forms.NumericUpDown
    Friend WithEvents RoundnessLabel As System.Windows.Forms.Label
    Friend WithEvents SlicesChooser As System.Windows.Forms.NumericUpDown
    Friend WithEvents StacksChooser As System.Windows.Forms.NumericUpDown
    Friend WithEvents SlicesLabel As System.Windows.Forms.Label
    Friend WithEvents StacksLabel As System.Windows.Forms.Label
    Friend WithEvents FsaaCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FullscreenCheck As System.Windows.Forms.CheckBox
End Class
