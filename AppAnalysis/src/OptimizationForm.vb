''' <summary>
''' Its button sets the public Terminated flag, which other code can read to stop optimizing; the
''' form does not close itself.
''' </summary>
Public Class OptimizationForm
    Public Terminated As Boolean = False
    Private Sub globTrigger() Handles MyBase.Load
        Application.DoEvents()
    End Sub
    Private Sub trigger_terminate() Handles terButt.Click
        Terminated = True
        Me.Text = "Terminating optimizer..."
    End Sub
End Class
