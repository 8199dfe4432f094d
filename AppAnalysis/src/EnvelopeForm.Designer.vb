<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnvelopeForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnvelopeForm))
        Me.EnvelopeTabs = New System.Windows.Forms.TabControl
        Me.ForceTab = New System.Windows.Forms.TabPage
        Me.ForceGrid = New System.Windows.Forms.DataGridView
        Me.ForceDisp1Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ForceLoad1Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ForceDisp2Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ForceLoad2Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ForceDisp3Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ForceLoad3Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GridContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyTableItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplacementTab = New System.Windows.Forms.TabPage
        Me.DisplacementGrid = New System.Windows.Forms.DataGridView
        Me.DispDisp1Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DispLoad1Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DispDisp2Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DispLoad2Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DispDisp3Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DispLoad3Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ImpairmentGrid = New System.Windows.Forms.DataGridView
        Me.ImpairNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ImpairValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CloseButton = New System.Windows.Forms.Button
        Me.ImpairmentLabel = New System.Windows.Forms.Label
        Me.DampingLabel = New System.Windows.Forms.Label
        Me.EquivalentGrid = New System.Windows.Forms.DataGridView
        Me.PlotButton = New System.Windows.Forms.Button
        Me.EqDispCheck = New System.Windows.Forms.CheckBox
        Me.ForceSameDispCheck = New System.Windows.Forms.CheckBox
        Me.ToleranceUpDown = New System.Windows.Forms.NumericUpDown
        Me.PtRangeUpDown = New System.Windows.Forms.NumericUpDown
        Me.PtRangeLabel = New System.Windows.Forms.Label
        Me.UseEnvCheck = New System.Windows.Forms.CheckBox
        Me.EquivNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.EquivValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.EpotColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.EdissColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.EnvelopeNoCombo = New System.Windows.Forms.ComboBox
        Me.EnvelopeTabs.SuspendLayout()
        Me.ForceTab.SuspendLayout()
        CType(Me.ForceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridContextMenu.SuspendLayout()
        Me.DisplacementTab.SuspendLayout()
        CType(Me.DisplacementGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpairmentGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EquivalentGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToleranceUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PtRangeUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EnvelopeTabs
        '
        Me.EnvelopeTabs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.EnvelopeTabs.Controls.Add(Me.ForceTab)
        Me.EnvelopeTabs.Controls.Add(Me.DisplacementTab)
        Me.EnvelopeTabs.Location = New System.Drawing.Point(12, 12)
        Me.EnvelopeTabs.Name = "TabControl1"
        Me.EnvelopeTabs.SelectedIndex = 0
        Me.EnvelopeTabs.Size = New System.Drawing.Size(578, 426)
        Me.EnvelopeTabs.TabIndex = 0
        '
        'ForceTab
        '
        Me.ForceTab.Controls.Add(Me.ForceGrid)
        Me.ForceTab.Location = New System.Drawing.Point(4, 22)
        Me.ForceTab.Name = "TabPage1"
        Me.ForceTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ForceTab.Size = New System.Drawing.Size(570, 400)
        Me.ForceTab.TabIndex = 0
        Me.ForceTab.Text = "Force envelopes"
        Me.ForceTab.UseVisualStyleBackColor = True
        '
        'ForceGrid
        '
        Me.ForceGrid.AllowUserToAddRows = False
        Me.ForceGrid.AllowUserToDeleteRows = False
        Me.ForceGrid.AllowUserToOrderColumns = True
        Me.ForceGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ForceGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ForceGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ForceGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ForceDisp1Column, Me.ForceLoad1Column, Me.ForceDisp2Column, Me.ForceLoad2Column, Me.ForceDisp3Column, Me.ForceLoad3Column})
        Me.ForceGrid.ContextMenuStrip = Me.GridContextMenu
        Me.ForceGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ForceGrid.Location = New System.Drawing.Point(6, 6)
        Me.ForceGrid.Name = "fenv"
        Me.ForceGrid.RowHeadersVisible = False
        Me.ForceGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.ForceGrid.Size = New System.Drawing.Size(558, 388)
        Me.ForceGrid.TabIndex = 0
        '
        'ForceDisp1Column
        '
        Me.ForceDisp1Column.HeaderText = "d1"
        Me.ForceDisp1Column.Name = "d1"
        '
        'ForceLoad1Column
        '
        Me.ForceLoad1Column.HeaderText = "F1"
        Me.ForceLoad1Column.Name = "F1"
        '
        'ForceDisp2Column
        '
        Me.ForceDisp2Column.HeaderText = "d2"
        Me.ForceDisp2Column.Name = "d2"
        '
        'ForceLoad2Column
        '
        Me.ForceLoad2Column.HeaderText = "F2"
        Me.ForceLoad2Column.Name = "F2"
        '
        'ForceDisp3Column
        '
        Me.ForceDisp3Column.HeaderText = "d3"
        Me.ForceDisp3Column.Name = "d3"
        '
        'ForceLoad3Column
        '
        Me.ForceLoad3Column.HeaderText = "F3"
        Me.ForceLoad3Column.Name = "F3"
        '
        'GridContextMenu
        '
        Me.GridContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyTableItem})
        Me.GridContextMenu.Name = "ContextMenuStrip1"
        Me.GridContextMenu.Size = New System.Drawing.Size(132, 26)
        '
        'CopyTableItem
        '
        Me.CopyTableItem.Name = "CopyTableToolStripMenuItem"
        Me.CopyTableItem.Size = New System.Drawing.Size(131, 22)
        Me.CopyTableItem.Text = "Copy table"
        '
        'DisplacementTab
        '
        Me.DisplacementTab.Controls.Add(Me.DisplacementGrid)
        Me.DisplacementTab.Location = New System.Drawing.Point(4, 22)
        Me.DisplacementTab.Name = "TabPage2"
        Me.DisplacementTab.Padding = New System.Windows.Forms.Padding(3)
        Me.DisplacementTab.Size = New System.Drawing.Size(570, 400)
        Me.DisplacementTab.TabIndex = 1
        Me.DisplacementTab.Text = "Displacement envelopes"
        Me.DisplacementTab.UseVisualStyleBackColor = True
        '
        'DisplacementGrid
        '
        Me.DisplacementGrid.AllowUserToAddRows = False
        Me.DisplacementGrid.AllowUserToDeleteRows = False
        Me.DisplacementGrid.AllowUserToOrderColumns = True
        Me.DisplacementGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DisplacementGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DisplacementGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DisplacementGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DispDisp1Column, Me.DispLoad1Column, Me.DispDisp2Column, Me.DispLoad2Column, Me.DispDisp3Column, Me.DispLoad3Column})
        Me.DisplacementGrid.ContextMenuStrip = Me.GridContextMenu
        Me.DisplacementGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DisplacementGrid.Location = New System.Drawing.Point(6, 6)
        Me.DisplacementGrid.Name = "denv"
        Me.DisplacementGrid.RowHeadersVisible = False
        Me.DisplacementGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DisplacementGrid.Size = New System.Drawing.Size(558, 388)
        Me.DisplacementGrid.TabIndex = 1
        '
        'DispDisp1Column
        '
        Me.DispDisp1Column.HeaderText = "d1"
        Me.DispDisp1Column.Name = "DataGridViewTextBoxColumn1"
        '
        'DispLoad1Column
        '
        Me.DispLoad1Column.HeaderText = "F1"
        Me.DispLoad1Column.Name = "DataGridViewTextBoxColumn2"
        '
        'DispDisp2Column
        '
        Me.DispDisp2Column.HeaderText = "d2"
        Me.DispDisp2Column.Name = "DataGridViewTextBoxColumn3"
        '
        'DispLoad2Column
        '
        Me.DispLoad2Column.HeaderText = "F2"
        Me.DispLoad2Column.Name = "DataGridViewTextBoxColumn4"
        '
        'DispDisp3Column
        '
        Me.DispDisp3Column.HeaderText = "d3"
        Me.DispDisp3Column.Name = "DataGridViewTextBoxColumn5"
        '
        'DispLoad3Column
        '
        Me.DispLoad3Column.HeaderText = "F3"
        Me.DispLoad3Column.Name = "DataGridViewTextBoxColumn6"
        '
        'ImpairmentGrid
        '
        Me.ImpairmentGrid.AllowUserToAddRows = False
        Me.ImpairmentGrid.AllowUserToDeleteRows = False
        Me.ImpairmentGrid.AllowUserToOrderColumns = True
        Me.ImpairmentGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImpairmentGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ImpairmentGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpairmentGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ImpairNameColumn, Me.ImpairValueColumn})
        Me.ImpairmentGrid.ContextMenuStrip = Me.GridContextMenu
        Me.ImpairmentGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ImpairmentGrid.Location = New System.Drawing.Point(608, 39)
        Me.ImpairmentGrid.Name = "impa"
        Me.ImpairmentGrid.RowHeadersVisible = False
        Me.ImpairmentGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.ImpairmentGrid.Size = New System.Drawing.Size(146, 420)
        Me.ImpairmentGrid.TabIndex = 1
        '
        'ImpairNameColumn
        '
        Me.ImpairNameColumn.HeaderText = "Name"
        Me.ImpairNameColumn.Name = "c1"
        '
        'ImpairValueColumn
        '
        Me.ImpairValueColumn.HeaderText = "Value"
        Me.ImpairValueColumn.Name = "c2"
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(976, 474)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ImpairmentLabel
        '
        Me.ImpairmentLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImpairmentLabel.AutoSize = True
        Me.ImpairmentLabel.Location = New System.Drawing.Point(608, 12)
        Me.ImpairmentLabel.Name = "Label1"
        Me.ImpairmentLabel.Size = New System.Drawing.Size(128, 13)
        Me.ImpairmentLabel.TabIndex = 4
        Me.ImpairmentLabel.Text = "Impairment of strength [%]"
        '
        'DampingLabel
        '
        Me.DampingLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DampingLabel.AutoSize = True
        Me.DampingLabel.Location = New System.Drawing.Point(782, 12)
        Me.DampingLabel.Name = "Label2"
        Me.DampingLabel.Size = New System.Drawing.Size(117, 13)
        Me.DampingLabel.TabIndex = 5
        Me.DampingLabel.Text = "Equivalent damping [%]"
        '
        'EquivalentGrid
        '
        Me.EquivalentGrid.AllowUserToAddRows = False
        Me.EquivalentGrid.AllowUserToDeleteRows = False
        Me.EquivalentGrid.AllowUserToOrderColumns = True
        Me.EquivalentGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EquivalentGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.EquivalentGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.EquivalentGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.EquivNameColumn, Me.EquivValueColumn, Me.EpotColumn, Me.EdissColumn})
        Me.EquivalentGrid.ContextMenuStrip = Me.GridContextMenu
        Me.EquivalentGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.EquivalentGrid.Location = New System.Drawing.Point(785, 39)
        Me.EquivalentGrid.Name = "neq"
        Me.EquivalentGrid.RowHeadersVisible = False
        Me.EquivalentGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.EquivalentGrid.Size = New System.Drawing.Size(266, 420)
        Me.EquivalentGrid.TabIndex = 6
        '
        'PlotButton
        '
        Me.PlotButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PlotButton.Location = New System.Drawing.Point(22, 474)
        Me.PlotButton.Name = "Button2"
        Me.PlotButton.Size = New System.Drawing.Size(113, 23)
        Me.PlotButton.TabIndex = 7
        Me.PlotButton.Text = "Plot envelopes"
        Me.PlotButton.UseVisualStyleBackColor = True
        '
        'EqDispCheck
        '
        Me.EqDispCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EqDispCheck.AutoSize = True
        Me.EqDispCheck.Location = New System.Drawing.Point(785, 478)
        Me.EqDispCheck.Name = "eqDisp"
        Me.EqDispCheck.Size = New System.Drawing.Size(175, 17)
        Me.EqDispCheck.TabIndex = 9
        Me.EqDispCheck.Text = "Assume max displ. on half-cycle"
        Me.EqDispCheck.UseVisualStyleBackColor = True
        '
        'ForceSameDispCheck
        '
        Me.ForceSameDispCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ForceSameDispCheck.AutoSize = True
        Me.ForceSameDispCheck.Location = New System.Drawing.Point(160, 445)
        Me.ForceSameDispCheck.Name = "forceSameDisp"
        Me.ForceSameDispCheck.Size = New System.Drawing.Size(185, 17)
        Me.ForceSameDispCheck.TabIndex = 10
        Me.ForceSameDispCheck.Text = "Same displ. on force env. with tol."
        Me.ForceSameDispCheck.UseVisualStyleBackColor = True
        '
        'ToleranceUpDown
        '
        Me.ToleranceUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ToleranceUpDown.DecimalPlaces = 4
        Me.ToleranceUpDown.Increment = New Decimal(New Integer() {5, 0, 0, 262144})
        Me.ToleranceUpDown.Location = New System.Drawing.Point(351, 444)
        Me.ToleranceUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 458752})
        Me.ToleranceUpDown.Name = "tolV"
        Me.ToleranceUpDown.Size = New System.Drawing.Size(57, 20)
        Me.ToleranceUpDown.TabIndex = 11
        Me.ToleranceUpDown.Value = New Decimal(New Integer() {5, 0, 0, 196608})
        '
        'PtRangeUpDown
        '
        Me.PtRangeUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PtRangeUpDown.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.PtRangeUpDown.Location = New System.Drawing.Point(539, 444)
        Me.PtRangeUpDown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.PtRangeUpDown.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.PtRangeUpDown.Name = "ptrangeV"
        Me.PtRangeUpDown.Size = New System.Drawing.Size(51, 20)
        Me.PtRangeUpDown.TabIndex = 12
        Me.PtRangeUpDown.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'PtRangeLabel
        '
        Me.PtRangeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PtRangeLabel.AutoSize = True
        Me.PtRangeLabel.Location = New System.Drawing.Point(423, 446)
        Me.PtRangeLabel.Name = "Label3"
        Me.PtRangeLabel.Size = New System.Drawing.Size(110, 13)
        Me.PtRangeLabel.TabIndex = 13
        Me.PtRangeLabel.Text = "and pts. search range"
        '
        'UseEnvCheck
        '
        Me.UseEnvCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UseEnvCheck.AutoSize = True
        Me.UseEnvCheck.Enabled = False
        Me.UseEnvCheck.Location = New System.Drawing.Point(186, 478)
        Me.UseEnvCheck.Name = "useEnv"
        Me.UseEnvCheck.Size = New System.Drawing.Size(159, 17)
        Me.UseEnvCheck.TabIndex = 14
        Me.UseEnvCheck.Text = "Use point from envelope no."
        Me.UseEnvCheck.UseVisualStyleBackColor = True
        '
        'EquivNameColumn
        '
        Me.EquivNameColumn.HeaderText = "Name"
        Me.EquivNameColumn.Name = "DataGridViewTextBoxColumn7"
        '
        'EquivValueColumn
        '
        Me.EquivValueColumn.HeaderText = "Value"
        Me.EquivValueColumn.Name = "DataGridViewTextBoxColumn8"
        '
        'EpotColumn
        '
        Me.EpotColumn.HeaderText = "Epot"
        Me.EpotColumn.Name = "Epot"
        '
        'EdissColumn
        '
        Me.EdissColumn.HeaderText = "Ediss"
        Me.EdissColumn.Name = "Ediss"
        '
        'EnvelopeNoCombo
        '
        Me.EnvelopeNoCombo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EnvelopeNoCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EnvelopeNoCombo.Enabled = False
        Me.EnvelopeNoCombo.FormattingEnabled = True
        Me.EnvelopeNoCombo.Items.AddRange(New Object() {"1", "2", "3"})
        Me.EnvelopeNoCombo.Location = New System.Drawing.Point(351, 476)
        Me.EnvelopeNoCombo.Name = "envNo"
        Me.EnvelopeNoCombo.Size = New System.Drawing.Size(57, 21)
        Me.EnvelopeNoCombo.TabIndex = 15
        '
        'EnvelopeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1063, 509)
        Me.Controls.Add(Me.EnvelopeNoCombo)
        Me.Controls.Add(Me.UseEnvCheck)
        Me.Controls.Add(Me.PtRangeLabel)
        Me.Controls.Add(Me.PtRangeUpDown)
        Me.Controls.Add(Me.ToleranceUpDown)
        Me.Controls.Add(Me.ForceSameDispCheck)
        Me.Controls.Add(Me.EqDispCheck)
        Me.Controls.Add(Me.PlotButton)
        Me.Controls.Add(Me.EquivalentGrid)
        Me.Controls.Add(Me.DampingLabel)
        Me.Controls.Add(Me.ImpairmentLabel)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ImpairmentGrid)
        Me.Controls.Add(Me.EnvelopeTabs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "envelopes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Envelope curves"
        Me.EnvelopeTabs.ResumeLayout(False)
        Me.ForceTab.ResumeLayout(False)
        CType(Me.ForceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridContextMenu.ResumeLayout(False)
        Me.DisplacementTab.ResumeLayout(False)
        CType(Me.DisplacementGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpairmentGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EquivalentGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToleranceUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PtRangeUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EnvelopeTabs As System.Windows.Forms.TabControl
    Friend WithEvents ForceTab As System.Windows.Forms.TabPage
    Friend WithEvents DisplacementTab As System.Windows.Forms.TabPage
    Friend WithEvents ForceGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ImpairmentGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ImpairmentLabel As System.Windows.Forms.Label
    Friend WithEvents DampingLabel As System.Windows.Forms.Label
    Friend WithEvents ForceDisp1Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ForceLoad1Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ForceDisp2Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ForceLoad2Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ForceDisp3Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ForceLoad3Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DisplacementGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DispDisp1Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DispLoad1Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DispDisp2Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DispLoad2Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DispDisp3Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DispLoad3Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImpairNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImpairValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EquivalentGrid As System.Windows.Forms.DataGridView
    Friend WithEvents GridContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyTableItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlotButton As System.Windows.Forms.Button
    Friend WithEvents EqDispCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ForceSameDispCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ToleranceUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PtRangeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PtRangeLabel As System.Windows.Forms.Label
    Friend WithEvents UseEnvCheck As System.Windows.Forms.CheckBox
    Friend WithEvents EquivNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EquivValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EpotColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EdissColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnvelopeNoCombo As System.Windows.Forms.ComboBox
End Class
