<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptimizerSettingsForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptimizerSettingsForm))
        Me.ParameterList = New System.Windows.Forms.ListBox()
        Me.StrengthGroupBox = New System.Windows.Forms.GroupBox()
        Me.DegradationLawLabel = New System.Windows.Forms.Label()
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.DiagramPictureBox = New System.Windows.Forms.PictureBox()
        Me.LimitsGroupBox = New System.Windows.Forms.GroupBox()
        Me.StepLabel = New System.Windows.Forms.Label()
        Me.MaximumLabel = New System.Windows.Forms.Label()
        Me.MinimumLabel = New System.Windows.Forms.Label()
        Me.StepNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MaxNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MinNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.FixedNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.VaryingRadioButton = New System.Windows.Forms.RadioButton()
        Me.FixedRadioButton = New System.Windows.Forms.RadioButton()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.GeneticTab = New System.Windows.Forms.TabPage()
        Me.ScanTab = New System.Windows.Forms.TabPage()
        Me.MinimizeGroupBox = New System.Windows.Forms.GroupBox()
        Me.EnergyRadioButton = New System.Windows.Forms.RadioButton()
        Me.CurveRadioButton = New System.Windows.Forms.RadioButton()
        Me.StrengthGroupBox.SuspendLayout()
        CType(Me.DiagramPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LimitsGroupBox.SuspendLayout()
        CType(Me.StepNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FixedNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabControl.SuspendLayout()
        Me.GeneticTab.SuspendLayout()
        Me.ScanTab.SuspendLayout()
        Me.MinimizeGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ParameterList
        '
        Me.ParameterList.FormattingEnabled = True
        Me.ParameterList.Items.AddRange(New Object() {"alpha", "beta", "gamma", "alpha1Pivot", "beta1Pivot", "alpha2Pivot", "beta2Pivot"})
        Me.ParameterList.Location = New System.Drawing.Point(14, 33)
        Me.ParameterList.Name = "par"
        Me.ParameterList.Size = New System.Drawing.Size(87, 108)
        Me.ParameterList.TabIndex = 0
        '
        'StrengthGroupBox
        '
        Me.StrengthGroupBox.Controls.Add(Me.DegradationLawLabel)
        Me.StrengthGroupBox.Controls.Add(Me.UpdateButton)
        Me.StrengthGroupBox.Controls.Add(Me.DiagramPictureBox)
        Me.StrengthGroupBox.Controls.Add(Me.LimitsGroupBox)
        Me.StrengthGroupBox.Controls.Add(Me.ParameterList)
        Me.StrengthGroupBox.Location = New System.Drawing.Point(6, 4)
        Me.StrengthGroupBox.Name = "GroupBox1"
        Me.StrengthGroupBox.Size = New System.Drawing.Size(285, 324)
        Me.StrengthGroupBox.TabIndex = 1
        Me.StrengthGroupBox.TabStop = False
        Me.StrengthGroupBox.Text = "Strength degradation parameters range"
        '
        'DegradationLawLabel
        '
        Me.DegradationLawLabel.AutoSize = True
        Me.DegradationLawLabel.Location = New System.Drawing.Point(13, 237)
        Me.DegradationLawLabel.Name = "Label4"
        Me.DegradationLawLabel.Size = New System.Drawing.Size(84, 13)
        Me.DegradationLawLabel.TabIndex = 5
        Me.DegradationLawLabel.Text = "Degradation law"
        '
        'UpdateButton
        '
        Me.UpdateButton.Location = New System.Drawing.Point(16, 158)
        Me.UpdateButton.Name = "Button3"
        Me.UpdateButton.Size = New System.Drawing.Size(87, 23)
        Me.UpdateButton.TabIndex = 4
        Me.UpdateButton.Text = "Update"
        Me.UpdateButton.UseVisualStyleBackColor = True
        '
        'DiagramPictureBox
        '
        Me.DiagramPictureBox.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.DiagramPictureBox.Location = New System.Drawing.Point(13, 256)
        Me.DiagramPictureBox.Name = "PictureBox1"
        Me.DiagramPictureBox.Size = New System.Drawing.Size(245, 58)
        Me.DiagramPictureBox.TabIndex = 2
        Me.DiagramPictureBox.TabStop = False
        '
        'LimitsGroupBox
        '
        Me.LimitsGroupBox.Controls.Add(Me.StepLabel)
        Me.LimitsGroupBox.Controls.Add(Me.MaximumLabel)
        Me.LimitsGroupBox.Controls.Add(Me.MinimumLabel)
        Me.LimitsGroupBox.Controls.Add(Me.StepNumericUpDown)
        Me.LimitsGroupBox.Controls.Add(Me.MaxNumericUpDown)
        Me.LimitsGroupBox.Controls.Add(Me.MinNumericUpDown)
        Me.LimitsGroupBox.Controls.Add(Me.FixedNumericUpDown)
        Me.LimitsGroupBox.Controls.Add(Me.VaryingRadioButton)
        Me.LimitsGroupBox.Controls.Add(Me.FixedRadioButton)
        Me.LimitsGroupBox.Location = New System.Drawing.Point(107, 33)
        Me.LimitsGroupBox.Name = "GroupBox2"
        Me.LimitsGroupBox.Size = New System.Drawing.Size(164, 217)
        Me.LimitsGroupBox.TabIndex = 1
        Me.LimitsGroupBox.TabStop = False
        Me.LimitsGroupBox.Text = "Parameter limits"
        '
        'StepLabel
        '
        Me.StepLabel.AutoSize = True
        Me.StepLabel.Location = New System.Drawing.Point(14, 175)
        Me.StepLabel.Name = "Label3"
        Me.StepLabel.Size = New System.Drawing.Size(29, 13)
        Me.StepLabel.TabIndex = 8
        Me.StepLabel.Text = "Step"
        '
        'MaximumLabel
        '
        Me.MaximumLabel.AutoSize = True
        Me.MaximumLabel.Location = New System.Drawing.Point(14, 135)
        Me.MaximumLabel.Name = "Label2"
        Me.MaximumLabel.Size = New System.Drawing.Size(51, 13)
        Me.MaximumLabel.TabIndex = 7
        Me.MaximumLabel.Text = "Maximum"
        '
        'MinimumLabel
        '
        Me.MinimumLabel.AutoSize = True
        Me.MinimumLabel.Location = New System.Drawing.Point(14, 93)
        Me.MinimumLabel.Name = "Label1"
        Me.MinimumLabel.Size = New System.Drawing.Size(48, 13)
        Me.MinimumLabel.TabIndex = 6
        Me.MinimumLabel.Text = "Minimum"
        '
        'StepNumericUpDown
        '
        Me.StepNumericUpDown.DecimalPlaces = 10
        Me.StepNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.StepNumericUpDown.Location = New System.Drawing.Point(32, 191)
        Me.StepNumericUpDown.Name = "steps"
        Me.StepNumericUpDown.Size = New System.Drawing.Size(126, 20)
        Me.StepNumericUpDown.TabIndex = 5
        Me.StepNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MaxNumericUpDown
        '
        Me.MaxNumericUpDown.DecimalPlaces = 10
        Me.MaxNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MaxNumericUpDown.Location = New System.Drawing.Point(32, 151)
        Me.MaxNumericUpDown.Name = "max"
        Me.MaxNumericUpDown.Size = New System.Drawing.Size(126, 20)
        Me.MaxNumericUpDown.TabIndex = 4
        Me.MaxNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MinNumericUpDown
        '
        Me.MinNumericUpDown.DecimalPlaces = 10
        Me.MinNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MinNumericUpDown.Location = New System.Drawing.Point(32, 112)
        Me.MinNumericUpDown.Name = "min"
        Me.MinNumericUpDown.Size = New System.Drawing.Size(126, 20)
        Me.MinNumericUpDown.TabIndex = 3
        Me.MinNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FixedNumericUpDown
        '
        Me.FixedNumericUpDown.DecimalPlaces = 10
        Me.FixedNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.FixedNumericUpDown.Location = New System.Drawing.Point(32, 46)
        Me.FixedNumericUpDown.Name = "fixn"
        Me.FixedNumericUpDown.Size = New System.Drawing.Size(126, 20)
        Me.FixedNumericUpDown.TabIndex = 2
        Me.FixedNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'VaryingRadioButton
        '
        Me.VaryingRadioButton.AutoSize = True
        Me.VaryingRadioButton.Location = New System.Drawing.Point(17, 72)
        Me.VaryingRadioButton.Name = "var"
        Me.VaryingRadioButton.Size = New System.Drawing.Size(60, 17)
        Me.VaryingRadioButton.TabIndex = 1
        Me.VaryingRadioButton.TabStop = True
        Me.VaryingRadioButton.Text = "Varying"
        Me.VaryingRadioButton.UseVisualStyleBackColor = True
        '
        'FixedRadioButton
        '
        Me.FixedRadioButton.AutoSize = True
        Me.FixedRadioButton.Location = New System.Drawing.Point(17, 28)
        Me.FixedRadioButton.Name = "fix"
        Me.FixedRadioButton.Size = New System.Drawing.Size(50, 17)
        Me.FixedRadioButton.TabIndex = 0
        Me.FixedRadioButton.TabStop = True
        Me.FixedRadioButton.Text = "Fixed"
        Me.FixedRadioButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(235, 365)
        Me.CancelButton.Name = "Button1"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(154, 365)
        Me.OkButton.Name = "Button2"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "Ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.GeneticTab)
        Me.MainTabControl.Controls.Add(Me.ScanTab)
        Me.MainTabControl.Location = New System.Drawing.Point(2, 2)
        Me.MainTabControl.Name = "TabControl1"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(308, 357)
        Me.MainTabControl.TabIndex = 4
        '
        'GeneticTab
        '
        Me.GeneticTab.Controls.Add(Me.StrengthGroupBox)
        Me.GeneticTab.Location = New System.Drawing.Point(4, 22)
        Me.GeneticTab.Name = "TabPage1"
        Me.GeneticTab.Padding = New System.Windows.Forms.Padding(3)
        Me.GeneticTab.Size = New System.Drawing.Size(300, 331)
        Me.GeneticTab.TabIndex = 0
        Me.GeneticTab.Text = "Genetic optimizer"
        Me.GeneticTab.UseVisualStyleBackColor = True
        '
        'ScanTab
        '
        Me.ScanTab.Controls.Add(Me.MinimizeGroupBox)
        Me.ScanTab.Location = New System.Drawing.Point(4, 22)
        Me.ScanTab.Name = "TabPage2"
        Me.ScanTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ScanTab.Size = New System.Drawing.Size(300, 331)
        Me.ScanTab.TabIndex = 1
        Me.ScanTab.Text = "Scan optimizer"
        Me.ScanTab.UseVisualStyleBackColor = True
        '
        'MinimizeGroupBox
        '
        Me.MinimizeGroupBox.Controls.Add(Me.EnergyRadioButton)
        Me.MinimizeGroupBox.Controls.Add(Me.CurveRadioButton)
        Me.MinimizeGroupBox.Location = New System.Drawing.Point(44, 28)
        Me.MinimizeGroupBox.Name = "GroupBox3"
        Me.MinimizeGroupBox.Size = New System.Drawing.Size(200, 100)
        Me.MinimizeGroupBox.TabIndex = 0
        Me.MinimizeGroupBox.TabStop = False
        Me.MinimizeGroupBox.Text = "Minimize"
        '
        'EnergyRadioButton
        '
        Me.EnergyRadioButton.AutoSize = True
        Me.EnergyRadioButton.Checked = True
        Me.EnergyRadioButton.Location = New System.Drawing.Point(18, 63)
        Me.EnergyRadioButton.Name = "SqmEnergy"
        Me.EnergyRadioButton.Size = New System.Drawing.Size(155, 17)
        Me.EnergyRadioButton.TabIndex = 1
        Me.EnergyRadioButton.TabStop = True
        Me.EnergyRadioButton.Text = "Total energy (best for Pivot)"
        Me.EnergyRadioButton.UseVisualStyleBackColor = True
        '
        'CurveRadioButton
        '
        Me.CurveRadioButton.AutoSize = True
        Me.CurveRadioButton.Location = New System.Drawing.Point(18, 31)
        Me.CurveRadioButton.Name = "SqmCurve"
        Me.CurveRadioButton.Size = New System.Drawing.Size(146, 17)
        Me.CurveRadioButton.TabIndex = 0
        Me.CurveRadioButton.Text = "Distance between curves"
        Me.CurveRadioButton.UseVisualStyleBackColor = True
        '
        'OptimizerSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 394)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "inputvar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Genetic optimizer settings"
        Me.StrengthGroupBox.ResumeLayout(False)
        Me.StrengthGroupBox.PerformLayout()
        CType(Me.DiagramPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LimitsGroupBox.ResumeLayout(False)
        Me.LimitsGroupBox.PerformLayout()
        CType(Me.StepNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FixedNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabControl.ResumeLayout(False)
        Me.GeneticTab.ResumeLayout(False)
        Me.ScanTab.ResumeLayout(False)
        Me.MinimizeGroupBox.ResumeLayout(False)
        Me.MinimizeGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ParameterList As System.Windows.Forms.ListBox
    Friend WithEvents StrengthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DiagramPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents LimitsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents StepNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MaxNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MinNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents FixedNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents VaryingRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FixedRadioButton As System.Windows.Forms.RadioButton
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents UpdateButton As System.Windows.Forms.Button
    Friend WithEvents MinimumLabel As System.Windows.Forms.Label
    Friend WithEvents StepLabel As System.Windows.Forms.Label
    Friend WithEvents MaximumLabel As System.Windows.Forms.Label
    Friend WithEvents DegradationLawLabel As System.Windows.Forms.Label
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents GeneticTab As System.Windows.Forms.TabPage
    Friend WithEvents ScanTab As System.Windows.Forms.TabPage
    Friend WithEvents MinimizeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents EnergyRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CurveRadioButton As System.Windows.Forms.RadioButton
End Class
