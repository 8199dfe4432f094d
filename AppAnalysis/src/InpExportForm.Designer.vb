<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InpExportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InpExportForm))
        Me.CopyButton = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.ContentBox = New System.Windows.Forms.TextBox
        Me.SaveButton = New System.Windows.Forms.Button
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'CopyButton
        '
        Me.CopyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CopyButton.Location = New System.Drawing.Point(290, 184)
        Me.CopyButton.Name = "Button1"
        Me.CopyButton.Size = New System.Drawing.Size(128, 26)
        Me.CopyButton.TabIndex = 0
        Me.CopyButton.Text = "Copy to clipboard"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(424, 184)
        Me.OkButton.Name = "Button2"
        Me.OkButton.Size = New System.Drawing.Size(99, 26)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'ContentBox
        '
        Me.ContentBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContentBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContentBox.Location = New System.Drawing.Point(3, 2)
        Me.ContentBox.Multiline = True
        Me.ContentBox.Name = "testoab"
        Me.ContentBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ContentBox.Size = New System.Drawing.Size(548, 176)
        Me.ContentBox.TabIndex = 2
        Me.ContentBox.WordWrap = False
        '
        'SaveButton
        '
        Me.SaveButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveButton.Location = New System.Drawing.Point(156, 184)
        Me.SaveButton.Name = "Button3"
        Me.SaveButton.Size = New System.Drawing.Size(128, 26)
        Me.SaveButton.TabIndex = 3
        Me.SaveButton.Text = "Save as INP..."
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'SaveDialog
        '
        Me.SaveDialog.DefaultExt = "inp"
        Me.SaveDialog.Filter = "INP file|*.inp"
        Me.SaveDialog.Title = "Save as INP file..."
        '
        'InpExportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 215)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.ContentBox)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CopyButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "abaquscd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Props code"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ContentBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
End Class
