''' <summary>
''' Dialog that sets envelope plotting options and hands them to the active analysis window. Plot
''' reads EnvelopeIndex and the equal-displacement box at click time and passes them to the Owner's
''' active MDI child, which must be an AnalysisForm. The force-same-displacement box enables or
''' disables the envelope controls.
''' </summary>
Public Class EnvelopeForm
    ''' <summary>
    ''' Passed as the first argument to Analyze; callers set it before Plot is clicked.
    ''' </summary>
    Public EnvelopeIndex As Integer = 0
    Sub New()
        InitializeComponent()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub CopyTableItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyTableItem.Click
        Dim fromTsm As ToolStripItem = TryCast(sender, ToolStripItem)
        If fromTsm IsNot Nothing Then
            ' Get the ContextMenuStrip that owns the selected item (checking for null result)
            Dim owner As ContextMenuStrip = TryCast(fromTsm.Owner, ContextMenuStrip)

            If Not owner Is Nothing Then
                ' Get the control that is displaying this context menu
                Dim sourceControl As Control = owner.SourceControl
                ' Copies from whichever grid opened the menu, using the default AnalysisForm
                ' instance.
                Call My.Forms.AnalysisForm.CopyGridToClipboard(CType(sourceControl, DataGridView))
            End If
        End If

    End Sub

    Private Sub PlotButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlotButton.Click
        Dim analysis As AnalysisForm = DirectCast(Me.Owner.ActiveMdiChild, AnalysisForm)
        Call analysis.Analyze(EnvelopeIndex, EqDispCheck.Checked)
    End Sub

    Private Sub EqDispCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EqDispCheck.CheckedChanged
        ' Any toggle switches to the second tab.
        EnvelopeTabs.SelectedIndex = 1
    End Sub

    Private Sub EnvelopeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The combo must hold at least one item, or this assignment throws.
        EnvelopeNoCombo.SelectedIndex = 0
    End Sub

    Private Sub ForceSameDispCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForceSameDispCheck.CheckedChanged
        ' Unchecking also clears UseEnvCheck, so a disabled box never stays checked.
        If ForceSameDispCheck.Checked = False Then
            UseEnvCheck.Enabled = False
            UseEnvCheck.Checked = False
            EnvelopeNoCombo.Enabled = False
        Else
            UseEnvCheck.Enabled = True
            EnvelopeNoCombo.Enabled = True
        End If
    End Sub
End Class
