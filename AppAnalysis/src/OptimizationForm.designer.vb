<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptimizationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptimizationForm))
        Me.box = New System.Windows.Forms.PictureBox()
        Me.terButt = New System.Windows.Forms.Button()
        CType(Me.box, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'box
        '
        Me.box.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box.Location = New System.Drawing.Point(0, 1)
        Me.box.Name = "box"
        Me.box.Size = New System.Drawing.Size(454, 333)
        Me.box.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.box.TabIndex = 0
        Me.box.TabStop = False
        '
        'terButt
        '
        Me.terButt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.terButt.Location = New System.Drawing.Point(143, 340)
        Me.terButt.Name = "terButt"
        Me.terButt.Size = New System.Drawing.Size(162, 23)
        Me.terButt.TabIndex = 1
        Me.terButt.Text = "Terminate and keep best"
        Me.terButt.UseVisualStyleBackColor = True
        '
        'showOptim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 368)
        Me.Controls.Add(Me.terButt)
        Me.Controls.Add(Me.box)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "showOptim"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Optimization in progress..."
        CType(Me.box, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents box As System.Windows.Forms.PictureBox
    Friend WithEvents terButt As System.Windows.Forms.Button
End Class
