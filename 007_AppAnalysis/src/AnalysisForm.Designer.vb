Partial Class AnalysisForm
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AnalysisForm))
        Me.StepCountBox = New System.Windows.Forms.NumericUpDown
        Me.MinValueBox = New System.Windows.Forms.NumericUpDown
        Me.MaxValueBox = New System.Windows.Forms.NumericUpDown
        Me.PrecisionBox = New System.Windows.Forms.NumericUpDown
        Me.UnitsLabel = New System.Windows.Forms.Label
        Me.MinLabel = New System.Windows.Forms.Label
        Me.MaxLabel = New System.Windows.Forms.Label
        Me.ValueLabel = New System.Windows.Forms.Label
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.ImportDialog = New System.Windows.Forms.OpenFileDialog
        Me.ExportDialog = New System.Windows.Forms.SaveFileDialog
        Me.ProjectOpenDialog = New System.Windows.Forms.OpenFileDialog
        Me.ProjectSaveDialog = New System.Windows.Forms.SaveFileDialog
        Me.MainToolStrip = New System.Windows.Forms.ToolStrip
        Me.DeleteButton = New System.Windows.Forms.ToolStripButton
        Me.UndoSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportButton = New System.Windows.Forms.ToolStripButton
        Me.SaveButton = New System.Windows.Forms.ToolStripButton
        Me.OpenButton = New System.Windows.Forms.ToolStripButton
        Me.ToggleButton = New System.Windows.Forms.ToolStripButton
        Me.ColorSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.SettingsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RunButton = New System.Windows.Forms.ToolStripButton
        Me.ToolSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.ZoomMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PanMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ColorPickerSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.LegendMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScaleMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GridMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResultLabel = New System.Windows.Forms.Label
        Me.SecondImportDialog = New System.Windows.Forms.OpenFileDialog
        Me.DataGrid = New System.Windows.Forms.DataGridView
        Me.GraphContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.Components)
        Me.CurveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.ShowLegendCheckBox = New System.Windows.Forms.CheckBox
        Me.LineWidthBox = New System.Windows.Forms.NumericUpDown
        Me.GraphControl = New ZedGraph.ZedGraphControl
        Me.ExportAsDialog = New System.Windows.Forms.SaveFileDialog
        Me.ClearButton = New System.Windows.Forms.Button
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.Components)
        Me.IntervalBox = New System.Windows.Forms.NumericUpDown
        Me.AutoScaleCheckBox = New System.Windows.Forms.CheckBox
        Me.ResetButton = New System.Windows.Forms.Button
        Me.GridCheckBox = New System.Windows.Forms.CheckBox
        Me.SecondDataGrid = New System.Windows.Forms.DataGridView
        CType(Me.StepCountBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinValueBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxValueBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrecisionBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainToolStrip.SuspendLayout()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GraphContextMenu.SuspendLayout()
        CType(Me.LineWidthBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IntervalBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecondDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'StepCountBox
        Me.StepCountBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StepCountBox.DecimalPlaces = 3
        Me.StepCountBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepCountBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.StepCountBox.Location = New System.Drawing.Point(38, 490)
        Me.StepCountBox.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.StepCountBox.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.StepCountBox.Name = "ymin"
        Me.StepCountBox.Size = New System.Drawing.Size(55, 19)
        Me.StepCountBox.TabIndex = 31
        Me.StepCountBox.Value = New Decimal(New Integer() {150, 0, 0, -2147483648})
        'MinValueBox
        Me.MinValueBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MinValueBox.DecimalPlaces = 3
        Me.MinValueBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinValueBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MinValueBox.Location = New System.Drawing.Point(38, 470)
        Me.MinValueBox.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.MinValueBox.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.MinValueBox.Name = "ymax"
        Me.MinValueBox.Size = New System.Drawing.Size(55, 19)
        Me.MinValueBox.TabIndex = 30
        Me.MinValueBox.Value = New Decimal(New Integer() {150, 0, 0, 0})
        'MaxValueBox
        Me.MaxValueBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MaxValueBox.DecimalPlaces = 3
        Me.MaxValueBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxValueBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MaxValueBox.Location = New System.Drawing.Point(38, 447)
        Me.MaxValueBox.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.MaxValueBox.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.MaxValueBox.Name = "xmin"
        Me.MaxValueBox.Size = New System.Drawing.Size(55, 19)
        Me.MaxValueBox.TabIndex = 29
        Me.MaxValueBox.Value = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        'PrecisionBox
        Me.PrecisionBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PrecisionBox.DecimalPlaces = 3
        Me.PrecisionBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecisionBox.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.PrecisionBox.Location = New System.Drawing.Point(38, 427)
        Me.PrecisionBox.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.PrecisionBox.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.PrecisionBox.Name = "xmax"
        Me.PrecisionBox.Size = New System.Drawing.Size(55, 19)
        Me.PrecisionBox.TabIndex = 28
        Me.PrecisionBox.Value = New Decimal(New Integer() {40, 0, 0, 0})
        'UnitsLabel
        Me.UnitsLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsLabel.AutoSize = True
        Me.UnitsLabel.Location = New System.Drawing.Point(4, 492)
        Me.UnitsLabel.Name = "Label23"
        Me.UnitsLabel.Size = New System.Drawing.Size(30, 13)
        Me.UnitsLabel.TabIndex = 27
        Me.UnitsLabel.Text = "Ymin"
        'MinLabel
        Me.MinLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MinLabel.AutoSize = True
        Me.MinLabel.Location = New System.Drawing.Point(4, 474)
        Me.MinLabel.Name = "Label24"
        Me.MinLabel.Size = New System.Drawing.Size(33, 13)
        Me.MinLabel.TabIndex = 26
        Me.MinLabel.Text = "Ymax"
        'MaxLabel
        Me.MaxLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MaxLabel.AutoSize = True
        Me.MaxLabel.Location = New System.Drawing.Point(4, 449)
        Me.MaxLabel.Name = "Label22"
        Me.MaxLabel.Size = New System.Drawing.Size(30, 13)
        Me.MaxLabel.TabIndex = 25
        Me.MaxLabel.Text = "Xmin"
        'ValueLabel
        Me.ValueLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ValueLabel.AutoSize = True
        Me.ValueLabel.Location = New System.Drawing.Point(4, 431)
        Me.ValueLabel.Name = "Label20"
        Me.ValueLabel.Size = New System.Drawing.Size(33, 13)
        Me.ValueLabel.TabIndex = 24
        Me.ValueLabel.Text = "Xmax"
        'StatusLabel
        Me.StatusLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(735, 9)
        Me.StatusLabel.Name = "Label1"
        Me.StatusLabel.Size = New System.Drawing.Size(113, 13)
        Me.StatusLabel.TabIndex = 23
        Me.StatusLabel.Text = "Control parameters"
        'ProjectSaveDialog
        Me.ProjectSaveDialog.DefaultExt = "jpg"
        Me.ProjectSaveDialog.Filter = "File JPEG|*.jpg;*.jpeg|File BMP|*.bmp"
        'MainToolStrip
        Me.MainToolStrip.BackColor = System.Drawing.SystemColors.Menu
        Me.MainToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MainToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteButton, Me.UndoSplitButton, Me.ExportButton, Me.SaveButton, Me.OpenButton, Me.ToggleButton, Me.ColorSplitButton, Me.ExportSplitButton, Me.RunButton, Me.ToolSplitButton, Me.ColorPickerSplitButton})
        Me.MainToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.MainToolStrip.Location = New System.Drawing.Point(0, 27)
        Me.MainToolStrip.Name = "ToolStrip1"
        Me.MainToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MainToolStrip.Size = New System.Drawing.Size(129, 253)
        Me.MainToolStrip.Stretch = True
        Me.MainToolStrip.TabIndex = 0
        'DeleteButton
        Me.DeleteButton.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.DeleteButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteButton.Name = "ToolStripButton2"
        Me.DeleteButton.Size = New System.Drawing.Size(51, 20)
        Me.DeleteButton.Tag = ""
        Me.DeleteButton.Text = "New"
        Me.DeleteButton.ToolTipText = "New data set"
        'UndoSplitButton
        Me.UndoSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyMenuItem, Me.PasteMenuItem})
        Me.UndoSplitButton.Image = CType(resources.GetObject("importbutt.Image"), System.Drawing.Image)
        Me.UndoSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoSplitButton.Name = "importbutt"
        Me.UndoSplitButton.Size = New System.Drawing.Size(75, 20)
        Me.UndoSplitButton.Text = "Import"
        'CopyMenuItem
        Me.CopyMenuItem.Image = CType(resources.GetObject("ImportCSVToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyMenuItem.Name = "ImportCSVToolStripMenuItem"
        Me.CopyMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.CopyMenuItem.Text = "Import CSV"
        'PasteMenuItem
        Me.PasteMenuItem.Image = CType(resources.GetObject("ImportImageToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteMenuItem.Name = "ImportImageToolStripMenuItem"
        Me.PasteMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PasteMenuItem.Text = "Import image"
        'ExportButton
        Me.ExportButton.Image = CType(resources.GetObject("loaddatabutt.Image"), System.Drawing.Image)
        Me.ExportButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportButton.Name = "loaddatabutt"
        Me.ExportButton.Size = New System.Drawing.Size(75, 20)
        Me.ExportButton.Text = "Open file"
        'SaveButton
        Me.SaveButton.Image = CType(resources.GetObject("savebutt.Image"), System.Drawing.Image)
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "savebutt"
        Me.SaveButton.Size = New System.Drawing.Size(70, 20)
        Me.SaveButton.Text = "Save file"
        'OpenButton
        Me.OpenButton.Image = CType(resources.GetObject("plotbutt.Image"), System.Drawing.Image)
        Me.OpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenButton.Name = "plotbutt"
        Me.OpenButton.Size = New System.Drawing.Size(74, 20)
        Me.OpenButton.Text = "Plot data"
        'ToggleButton
        Me.ToggleButton.Image = CType(resources.GetObject("calibbutt.Image"), System.Drawing.Image)
        Me.ToggleButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToggleButton.Name = "calibbutt"
        Me.ToggleButton.Size = New System.Drawing.Size(114, 20)
        Me.ToggleButton.Text = "Auto-calibration"
        'ColorSplitButton
        Me.ColorSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItem, Me.HelpMenuItem, Me.ExitMenuItem, Me.ViewMenuItem})
        Me.ColorSplitButton.Image = CType(resources.GetObject("execute_butt.Image"), System.Drawing.Image)
        Me.ColorSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ColorSplitButton.Name = "execute_butt"
        Me.ColorSplitButton.Size = New System.Drawing.Size(79, 20)
        Me.ColorSplitButton.Text = "Execute"
        'FileMenuItem
        Me.FileMenuItem.Image = CType(resources.GetObject("SinusoidalDispToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FileMenuItem.Name = "SinusoidalDispToolStripMenuItem"
        Me.FileMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.FileMenuItem.Text = "Sinusoidal disp."
        'HelpMenuItem
        Me.HelpMenuItem.Image = CType(resources.GetObject("ExperimentalDispToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HelpMenuItem.Name = "ExperimentalDispToolStripMenuItem"
        Me.HelpMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.HelpMenuItem.Text = "Experimental disp."
        'ExitMenuItem
        Me.ExitMenuItem.Name = "EnergyPlotsToolStripMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ExitMenuItem.Text = "Energy plots"
        'ViewMenuItem
        Me.ViewMenuItem.Image = CType(resources.GetObject("ExportNumDataToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewMenuItem.Name = "ExportNumDataToolStripMenuItem"
        Me.ViewMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ViewMenuItem.Text = "Export num. data"
        'ExportSplitButton
        Me.ExportSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutMenuItem, Me.SettingsMenuItem})
        Me.ExportSplitButton.Image = CType(resources.GetObject("optimbutton.Image"), System.Drawing.Image)
        Me.ExportSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportSplitButton.Name = "optimbutton"
        Me.ExportSplitButton.Size = New System.Drawing.Size(108, 20)
        Me.ExportSplitButton.Text = "Optimization"
        'SettingsMenuItem
        Me.SettingsMenuItem.Image = CType(resources.GetObject("GeneticOptToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SettingsMenuItem.Name = "GeneticOptToolStripMenuItem"
        Me.SettingsMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.SettingsMenuItem.Text = "Genetic optimizer"
        'AboutMenuItem
        Me.AboutMenuItem.Image = CType(resources.GetObject("ScanOptimizerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutMenuItem.Name = "ScanOptimizerToolStripMenuItem"
        Me.AboutMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.AboutMenuItem.Text = "Scan optimizer"
        'RunButton
        Me.RunButton.Image = CType(resources.GetObject("exportbutt.Image"), System.Drawing.Image)
        Me.RunButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RunButton.Name = "exportbutt"
        Me.RunButton.Size = New System.Drawing.Size(96, 20)
        Me.RunButton.Text = "Export image"
        'ToolSplitButton
        Me.ToolSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomMenuItem, Me.PanMenuItem})
        Me.ToolSplitButton.Image = CType(resources.GetObject("abaqus.Image"), System.Drawing.Image)
        Me.ToolSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSplitButton.Name = "abaqus"
        Me.ToolSplitButton.Size = New System.Drawing.Size(108, 20)
        Me.ToolSplitButton.Text = "Abaqus code"
        'ZoomMenuItem
        Me.ZoomMenuItem.Image = CType(resources.GetObject("AbaqusCodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ZoomMenuItem.Name = "AbaqusCodeToolStripMenuItem"
        Me.ZoomMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.ZoomMenuItem.Text = "Abaqus code"
        'PanMenuItem
        Me.PanMenuItem.Image = CType(resources.GetObject("OpenSeesCodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PanMenuItem.Name = "OpenSeesCodeToolStripMenuItem"
        Me.PanMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.PanMenuItem.Text = "OpenSees code"
        'ColorPickerSplitButton
        Me.ColorPickerSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LegendMenuItem, Me.ScaleMenuItem, Me.GridMenuItem})
        Me.ColorPickerSplitButton.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ColorPickerSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ColorPickerSplitButton.Name = "ToolStripSplitButton1"
        Me.ColorPickerSplitButton.Size = New System.Drawing.Size(128, 20)
        Me.ColorPickerSplitButton.Text = "Backbone curves"
        'LegendMenuItem
        Me.LegendMenuItem.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.LegendMenuItem.Name = "ToolStripMenuItem1"
        Me.LegendMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LegendMenuItem.Text = "Tri-linear curve"
        'ScaleMenuItem
        Me.ScaleMenuItem.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ScaleMenuItem.Name = "ToolStripMenuItem2"
        Me.ScaleMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ScaleMenuItem.Text = "EN envelope curves"
        'GridMenuItem
        Me.GridMenuItem.Image = CType(resources.GetObject("EnvelopeCurvesISOToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GridMenuItem.Name = "EnvelopeCurvesISOToolStripMenuItem"
        Me.GridMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.GridMenuItem.Text = "ISO envelope curves"
        'ResultLabel
        Me.ResultLabel.AutoSize = True
        Me.ResultLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResultLabel.Location = New System.Drawing.Point(5, 9)
        Me.ResultLabel.Name = "Label25"
        Me.ResultLabel.Size = New System.Drawing.Size(38, 13)
        Me.ResultLabel.TabIndex = 32
        Me.ResultLabel.Text = "Tools"
        'SecondImportDialog
        Me.SecondImportDialog.Filter = "CSV files (*.csv)|*.csv|TXT files (*.txt)|*.txt"
        'DataGrid
        Me.DataGrid.AllowUserToAddRows = False
        Me.DataGrid.AllowUserToDeleteRows = False
        Me.DataGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me.DataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid.ColumnHeadersVisible = False
        Me.DataGrid.ContextMenuStrip = Me.GraphContextMenu
        Me.DataGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DataGrid.Location = New System.Drawing.Point(738, 27)
        Me.DataGrid.Name = "dataview"
        Me.DataGrid.RowHeadersVisible = False
        Me.DataGrid.Size = New System.Drawing.Size(141, 462)
        Me.DataGrid.TabIndex = 33
        'GraphContextMenu
        Me.GraphContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurveMenuItem})
        Me.GraphContextMenu.Name = "copyTables"
        Me.GraphContextMenu.Size = New System.Drawing.Size(132, 26)
        'CurveMenuItem
        Me.CurveMenuItem.Name = "CopyToolStripMenuItem"
        Me.CurveMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.CurveMenuItem.Text = "Copy table"
        'BrowseButton
        Me.BrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BrowseButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BrowseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseButton.Image = CType(resources.GetObject("refreshButt.Image"), System.Drawing.Image)
        Me.BrowseButton.Location = New System.Drawing.Point(12, 512)
        Me.BrowseButton.Name = "refreshButt"
        Me.BrowseButton.Size = New System.Drawing.Size(109, 19)
        Me.BrowseButton.TabIndex = 36
        Me.BrowseButton.Text = "Refresh"
        Me.BrowseButton.UseVisualStyleBackColor = True
        'ShowLegendCheckBox
        Me.ShowLegendCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowLegendCheckBox.AutoSize = True
        Me.ShowLegendCheckBox.Location = New System.Drawing.Point(12, 291)
        Me.ShowLegendCheckBox.Name = "maxload"
        Me.ShowLegendCheckBox.Size = New System.Drawing.Size(88, 17)
        Me.ShowLegendCheckBox.TabIndex = 37
        Me.ShowLegendCheckBox.Text = "User d(Fmax)"
        Me.ShowLegendCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShowLegendCheckBox.UseVisualStyleBackColor = True
        'LineWidthBox
        Me.LineWidthBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LineWidthBox.DecimalPlaces = 2
        Me.LineWidthBox.Enabled = False
        Me.LineWidthBox.Location = New System.Drawing.Point(33, 308)
        Me.LineWidthBox.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.LineWidthBox.Name = "umd"
        Me.LineWidthBox.Size = New System.Drawing.Size(61, 20)
        Me.LineWidthBox.TabIndex = 38
        Me.LineWidthBox.Value = New Decimal(New Integer() {30, 0, 0, 0})
        'GraphControl
        Me.GraphControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GraphControl.Location = New System.Drawing.Point(132, 9)
        Me.GraphControl.Name = "zgc1"
        Me.GraphControl.ScrollGrace = 0
        Me.GraphControl.ScrollMaxX = 0
        Me.GraphControl.ScrollMaxY = 0
        Me.GraphControl.ScrollMaxY2 = 0
        Me.GraphControl.ScrollMinX = 0
        Me.GraphControl.ScrollMinY = 0
        Me.GraphControl.ScrollMinY2 = 0
        Me.GraphControl.Size = New System.Drawing.Size(597, 522)
        Me.GraphControl.TabIndex = 39
        'ExportAsDialog
        Me.ExportAsDialog.DefaultExt = "csv"
        Me.ExportAsDialog.Filter = "CSV File|*.csv"
        Me.ExportAsDialog.Title = "Export CSV file"
        'ClearButton
        Me.ClearButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ClearButton.Location = New System.Drawing.Point(738, 495)
        Me.ClearButton.Name = "impText"
        Me.ClearButton.Size = New System.Drawing.Size(141, 36)
        Me.ClearButton.TabIndex = 40
        Me.ClearButton.Text = "Import parameters"
        Me.ClearButton.UseVisualStyleBackColor = True
        'RefreshTimer
        Me.RefreshTimer.Interval = 3000
        'IntervalBox
        Me.IntervalBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IntervalBox.Enabled = False
        Me.IntervalBox.Location = New System.Drawing.Point(33, 351)
        Me.IntervalBox.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.IntervalBox.Name = "cutval"
        Me.IntervalBox.Size = New System.Drawing.Size(61, 20)
        Me.IntervalBox.TabIndex = 42
        Me.IntervalBox.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'AutoScaleCheckBox
        Me.AutoScaleCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AutoScaleCheckBox.AutoSize = True
        Me.AutoScaleCheckBox.Location = New System.Drawing.Point(12, 334)
        Me.AutoScaleCheckBox.Name = "limcsv"
        Me.AutoScaleCheckBox.Size = New System.Drawing.Size(66, 17)
        Me.AutoScaleCheckBox.TabIndex = 41
        Me.AutoScaleCheckBox.Text = "Cut CSV"
        Me.AutoScaleCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AutoScaleCheckBox.UseVisualStyleBackColor = True
        'ResetButton
        Me.ResetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ResetButton.Enabled = False
        Me.ResetButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ResetButton.Location = New System.Drawing.Point(33, 375)
        Me.ResetButton.Name = "cutb"
        Me.ResetButton.Size = New System.Drawing.Size(60, 20)
        Me.ResetButton.TabIndex = 43
        Me.ResetButton.Text = "Cut"
        Me.ResetButton.UseVisualStyleBackColor = True
        'GridCheckBox
        Me.GridCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GridCheckBox.AutoSize = True
        Me.GridCheckBox.Location = New System.Drawing.Point(12, 401)
        Me.GridCheckBox.Name = "piv"
        Me.GridCheckBox.Size = New System.Drawing.Size(81, 17)
        Me.GridCheckBox.TabIndex = 44
        Me.GridCheckBox.Text = "Pivot model"
        Me.GridCheckBox.UseVisualStyleBackColor = True
        'SecondDataGrid
        Me.SecondDataGrid.AllowUserToAddRows = False
        Me.SecondDataGrid.AllowUserToDeleteRows = False
        Me.SecondDataGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SecondDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SecondDataGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me.SecondDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SecondDataGrid.ColumnHeadersVisible = False
        Me.SecondDataGrid.ContextMenuStrip = Me.GraphContextMenu
        Me.SecondDataGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.SecondDataGrid.Location = New System.Drawing.Point(738, 49)
        Me.SecondDataGrid.Name = "propsPivot"
        Me.SecondDataGrid.RowHeadersVisible = False
        Me.SecondDataGrid.Size = New System.Drawing.Size(141, 417)
        Me.SecondDataGrid.TabIndex = 45
        Me.SecondDataGrid.Visible = False
        'AnalysisForm
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(881, 534)
        Me.Controls.Add(Me.SecondDataGrid)
        Me.Controls.Add(Me.GridCheckBox)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.IntervalBox)
        Me.Controls.Add(Me.AutoScaleCheckBox)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.GraphControl)
        Me.Controls.Add(Me.LineWidthBox)
        Me.Controls.Add(Me.ShowLegendCheckBox)
        Me.Controls.Add(Me.DataGrid)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.ResultLabel)
        Me.Controls.Add(Me.MainToolStrip)
        Me.Controls.Add(Me.StepCountBox)
        Me.Controls.Add(Me.MinValueBox)
        Me.Controls.Add(Me.MaxValueBox)
        Me.Controls.Add(Me.PrecisionBox)
        Me.Controls.Add(Me.UnitsLabel)
        Me.Controls.Add(Me.MinLabel)
        Me.Controls.Add(Me.MaxLabel)
        Me.Controls.Add(Me.ValueLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 480)
        Me.Name = "general"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " module"
        CType(Me.StepCountBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinValueBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxValueBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrecisionBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GraphContextMenu.ResumeLayout(False)
        CType(Me.LineWidthBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IntervalBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecondDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
