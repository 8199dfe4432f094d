Partial Class AnalysisForm
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AnalysisForm))
        Me.YMinInput = New System.Windows.Forms.NumericUpDown
        Me.YMaxInput = New System.Windows.Forms.NumericUpDown
        Me.XMinInput = New System.Windows.Forms.NumericUpDown
        Me.XMaxInput = New System.Windows.Forms.NumericUpDown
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
        Me.NewButton = New System.Windows.Forms.ToolStripButton
        Me.ImportSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.ImportCsvMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportImageMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadDataButton = New System.Windows.Forms.ToolStripButton
        Me.SaveButton = New System.Windows.Forms.ToolStripButton
        Me.PlotButton = New System.Windows.Forms.ToolStripButton
        Me.CalibrateButton = New System.Windows.Forms.ToolStripButton
        Me.ExecuteSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.SinusoidalDispMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExperimentalDispMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnergyPlotsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportNumDataMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptimizeSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.GeneticOptMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScanOptimizerMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportImageButton = New System.Windows.Forms.ToolStripButton
        Me.AbaqusSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.AbaqusCodeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenSeesCodeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackboneSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.TrilinearMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnvelopeEnMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnvelopeIsoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResultLabel = New System.Windows.Forms.Label
        Me.SecondImportDialog = New System.Windows.Forms.OpenFileDialog
        Me.DataGrid = New System.Windows.Forms.DataGridView
        Me.CopyContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.Components)
        Me.CopyTableMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshButton = New System.Windows.Forms.Button
        Me.MaxLoadCheckBox = New System.Windows.Forms.CheckBox
        Me.UmdInput = New System.Windows.Forms.NumericUpDown
        Me.GraphControl = New ZedGraph.ZedGraphControl
        Me.ExportAsDialog = New System.Windows.Forms.SaveFileDialog
        Me.ImportTextButton = New System.Windows.Forms.Button
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.Components)
        Me.IntervalBox = New System.Windows.Forms.NumericUpDown
        Me.LimitCsvCheckBox = New System.Windows.Forms.CheckBox
        Me.CutButton = New System.Windows.Forms.Button
        Me.PivotCheckBox = New System.Windows.Forms.CheckBox
        Me.SecondDataGrid = New System.Windows.Forms.DataGridView
        CType(Me.YMinInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YMaxInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XMinInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XMaxInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainToolStrip.SuspendLayout()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CopyContextMenu.SuspendLayout()
        CType(Me.UmdInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IntervalBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecondDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'YMinInput
        Me.YMinInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YMinInput.DecimalPlaces = 3
        Me.YMinInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YMinInput.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.YMinInput.Location = New System.Drawing.Point(38, 490)
        Me.YMinInput.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.YMinInput.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.YMinInput.Name = "ymin"
        Me.YMinInput.Size = New System.Drawing.Size(55, 19)
        Me.YMinInput.TabIndex = 31
        Me.YMinInput.Value = New Decimal(New Integer() {150, 0, 0, -2147483648})
        'YMaxInput
        Me.YMaxInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YMaxInput.DecimalPlaces = 3
        Me.YMaxInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YMaxInput.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.YMaxInput.Location = New System.Drawing.Point(38, 470)
        Me.YMaxInput.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.YMaxInput.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.YMaxInput.Name = "ymax"
        Me.YMaxInput.Size = New System.Drawing.Size(55, 19)
        Me.YMaxInput.TabIndex = 30
        Me.YMaxInput.Value = New Decimal(New Integer() {150, 0, 0, 0})
        'XMinInput
        Me.XMinInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.XMinInput.DecimalPlaces = 3
        Me.XMinInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XMinInput.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.XMinInput.Location = New System.Drawing.Point(38, 447)
        Me.XMinInput.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.XMinInput.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.XMinInput.Name = "xmin"
        Me.XMinInput.Size = New System.Drawing.Size(55, 19)
        Me.XMinInput.TabIndex = 29
        Me.XMinInput.Value = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        'XMaxInput
        Me.XMaxInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.XMaxInput.DecimalPlaces = 3
        Me.XMaxInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XMaxInput.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.XMaxInput.Location = New System.Drawing.Point(38, 427)
        Me.XMaxInput.Maximum = New Decimal(New Integer() {1410065408, 2, 0, 0})
        Me.XMaxInput.Minimum = New Decimal(New Integer() {1410065408, 2, 0, -2147483648})
        Me.XMaxInput.Name = "xmax"
        Me.XMaxInput.Size = New System.Drawing.Size(55, 19)
        Me.XMaxInput.TabIndex = 28
        Me.XMaxInput.Value = New Decimal(New Integer() {40, 0, 0, 0})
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
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewButton, Me.ImportSplitButton, Me.LoadDataButton, Me.SaveButton, Me.PlotButton, Me.CalibrateButton, Me.ExecuteSplitButton, Me.OptimizeSplitButton, Me.ExportImageButton, Me.AbaqusSplitButton, Me.BackboneSplitButton})
        Me.MainToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.MainToolStrip.Location = New System.Drawing.Point(0, 27)
        Me.MainToolStrip.Name = "ToolStrip1"
        Me.MainToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MainToolStrip.Size = New System.Drawing.Size(129, 253)
        Me.MainToolStrip.Stretch = True
        Me.MainToolStrip.TabIndex = 0
        'NewButton
        Me.NewButton.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.NewButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewButton.Name = "ToolStripButton2"
        Me.NewButton.Size = New System.Drawing.Size(51, 20)
        Me.NewButton.Tag = ""
        Me.NewButton.Text = "New"
        Me.NewButton.ToolTipText = "New data set"
        'ImportSplitButton
        Me.ImportSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportCsvMenuItem, Me.ImportImageMenuItem})
        Me.ImportSplitButton.Image = CType(resources.GetObject("importbutt.Image"), System.Drawing.Image)
        Me.ImportSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportSplitButton.Name = "importbutt"
        Me.ImportSplitButton.Size = New System.Drawing.Size(75, 20)
        Me.ImportSplitButton.Text = "Import"
        'ImportCsvMenuItem
        Me.ImportCsvMenuItem.Image = CType(resources.GetObject("ImportCSVToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportCsvMenuItem.Name = "ImportCSVToolStripMenuItem"
        Me.ImportCsvMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ImportCsvMenuItem.Text = "Import CSV"
        'ImportImageMenuItem
        Me.ImportImageMenuItem.Image = CType(resources.GetObject("ImportImageToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportImageMenuItem.Name = "ImportImageToolStripMenuItem"
        Me.ImportImageMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ImportImageMenuItem.Text = "Import image"
        'LoadDataButton
        Me.LoadDataButton.Image = CType(resources.GetObject("loaddatabutt.Image"), System.Drawing.Image)
        Me.LoadDataButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LoadDataButton.Name = "loaddatabutt"
        Me.LoadDataButton.Size = New System.Drawing.Size(75, 20)
        Me.LoadDataButton.Text = "Open file"
        'SaveButton
        Me.SaveButton.Image = CType(resources.GetObject("savebutt.Image"), System.Drawing.Image)
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "savebutt"
        Me.SaveButton.Size = New System.Drawing.Size(70, 20)
        Me.SaveButton.Text = "Save file"
        'PlotButton
        Me.PlotButton.Image = CType(resources.GetObject("plotbutt.Image"), System.Drawing.Image)
        Me.PlotButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PlotButton.Name = "plotbutt"
        Me.PlotButton.Size = New System.Drawing.Size(74, 20)
        Me.PlotButton.Text = "Plot data"
        'CalibrateButton
        Me.CalibrateButton.Image = CType(resources.GetObject("calibbutt.Image"), System.Drawing.Image)
        Me.CalibrateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CalibrateButton.Name = "calibbutt"
        Me.CalibrateButton.Size = New System.Drawing.Size(114, 20)
        Me.CalibrateButton.Text = "Auto-calibration"
        'ExecuteSplitButton
        Me.ExecuteSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SinusoidalDispMenuItem, Me.ExperimentalDispMenuItem, Me.EnergyPlotsMenuItem, Me.ExportNumDataMenuItem})
        Me.ExecuteSplitButton.Image = CType(resources.GetObject("execute_butt.Image"), System.Drawing.Image)
        Me.ExecuteSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExecuteSplitButton.Name = "execute_butt"
        Me.ExecuteSplitButton.Size = New System.Drawing.Size(79, 20)
        Me.ExecuteSplitButton.Text = "Execute"
        'SinusoidalDispMenuItem
        Me.SinusoidalDispMenuItem.Image = CType(resources.GetObject("SinusoidalDispToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SinusoidalDispMenuItem.Name = "SinusoidalDispToolStripMenuItem"
        Me.SinusoidalDispMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SinusoidalDispMenuItem.Text = "Sinusoidal disp."
        'ExperimentalDispMenuItem
        Me.ExperimentalDispMenuItem.Image = CType(resources.GetObject("ExperimentalDispToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExperimentalDispMenuItem.Name = "ExperimentalDispToolStripMenuItem"
        Me.ExperimentalDispMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ExperimentalDispMenuItem.Text = "Experimental disp."
        'EnergyPlotsMenuItem
        Me.EnergyPlotsMenuItem.Name = "EnergyPlotsToolStripMenuItem"
        Me.EnergyPlotsMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.EnergyPlotsMenuItem.Text = "Energy plots"
        'ExportNumDataMenuItem
        Me.ExportNumDataMenuItem.Image = CType(resources.GetObject("ExportNumDataToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportNumDataMenuItem.Name = "ExportNumDataToolStripMenuItem"
        Me.ExportNumDataMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ExportNumDataMenuItem.Text = "Export num. data"
        'OptimizeSplitButton
        Me.OptimizeSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScanOptimizerMenuItem, Me.GeneticOptMenuItem})
        Me.OptimizeSplitButton.Image = CType(resources.GetObject("optimbutton.Image"), System.Drawing.Image)
        Me.OptimizeSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OptimizeSplitButton.Name = "optimbutton"
        Me.OptimizeSplitButton.Size = New System.Drawing.Size(108, 20)
        Me.OptimizeSplitButton.Text = "Optimization"
        'GeneticOptMenuItem
        Me.GeneticOptMenuItem.Image = CType(resources.GetObject("GeneticOptToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GeneticOptMenuItem.Name = "GeneticOptToolStripMenuItem"
        Me.GeneticOptMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.GeneticOptMenuItem.Text = "Genetic optimizer"
        'ScanOptimizerMenuItem
        Me.ScanOptimizerMenuItem.Image = CType(resources.GetObject("ScanOptimizerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ScanOptimizerMenuItem.Name = "ScanOptimizerToolStripMenuItem"
        Me.ScanOptimizerMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ScanOptimizerMenuItem.Text = "Scan optimizer"
        'ExportImageButton
        Me.ExportImageButton.Image = CType(resources.GetObject("exportbutt.Image"), System.Drawing.Image)
        Me.ExportImageButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportImageButton.Name = "exportbutt"
        Me.ExportImageButton.Size = New System.Drawing.Size(96, 20)
        Me.ExportImageButton.Text = "Export image"
        'AbaqusSplitButton
        Me.AbaqusSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbaqusCodeMenuItem, Me.OpenSeesCodeMenuItem})
        Me.AbaqusSplitButton.Image = CType(resources.GetObject("abaqus.Image"), System.Drawing.Image)
        Me.AbaqusSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AbaqusSplitButton.Name = "abaqus"
        Me.AbaqusSplitButton.Size = New System.Drawing.Size(108, 20)
        Me.AbaqusSplitButton.Text = "Abaqus code"
        'AbaqusCodeMenuItem
        Me.AbaqusCodeMenuItem.Image = CType(resources.GetObject("AbaqusCodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AbaqusCodeMenuItem.Name = "AbaqusCodeToolStripMenuItem"
        Me.AbaqusCodeMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.AbaqusCodeMenuItem.Text = "Abaqus code"
        'OpenSeesCodeMenuItem
        Me.OpenSeesCodeMenuItem.Image = CType(resources.GetObject("OpenSeesCodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenSeesCodeMenuItem.Name = "OpenSeesCodeToolStripMenuItem"
        Me.OpenSeesCodeMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.OpenSeesCodeMenuItem.Text = "OpenSees code"
        'BackboneSplitButton
        Me.BackboneSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TrilinearMenuItem, Me.EnvelopeEnMenuItem, Me.EnvelopeIsoMenuItem})
        Me.BackboneSplitButton.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.BackboneSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackboneSplitButton.Name = "ToolStripSplitButton1"
        Me.BackboneSplitButton.Size = New System.Drawing.Size(128, 20)
        Me.BackboneSplitButton.Text = "Backbone curves"
        'TrilinearMenuItem
        Me.TrilinearMenuItem.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.TrilinearMenuItem.Name = "ToolStripMenuItem1"
        Me.TrilinearMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TrilinearMenuItem.Text = "Tri-linear curve"
        'EnvelopeEnMenuItem
        Me.EnvelopeEnMenuItem.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.EnvelopeEnMenuItem.Name = "ToolStripMenuItem2"
        Me.EnvelopeEnMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EnvelopeEnMenuItem.Text = "EN envelope curves"
        'EnvelopeIsoMenuItem
        Me.EnvelopeIsoMenuItem.Image = CType(resources.GetObject("EnvelopeCurvesISOToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EnvelopeIsoMenuItem.Name = "EnvelopeCurvesISOToolStripMenuItem"
        Me.EnvelopeIsoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EnvelopeIsoMenuItem.Text = "ISO envelope curves"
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
        Me.DataGrid.ContextMenuStrip = Me.CopyContextMenu
        Me.DataGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DataGrid.Location = New System.Drawing.Point(738, 27)
        Me.DataGrid.Name = "dataview"
        Me.DataGrid.RowHeadersVisible = False
        Me.DataGrid.Size = New System.Drawing.Size(141, 462)
        Me.DataGrid.TabIndex = 33
        'CopyContextMenu
        Me.CopyContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyTableMenuItem})
        Me.CopyContextMenu.Name = "copyTables"
        Me.CopyContextMenu.Size = New System.Drawing.Size(132, 26)
        'CopyTableMenuItem
        Me.CopyTableMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyTableMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.CopyTableMenuItem.Text = "Copy table"
        'RefreshButton
        Me.RefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RefreshButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RefreshButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefreshButton.Image = CType(resources.GetObject("refreshButt.Image"), System.Drawing.Image)
        Me.RefreshButton.Location = New System.Drawing.Point(12, 512)
        Me.RefreshButton.Name = "refreshButt"
        Me.RefreshButton.Size = New System.Drawing.Size(109, 19)
        Me.RefreshButton.TabIndex = 36
        Me.RefreshButton.Text = "Refresh"
        Me.RefreshButton.UseVisualStyleBackColor = True
        'MaxLoadCheckBox
        Me.MaxLoadCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MaxLoadCheckBox.AutoSize = True
        Me.MaxLoadCheckBox.Location = New System.Drawing.Point(12, 291)
        Me.MaxLoadCheckBox.Name = "maxload"
        Me.MaxLoadCheckBox.Size = New System.Drawing.Size(88, 17)
        Me.MaxLoadCheckBox.TabIndex = 37
        Me.MaxLoadCheckBox.Text = "User d(Fmax)"
        Me.MaxLoadCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MaxLoadCheckBox.UseVisualStyleBackColor = True
        'UmdInput
        Me.UmdInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UmdInput.DecimalPlaces = 2
        Me.UmdInput.Enabled = False
        Me.UmdInput.Location = New System.Drawing.Point(33, 308)
        Me.UmdInput.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.UmdInput.Name = "umd"
        Me.UmdInput.Size = New System.Drawing.Size(61, 20)
        Me.UmdInput.TabIndex = 38
        Me.UmdInput.Value = New Decimal(New Integer() {30, 0, 0, 0})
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
        'ImportTextButton
        Me.ImportTextButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportTextButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ImportTextButton.Location = New System.Drawing.Point(738, 495)
        Me.ImportTextButton.Name = "impText"
        Me.ImportTextButton.Size = New System.Drawing.Size(141, 36)
        Me.ImportTextButton.TabIndex = 40
        Me.ImportTextButton.Text = "Import parameters"
        Me.ImportTextButton.UseVisualStyleBackColor = True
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
        'LimitCsvCheckBox
        Me.LimitCsvCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LimitCsvCheckBox.AutoSize = True
        Me.LimitCsvCheckBox.Location = New System.Drawing.Point(12, 334)
        Me.LimitCsvCheckBox.Name = "limcsv"
        Me.LimitCsvCheckBox.Size = New System.Drawing.Size(66, 17)
        Me.LimitCsvCheckBox.TabIndex = 41
        Me.LimitCsvCheckBox.Text = "Cut CSV"
        Me.LimitCsvCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LimitCsvCheckBox.UseVisualStyleBackColor = True
        'CutButton
        Me.CutButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CutButton.Enabled = False
        Me.CutButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CutButton.Location = New System.Drawing.Point(33, 375)
        Me.CutButton.Name = "cutb"
        Me.CutButton.Size = New System.Drawing.Size(60, 20)
        Me.CutButton.TabIndex = 43
        Me.CutButton.Text = "Cut"
        Me.CutButton.UseVisualStyleBackColor = True
        'PivotCheckBox
        Me.PivotCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PivotCheckBox.AutoSize = True
        Me.PivotCheckBox.Location = New System.Drawing.Point(12, 401)
        Me.PivotCheckBox.Name = "piv"
        Me.PivotCheckBox.Size = New System.Drawing.Size(81, 17)
        Me.PivotCheckBox.TabIndex = 44
        Me.PivotCheckBox.Text = "Pivot model"
        Me.PivotCheckBox.UseVisualStyleBackColor = True
        'SecondDataGrid
        Me.SecondDataGrid.AllowUserToAddRows = False
        Me.SecondDataGrid.AllowUserToDeleteRows = False
        Me.SecondDataGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SecondDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SecondDataGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me.SecondDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SecondDataGrid.ColumnHeadersVisible = False
        Me.SecondDataGrid.ContextMenuStrip = Me.CopyContextMenu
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
        Me.Controls.Add(Me.PivotCheckBox)
        Me.Controls.Add(Me.CutButton)
        Me.Controls.Add(Me.IntervalBox)
        Me.Controls.Add(Me.LimitCsvCheckBox)
        Me.Controls.Add(Me.ImportTextButton)
        Me.Controls.Add(Me.GraphControl)
        Me.Controls.Add(Me.UmdInput)
        Me.Controls.Add(Me.MaxLoadCheckBox)
        Me.Controls.Add(Me.DataGrid)
        Me.Controls.Add(Me.RefreshButton)
        Me.Controls.Add(Me.ResultLabel)
        Me.Controls.Add(Me.MainToolStrip)
        Me.Controls.Add(Me.YMinInput)
        Me.Controls.Add(Me.YMaxInput)
        Me.Controls.Add(Me.XMinInput)
        Me.Controls.Add(Me.XMaxInput)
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
        CType(Me.YMinInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YMaxInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XMinInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XMaxInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CopyContextMenu.ResumeLayout(False)
        CType(Me.UmdInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IntervalBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecondDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
