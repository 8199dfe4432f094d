<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParameterEditorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParameterEditorForm))
        Me.controldata = New System.Windows.Forms.DataGridView
        Me.PropName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Consider = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Min = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Max = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.StepValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.okbutt = New System.Windows.Forms.Button
        Me.cancelbutt = New System.Windows.Forms.Button
        Me.typelab = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SaveSCO = New System.Windows.Forms.SaveFileDialog
        Me.OpenSCO = New System.Windows.Forms.OpenFileDialog
        CType(Me.controldata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'controldata
        '
        Me.controldata.AllowUserToAddRows = False
        Me.controldata.AllowUserToDeleteRows = False
        Me.controldata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.controldata.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.controldata.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me.controldata.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.controldata.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PropName, Me.Value, Me.Consider, Me.Min, Me.Max, Me.StepValue})
        Me.controldata.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.controldata.Location = New System.Drawing.Point(7, 27)
        Me.controldata.Name = "controldata"
        Me.controldata.RowHeadersVisible = False
        Me.controldata.Size = New System.Drawing.Size(336, 327)
        Me.controldata.TabIndex = 34
        '
        'PropName
        '
        Me.PropName.FillWeight = 77.3604!
        Me.PropName.HeaderText = "Name"
        Me.PropName.Name = "PropName"
        '
        'Value
        '
        Me.Value.FillWeight = 77.3604!
        Me.Value.HeaderText = "Value"
        Me.Value.Name = "Value"
        '
        'Consider
        '
        Me.Consider.FillWeight = 213.198!
        Me.Consider.HeaderText = "Consider"
        Me.Consider.Items.AddRange(New Object() {"exclude", "dependent", "independent"})
        Me.Consider.Name = "Consider"
        Me.Consider.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Consider.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Min
        '
        Me.Min.FillWeight = 77.3604!
        Me.Min.HeaderText = "Min"
        Me.Min.Name = "Min"
        '
        'Max
        '
        Me.Max.FillWeight = 77.3604!
        Me.Max.HeaderText = "Max"
        Me.Max.Name = "Max"
        '
        'StepValue
        '
        Me.StepValue.FillWeight = 77.3604!
        Me.StepValue.HeaderText = "Step"
        Me.StepValue.Name = "StepValue"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Scan optimizer control parameters"
        '
        'okbutt
        '
        Me.okbutt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.okbutt.Location = New System.Drawing.Point(353, 303)
        Me.okbutt.Name = "okbutt"
        Me.okbutt.Size = New System.Drawing.Size(75, 23)
        Me.okbutt.TabIndex = 36
        Me.okbutt.Text = "OK"
        Me.okbutt.UseVisualStyleBackColor = True
        '
        'cancelbutt
        '
        Me.cancelbutt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cancelbutt.Location = New System.Drawing.Point(353, 331)
        Me.cancelbutt.Name = "cancelbutt"
        Me.cancelbutt.Size = New System.Drawing.Size(75, 23)
        Me.cancelbutt.TabIndex = 37
        Me.cancelbutt.Text = "Cancel"
        Me.cancelbutt.UseVisualStyleBackColor = True
        '
        'typelab
        '
        Me.typelab.AutoSize = True
        Me.typelab.Location = New System.Drawing.Point(177, 6)
        Me.typelab.Name = "typelab"
        Me.typelab.Size = New System.Drawing.Size(10, 13)
        Me.typelab.TabIndex = 38
        Me.typelab.Text = "-"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(353, 27)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 44)
        Me.Button1.TabIndex = 39
        Me.Button1.Text = "Load settings"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(353, 77)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 44)
        Me.Button2.TabIndex = 40
        Me.Button2.Text = "Save settings"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'SaveSCO
        '
        Me.SaveSCO.Filter = "SCO file|*.sco"
        Me.SaveSCO.Title = "Save parameters set"
        '
        'OpenSCO
        '
        Me.OpenSCO.Filter = "SCO file|*.sco"
        Me.OpenSCO.Title = "Open parameters set"
        '
        'sparam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 366)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.typelab)
        Me.Controls.Add(Me.cancelbutt)
        Me.Controls.Add(Me.okbutt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.controldata)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "sparam"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan optimizer settings"
        CType(Me.controldata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents controldata As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents okbutt As System.Windows.Forms.Button
    Friend WithEvents cancelbutt As System.Windows.Forms.Button
    Friend WithEvents typelab As System.Windows.Forms.Label
    Friend WithEvents PropName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Consider As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Min As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Max As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StepValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents SaveSCO As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenSCO As System.Windows.Forms.OpenFileDialog

End Class
