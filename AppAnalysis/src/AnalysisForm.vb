' Declares a Windows Forms window that plots and tabulates analysis data, holding its controls and
' the state other code reads and writes. The form holds numeric range inputs, toolbar and split
' buttons with menu items, file dialogs, a ZedGraph plot control, two data grids and a timer. It
' also keeps public tables, scale and offset factors, and private status flags, all set to their
' starting values when the form is constructed. The constructor builds the controls through
' InitializeComponent. Dispose releases the component container before the base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region " System Form Attributes "

    ''' <summary>
    ''' Container for non-visual components; Dispose releases it only when it was assigned.
    ''' </summary>
    Private Components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents, so any handler with a Handles clause on these fields is attached when
    ''' the field is assigned and detached when it is replaced.
    ''' </summary>
    Friend WithEvents YMinInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents YMaxInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents XMinInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents XMaxInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents AxisLabelX As System.Windows.Forms.Label
    Friend WithEvents AxisLabelY As System.Windows.Forms.Label
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents ParameterLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents OpenDataDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveResultsDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenResultsDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ExportFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MainToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents PlotButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents LoadDataButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportImageButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusLabel2 As System.Windows.Forms.Label
    Friend WithEvents ImportCsvDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents ExecuteSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents SinusoidalDispMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExperimentalDispMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxLoadCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UmdInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ExportCsvDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ExportNumDataMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlotControl As ZedGraph.ZedGraphControl
    Friend WithEvents ImportTextButton As System.Windows.Forms.Button
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' The only control field with an underscore-prefixed name; it is still Friend and WithEvents
    ''' like the others.
    ''' </summary>
    Friend WithEvents _cutValueInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents LimitCsvCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CutButton As System.Windows.Forms.Button
    Friend WithEvents AbaqusSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents AbaqusCodeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSeesCodeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ImportCsvMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OptimizeSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents GeneticOptMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScanOptimizerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PivotCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EnergyPlotsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalibrateButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BackboneSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TrilinearMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnvelopeEnMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnvelopeIsoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResultsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents PivotPropertiesGrid As System.Windows.Forms.DataGridView
#End Region

#Region " Variables "

#Region " Main "

    ''' <summary>
    ''' Public fields with no initializer start at Nothing for the String and 0.0 for the Doubles
    ''' until other code sets them.
    ''' </summary>
    Public ConnectionType As String
    Public ScaleX As Double
    Public ScaleY As Double
    Public OffsetX As Double
    Public OffsetY As Double
    Public LoadFactor As Double
    Public StepSize As Double
    Public ThresholdValue As Double
    Public CutOffValue As Double
    ''' <summary>
    ''' Each table is created with the form instance, so code reading these fields gets an empty
    ''' DataTable rather than Nothing until a field is reassigned.
    ''' </summary>
    Public ParameterTable As DataTable = New DataTable
    Public CurveTable As DataTable = New DataTable
    Public BackupTable As DataTable = New DataTable
    Public BilinearTable As DataTable = New DataTable
    ''' <summary>
    ''' Row index and mode both start at 0.
    ''' </summary>
    Public CurrentRow As Integer = 0
    Public ExportPath As String
    Public ExecuteMode As Integer = 0
    Public EdTarget As Double
    Public NumericalT As Double
    Public DamageRatio As Double
    Public IsImporting As Boolean = False
    ''' <summary>
    ''' Created empty with the form, so code can call Add without a Nothing check.
    ''' </summary>
    Public LoadValues As List(Of Double) = New List(Of Double)

    ''' <summary>
    ''' Private state starts with no file path and every flag False.
    ''' </summary>
    Dim _dataFilePath As String
    Dim _isRunning As Boolean = False
    Dim _executed As Boolean = False

    ''' <summary>
    ''' Both point lists start empty with the form, so a plot built from them before any data is
    ''' loaded has no points.
    ''' </summary>
    Dim _expectedPoints As ZedGraph.PointPairList = New ZedGraph.PointPairList
    Dim _numericPoints As ZedGraph.PointPairList = New ZedGraph.PointPairList

    Dim _isCalibrated As Boolean = False

    ''' <summary>
    ''' Default colours are Green and Blue; they are fields, so they can be changed at run time.
    ''' </summary>
    Dim UnloadingColor As Color = Color.Green
    Dim ReloadingColor As Color = Color.Blue

    Dim _isDirty As Boolean = False

    ''' <summary>
    ''' Has no initializer and stays Nothing until code assigns a GraphPane.
    ''' </summary>
    Public Pane As ZedGraph.GraphPane

#End Region

#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the controls that the WithEvents
    ''' fields refer to.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger steps over this method rather than into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if releasing the components throws.
        Try
            ' When disposing is False, as on a finalizer call, the managed components are left
            ' alone and only the base cleanup runs.
            If disposing AndAlso Components IsNot Nothing Then
                Components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
