<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.OkButton = New System.Windows.Forms.Button
        Me.AuthorLabel = New System.Windows.Forms.Label
        Me.WebsiteLink = New System.Windows.Forms.LinkLabel
        Me.EmailLink = New System.Windows.Forms.LinkLabel
        Me.EmailPrefixLabel = New System.Windows.Forms.Label
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.ContactPanel = New System.Windows.Forms.Panel
        Me.EnvelopesContactLink = New System.Windows.Forms.LinkLabel
        Me.EnvelopesLabel = New System.Windows.Forms.Label
        Me.UnitsEmailLink = New System.Windows.Forms.LinkLabel
        Me.OptimizationContactLink = New System.Windows.Forms.LinkLabel
        Me.OptimizationLabel = New System.Windows.Forms.Label
        Me.AutoCalibrationLabel = New System.Windows.Forms.Label
        Me.DotNetZipLabel = New System.Windows.Forms.Label
        Me.DotNetZipLink = New System.Windows.Forms.LinkLabel
        Me.ZedGraphLink = New System.Windows.Forms.LinkLabel
        Me.ZedGraphLabel = New System.Windows.Forms.Label
        Me.ContactPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(6, 9)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(282, 13)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "So.ph.i. - SOftware for PHenomenological Implementations"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(124, 247)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(44, 24)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "&OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'AuthorLabel
        '
        Me.AuthorLabel.AutoSize = True
        Me.AuthorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuthorLabel.Location = New System.Drawing.Point(7, 8)
        Me.AuthorLabel.Name = "AuthorLabel"
        Me.AuthorLabel.Size = New System.Drawing.Size(192, 17)
        Me.AuthorLabel.TabIndex = 3
        Me.AuthorLabel.Text = "Jane Doe 2009-2016"
        '
        'WebsiteLink
        '
        Me.WebsiteLink.AutoSize = True
        Me.WebsiteLink.Location = New System.Drawing.Point(7, 25)
        Me.WebsiteLink.Name = "WebsiteLink"
        Me.WebsiteLink.Size = New System.Drawing.Size(101, 13)
        Me.WebsiteLink.TabIndex = 7
        Me.WebsiteLink.TabStop = True
        Me.WebsiteLink.Text = "author.example"
        '
        'EmailLink
        '
        Me.EmailLink.AutoSize = True
        Me.EmailLink.Location = New System.Drawing.Point(42, 43)
        Me.EmailLink.Name = "EmailLink"
        Me.EmailLink.Size = New System.Drawing.Size(89, 13)
        Me.EmailLink.TabIndex = 8
        Me.EmailLink.TabStop = True
        Me.EmailLink.Text = "author@first-university.example"
        '
        'EmailPrefixLabel
        '
        Me.EmailPrefixLabel.AutoSize = True
        Me.EmailPrefixLabel.Location = New System.Drawing.Point(6, 43)
        Me.EmailPrefixLabel.Name = "EmailPrefixLabel"
        Me.EmailPrefixLabel.Size = New System.Drawing.Size(38, 13)
        Me.EmailPrefixLabel.TabIndex = 9
        Me.EmailPrefixLabel.Text = "Email: "
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(105, 29)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(92, 13)
        Me.VersionLabel.TabIndex = 10
        Me.VersionLabel.Text = "version 3.0-u1122"
        '
        'ContactPanel
        '
        Me.ContactPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContactPanel.Controls.Add(Me.EnvelopesContactLink)
        Me.ContactPanel.Controls.Add(Me.EnvelopesLabel)
        Me.ContactPanel.Controls.Add(Me.UnitsEmailLink)
        Me.ContactPanel.Controls.Add(Me.OptimizationContactLink)
        Me.ContactPanel.Controls.Add(Me.OptimizationLabel)
        Me.ContactPanel.Controls.Add(Me.AutoCalibrationLabel)
        Me.ContactPanel.Controls.Add(Me.EmailPrefixLabel)
        Me.ContactPanel.Controls.Add(Me.EmailLink)
        Me.ContactPanel.Controls.Add(Me.WebsiteLink)
        Me.ContactPanel.Controls.Add(Me.AuthorLabel)
        Me.ContactPanel.Location = New System.Drawing.Point(8, 111)
        Me.ContactPanel.Name = "ContactPanel"
        Me.ContactPanel.Size = New System.Drawing.Size(280, 130)
        Me.ContactPanel.TabIndex = 13
        '
        'EnvelopesContactLink
        '
        Me.EnvelopesContactLink.AutoSize = True
        Me.EnvelopesContactLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.4!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnvelopesContactLink.Location = New System.Drawing.Point(184, 98)
        Me.EnvelopesContactLink.Name = "EnvelopesContactLink"
        Me.EnvelopesContactLink.Size = New System.Drawing.Size(43, 13)
        Me.EnvelopesContactLink.TabIndex = 19
        Me.EnvelopesContactLink.TabStop = True
        Me.EnvelopesContactLink.Text = "Contact"
        '
        'EnvelopesLabel
        '
        Me.EnvelopesLabel.AutoSize = True
        Me.EnvelopesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.4!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnvelopesLabel.Location = New System.Drawing.Point(7, 99)
        Me.EnvelopesLabel.Name = "EnvelopesLabel"
        Me.EnvelopesLabel.Size = New System.Drawing.Size(149, 13)
        Me.EnvelopesLabel.TabIndex = 18
        Me.EnvelopesLabel.Text = "Envelopes algorithm by R. Green"
        '
        'UnitsEmailLink
        '
        Me.UnitsEmailLink.AutoSize = True
        Me.UnitsEmailLink.Location = New System.Drawing.Point(138, 43)
        Me.UnitsEmailLink.Name = "UnitsEmailLink"
        Me.UnitsEmailLink.Size = New System.Drawing.Size(87, 13)
        Me.UnitsEmailLink.TabIndex = 17
        Me.UnitsEmailLink.TabStop = True
        Me.UnitsEmailLink.Text = "author@second-university.example"
        '
        'OptimizationContactLink
        '
        Me.OptimizationContactLink.AutoSize = True
        Me.OptimizationContactLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.4!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptimizationContactLink.Location = New System.Drawing.Point(184, 82)
        Me.OptimizationContactLink.Name = "OptimizationContactLink"
        Me.OptimizationContactLink.Size = New System.Drawing.Size(43, 13)
        Me.OptimizationContactLink.TabIndex = 16
        Me.OptimizationContactLink.TabStop = True
        Me.OptimizationContactLink.Text = "Contact"
        '
        'OptimizationLabel
        '
        Me.OptimizationLabel.AutoSize = True
        Me.OptimizationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.4!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptimizationLabel.Location = New System.Drawing.Point(7, 83)
        Me.OptimizationLabel.Name = "OptimizationLabel"
        Me.OptimizationLabel.Size = New System.Drawing.Size(170, 13)
        Me.OptimizationLabel.TabIndex = 15
        Me.OptimizationLabel.Text = "Optimization algorithm by P. Brown"
        '
        'AutoCalibrationLabel
        '
        Me.AutoCalibrationLabel.AutoSize = True
        Me.AutoCalibrationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.4!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoCalibrationLabel.Location = New System.Drawing.Point(7, 67)
        Me.AutoCalibrationLabel.Name = "AutoCalibrationLabel"
        Me.AutoCalibrationLabel.Size = New System.Drawing.Size(252, 13)
        Me.AutoCalibrationLabel.TabIndex = 14
        Me.AutoCalibrationLabel.Text = "Auto-calibration algorithm by L. White - BSC thesis"
        '
        'DotNetZipLabel
        '
        Me.DotNetZipLabel.AutoSize = True
        Me.DotNetZipLabel.Location = New System.Drawing.Point(8, 56)
        Me.DotNetZipLabel.Name = "DotNetZipLabel"
        Me.DotNetZipLabel.Size = New System.Drawing.Size(144, 13)
        Me.DotNetZipLabel.TabIndex = 11
        Me.DotNetZipLabel.Text = "So.ph.i. uses DotNetZip v1.9"
        '
        'DotNetZipLink
        '
        Me.DotNetZipLink.AutoSize = True
        Me.DotNetZipLink.Location = New System.Drawing.Point(158, 56)
        Me.DotNetZipLink.Name = "DotNetZipLink"
        Me.DotNetZipLink.Size = New System.Drawing.Size(119, 13)
        Me.DotNetZipLink.TabIndex = 12
        Me.DotNetZipLink.TabStop = True
        Me.DotNetZipLink.Text = "dotnetzip.codeplex.com"
        '
        'ZedGraphLink
        '
        Me.ZedGraphLink.AutoSize = True
        Me.ZedGraphLink.Location = New System.Drawing.Point(158, 78)
        Me.ZedGraphLink.Name = "ZedGraphLink"
        Me.ZedGraphLink.Size = New System.Drawing.Size(124, 13)
        Me.ZedGraphLink.TabIndex = 15
        Me.ZedGraphLink.TabStop = True
        Me.ZedGraphLink.Text = "sf.net/projects/zedgraph"
        '
        'ZedGraphLabel
        '
        Me.ZedGraphLabel.AutoSize = True
        Me.ZedGraphLabel.Location = New System.Drawing.Point(8, 78)
        Me.ZedGraphLabel.Name = "ZedGraphLabel"
        Me.ZedGraphLabel.Size = New System.Drawing.Size(149, 13)
        Me.ZedGraphLabel.TabIndex = 14
        Me.ZedGraphLabel.Text = "So.ph.i. uses ZedGraph v5.15"
        '
        'AboutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 275)
        Me.Controls.Add(Me.ZedGraphLink)
        Me.Controls.Add(Me.ZedGraphLabel)
        Me.Controls.Add(Me.DotNetZipLink)
        Me.Controls.Add(Me.DotNetZipLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.ContactPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Information"
        Me.ContactPanel.ResumeLayout(False)
        Me.ContactPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents AuthorLabel As System.Windows.Forms.Label
    Friend WithEvents WebsiteLink As System.Windows.Forms.LinkLabel
    Friend WithEvents EmailLink As System.Windows.Forms.LinkLabel
    Friend WithEvents EmailPrefixLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents ContactPanel As System.Windows.Forms.Panel
    Friend WithEvents AutoCalibrationLabel As System.Windows.Forms.Label
    Friend WithEvents DotNetZipLabel As System.Windows.Forms.Label
    Friend WithEvents DotNetZipLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ZedGraphLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ZedGraphLabel As System.Windows.Forms.Label
    Friend WithEvents OptimizationLabel As System.Windows.Forms.Label
    Friend WithEvents OptimizationContactLink As System.Windows.Forms.LinkLabel
    Friend WithEvents UnitsEmailLink As System.Windows.Forms.LinkLabel
    Friend WithEvents EnvelopesContactLink As System.Windows.Forms.LinkLabel
    Friend WithEvents EnvelopesLabel As System.Windows.Forms.Label
End Class
