<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWindow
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.MainMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.CurveTypeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AngleBracketMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScrewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HoldDownMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiagonalSpringMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckUpdatesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirstSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.AngHdComboMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComboPanel = New System.Windows.Forms.Panel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.TileVerticalButton = New System.Windows.Forms.Button()
        Me.StaticCoefficientBox = New System.Windows.Forms.NumericUpDown()
        Me.MinStrengthLabel = New System.Windows.Forms.Label()
        Me.ResBox = New System.Windows.Forms.NumericUpDown()
        Me.EpsilonLabel = New System.Windows.Forms.Label()
        Me.EpsilonBox = New System.Windows.Forms.NumericUpDown()
        Me.DynamicFrictionLabel = New System.Windows.Forms.Label()
        Me.DynamicCoefficientBox = New System.Windows.Forms.NumericUpDown()
        Me.FrictionStiffnessLabel = New System.Windows.Forms.Label()
        Me.AbaqusButton = New System.Windows.Forms.Button()
        Me.TileVerticalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ThirdSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ScrewsComboMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.K3Label = New System.Windows.Forms.Label()
        Me.K3Box = New System.Windows.Forms.NumericUpDown()
        Me.AdvancedMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSeesButton = New System.Windows.Forms.Button()
        Me.GeneticOptimizerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasonryShearMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasonryFlexuralMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenuStrip.SuspendLayout()
        Me.ComboPanel.SuspendLayout()
        CType(Me.K3Box, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EpsilonBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DynamicCoefficientBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StaticCoefficientBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenuStrip
        '
        Me.MainMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurveTypeMenuItem, Me.AdvancedMenuItem, Me.InfoMenuItem})
        Me.MainMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainMenuStrip.Name = "MenuStrip1"
        Me.MainMenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MainMenuStrip.Size = New System.Drawing.Size(1103, 24)
        Me.MainMenuStrip.TabIndex = 2
        Me.MainMenuStrip.Text = "MenuStrip1"
        '
        'CurveTypeMenuItem
        '
        Me.CurveTypeMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AngleBracketMenuItem, Me.ScrewMenuItem, Me.HoldDownMenuItem, Me.DiagonalSpringMenuItem, Me.MasonryShearMenuItem, Me.MasonryFlexuralMenuItem, Me.FirstSeparator, Me.AngHdComboMenuItem, Me.ScrewsComboMenuItem, Me.SecondSeparator, Me.ExitMenuItem})
        Me.CurveTypeMenuItem.Name = "ChooseACurveTypeToolStripMenuItem"
        Me.CurveTypeMenuItem.Size = New System.Drawing.Size(100, 20)
        Me.CurveTypeMenuItem.Text = "&Choose a curve"
        '
        'AngleBracketMenuItem
        '
        Me.AngleBracketMenuItem.Name = "Angular8ToolStripMenuItem"
        Me.AngleBracketMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.AngleBracketMenuItem.Text = "Angle bracket"
        '
        'ScrewMenuItem
        '
        Me.ScrewMenuItem.Name = "ScrewsToolStripMenuItem"
        Me.ScrewMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ScrewMenuItem.Text = "Screw"
        '
        'HoldDownMenuItem
        '
        Me.HoldDownMenuItem.Name = "HolddownToolStripMenuItem"
        Me.HoldDownMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.HoldDownMenuItem.Text = "Hold-down"
        '
        'InfoMenuItem
        '
        Me.InfoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpMenuItem, Me.TileVerticalMenuItem, Me.ThirdSeparator, Me.CheckUpdatesMenuItem, Me.AboutMenuItem})
        Me.InfoMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoMenuItem.Size = New System.Drawing.Size(24, 20)
        Me.InfoMenuItem.Text = "&?"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.HelpMenuItem.Text = "&Help"
        '
        'AboutMenuItem
        '
        Me.AboutMenuItem.Name = "InfoToolStripMenuItem1"
        Me.AboutMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AboutMenuItem.Text = "&Info"
        '
        'DiagonalSpringMenuItem
        '
        Me.DiagonalSpringMenuItem.Name = "DiagonalSpringToolStripMenuItem"
        Me.DiagonalSpringMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.DiagonalSpringMenuItem.Text = "Diagonal spring"
        '
        'CheckUpdatesMenuItem
        '
        Me.CheckUpdatesMenuItem.Name = "CheckUpdatesToolStripMenuItem"
        Me.CheckUpdatesMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.CheckUpdatesMenuItem.Text = "Check updates..."
        '
        'FirstSeparator
        '
        Me.FirstSeparator.Name = "ToolStripMenuItem1"
        Me.FirstSeparator.Size = New System.Drawing.Size(166, 6)
        '
        'AngHdComboMenuItem
        '
        Me.AngHdComboMenuItem.Name = "ComboAngHdToolStripMenuItem"
        Me.AngHdComboMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.AngHdComboMenuItem.Text = "Ang-Hd combo"
        '
        'SecondSeparator
        '
        Me.SecondSeparator.Name = "ToolStripMenuItem2"
        Me.SecondSeparator.Size = New System.Drawing.Size(166, 6)
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ExitMenuItem.Text = "Exit"
        '
        'ComboPanel
        '
        Me.ComboPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboPanel.Controls.Add(Me.OpenSeesButton)
        Me.ComboPanel.Controls.Add(Me.K3Label)
        Me.ComboPanel.Controls.Add(Me.K3Box)
        Me.ComboPanel.Controls.Add(Me.AbaqusButton)
        Me.ComboPanel.Controls.Add(Me.MinStrengthLabel)
        Me.ComboPanel.Controls.Add(Me.ResBox)
        Me.ComboPanel.Controls.Add(Me.EpsilonLabel)
        Me.ComboPanel.Controls.Add(Me.EpsilonBox)
        Me.ComboPanel.Controls.Add(Me.DynamicFrictionLabel)
        Me.ComboPanel.Controls.Add(Me.DynamicCoefficientBox)
        Me.ComboPanel.Controls.Add(Me.FrictionStiffnessLabel)
        Me.ComboPanel.Controls.Add(Me.StaticCoefficientBox)
        Me.ComboPanel.Controls.Add(Me.TileVerticalButton)
        Me.ComboPanel.Controls.Add(Me.CloseButton)
        Me.ComboPanel.Location = New System.Drawing.Point(0, 611)
        Me.ComboPanel.Name = "combop"
        Me.ComboPanel.Size = New System.Drawing.Size(1103, 28)
        Me.ComboPanel.TabIndex = 4
        Me.ComboPanel.Visible = False
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(1052, 3)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(46, 23)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'TileVerticalButton
        '
        Me.TileVerticalButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TileVerticalButton.Location = New System.Drawing.Point(970, 3)
        Me.TileVerticalButton.Name = "Button2"
        Me.TileVerticalButton.Size = New System.Drawing.Size(80, 23)
        Me.TileVerticalButton.TabIndex = 1
        Me.TileVerticalButton.Text = "Tile vertically"
        Me.TileVerticalButton.UseVisualStyleBackColor = True
        '
        'StaticCoefficientBox
        '
        Me.StaticCoefficientBox.DecimalPlaces = 2
        Me.StaticCoefficientBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StaticCoefficientBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.StaticCoefficientBox.Location = New System.Drawing.Point(93, 6)
        Me.StaticCoefficientBox.Name = "cstatic"
        Me.StaticCoefficientBox.Size = New System.Drawing.Size(60, 20)
        Me.StaticCoefficientBox.TabIndex = 2
        Me.StaticCoefficientBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MinStrengthLabel
        '
        Me.MinStrengthLabel.AutoSize = True
        Me.MinStrengthLabel.Location = New System.Drawing.Point(471, 8)
        Me.MinStrengthLabel.Name = "Label4"
        Me.MinStrengthLabel.Size = New System.Drawing.Size(81, 13)
        Me.MinStrengthLabel.TabIndex = 9
        Me.MinStrengthLabel.Text = "Min. % Strength"
        '
        'ResBox
        '
        Me.ResBox.DecimalPlaces = 2
        Me.ResBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.ResBox.Location = New System.Drawing.Point(558, 6)
        Me.ResBox.Name = "res"
        Me.ResBox.Size = New System.Drawing.Size(50, 20)
        Me.ResBox.TabIndex = 8
        Me.ResBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ResBox.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'EpsilonLabel
        '
        Me.EpsilonLabel.AutoSize = True
        Me.EpsilonLabel.Location = New System.Drawing.Point(362, 8)
        Me.EpsilonLabel.Name = "Label3"
        Me.EpsilonLabel.Size = New System.Drawing.Size(41, 13)
        Me.EpsilonLabel.TabIndex = 7
        Me.EpsilonLabel.Text = "Epsilon"
        '
        'EpsilonBox
        '
        Me.EpsilonBox.DecimalPlaces = 1
        Me.EpsilonBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EpsilonBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.EpsilonBox.Location = New System.Drawing.Point(409, 6)
        Me.EpsilonBox.Name = "eps"
        Me.EpsilonBox.Size = New System.Drawing.Size(50, 20)
        Me.EpsilonBox.TabIndex = 6
        Me.EpsilonBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.EpsilonBox.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'DynamicFrictionLabel
        '
        Me.DynamicFrictionLabel.AutoSize = True
        Me.DynamicFrictionLabel.Location = New System.Drawing.Point(159, 8)
        Me.DynamicFrictionLabel.Name = "Label2"
        Me.DynamicFrictionLabel.Size = New System.Drawing.Size(112, 13)
        Me.DynamicFrictionLabel.TabIndex = 5
        Me.DynamicFrictionLabel.Text = "Dynamic friction coeff."
        '
        'DynamicCoefficientBox
        '
        Me.DynamicCoefficientBox.DecimalPlaces = 2
        Me.DynamicCoefficientBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DynamicCoefficientBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.DynamicCoefficientBox.Location = New System.Drawing.Point(274, 6)
        Me.DynamicCoefficientBox.Name = "cdyn"
        Me.DynamicCoefficientBox.Size = New System.Drawing.Size(50, 20)
        Me.DynamicCoefficientBox.TabIndex = 4
        Me.DynamicCoefficientBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FrictionStiffnessLabel
        '
        Me.FrictionStiffnessLabel.AutoSize = True
        Me.FrictionStiffnessLabel.Location = New System.Drawing.Point(5, 8)
        Me.FrictionStiffnessLabel.Name = "Label1"
        Me.FrictionStiffnessLabel.Size = New System.Drawing.Size(82, 13)
        Me.FrictionStiffnessLabel.TabIndex = 3
        Me.FrictionStiffnessLabel.Text = "Friction stiffness"
        '
        'AbaqusButton
        '
        Me.AbaqusButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbaqusButton.Location = New System.Drawing.Point(907, 3)
        Me.AbaqusButton.Name = "Button3"
        Me.AbaqusButton.Size = New System.Drawing.Size(59, 23)
        Me.AbaqusButton.TabIndex = 10
        Me.AbaqusButton.Text = "Abaqus"
        Me.AbaqusButton.UseVisualStyleBackColor = True
        '
        'TileVerticalMenuItem
        '
        Me.TileVerticalMenuItem.Name = "TileVerticallyToolStripMenuItem"
        Me.TileVerticalMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.TileVerticalMenuItem.Text = "Tile vertically"
        '
        'ThirdSeparator
        '
        Me.ThirdSeparator.Name = "ToolStripMenuItem3"
        Me.ThirdSeparator.Size = New System.Drawing.Size(158, 6)
        '
        'ScrewsComboMenuItem
        '
        Me.ScrewsComboMenuItem.Name = "ScrewsComboToolStripMenuItem"
        Me.ScrewsComboMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ScrewsComboMenuItem.Text = "Screws combo"
        '
        'K3Label
        '
        Me.K3Label.AutoSize = True
        Me.K3Label.Location = New System.Drawing.Point(614, 8)
        Me.K3Label.Name = "K3str"
        Me.K3Label.Size = New System.Drawing.Size(61, 13)
        Me.K3Label.TabIndex = 12
        Me.K3Label.Text = "K3 stiffness"
        '
        'K3Box
        '
        Me.K3Box.DecimalPlaces = 3
        Me.K3Box.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K3Box.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.K3Box.Location = New System.Drawing.Point(681, 6)
        Me.K3Box.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.K3Box.Name = "K3val"
        Me.K3Box.Size = New System.Drawing.Size(56, 20)
        Me.K3Box.TabIndex = 11
        Me.K3Box.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.K3Box.Value = New Decimal(New Integer() {1, 0, 0, 131072})
        '
        'AdvancedMenuItem
        '
        Me.AdvancedMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneticOptimizerMenuItem})
        Me.AdvancedMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.AdvancedMenuItem.Text = "Advanced"
        '
        'OpenSeesButton
        '
        Me.OpenSeesButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpenSeesButton.Location = New System.Drawing.Point(831, 3)
        Me.OpenSeesButton.Name = "Button4"
        Me.OpenSeesButton.Size = New System.Drawing.Size(73, 23)
        Me.OpenSeesButton.TabIndex = 13
        Me.OpenSeesButton.Text = "OpenSees"
        Me.OpenSeesButton.UseVisualStyleBackColor = True
        '
        'GeneticOptimizerMenuItem
        '
        Me.GeneticOptimizerMenuItem.Name = "GeneticOptimizerToolStripMenuItem"
        Me.GeneticOptimizerMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.GeneticOptimizerMenuItem.Text = "Optimizers settings"
        '
        'MasonryShearMenuItem
        '
        Me.MasonryShearMenuItem.Name = "MasonryShearToolStripMenuItem"
        Me.MasonryShearMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.MasonryShearMenuItem.Text = "Masonry - shear"
        '
        'MasonryFlexuralMenuItem
        '
        Me.MasonryFlexuralMenuItem.Name = "MasonryFlexuralToolStripMenuItem"
        Me.MasonryFlexuralMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.MasonryFlexuralMenuItem.Text = "Masonry - flexural"
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScrollMinSize = New System.Drawing.Size(575, 468)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1103, 641)
        Me.Controls.Add(Me.ComboPanel)
        Me.Controls.Add(Me.MainMenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        MyBase.MainMenuStrip = Me.MainMenuStrip
        Me.MinimumSize = New System.Drawing.Size(860, 600)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "So.ph.i. - SOftware for PHenomenological Implementations"
        Me.MainMenuStrip.ResumeLayout(False)
        Me.MainMenuStrip.PerformLayout()
        Me.ComboPanel.ResumeLayout(False)
        Me.ComboPanel.PerformLayout()
        CType(Me.K3Box, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EpsilonBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DynamicCoefficientBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StaticCoefficientBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend Shadows WithEvents MainMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents CurveTypeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AngleBracketMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoldDownMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DiagonalSpringMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckUpdatesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirstSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AngHdComboMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboPanel As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents TileVerticalButton As System.Windows.Forms.Button
    Friend WithEvents StaticCoefficientBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents MinStrengthLabel As System.Windows.Forms.Label
    Friend WithEvents ResBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents EpsilonLabel As System.Windows.Forms.Label
    Friend WithEvents EpsilonBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents DynamicFrictionLabel As System.Windows.Forms.Label
    Friend WithEvents DynamicCoefficientBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents FrictionStiffnessLabel As System.Windows.Forms.Label
    Friend WithEvents AbaqusButton As System.Windows.Forms.Button
    Friend WithEvents TileVerticalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThirdSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ScrewsComboMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents K3Label As System.Windows.Forms.Label
    Friend WithEvents K3Box As System.Windows.Forms.NumericUpDown
    Friend WithEvents AdvancedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSeesButton As System.Windows.Forms.Button
    Friend WithEvents GeneticOptimizerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasonryShearMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasonryFlexuralMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
