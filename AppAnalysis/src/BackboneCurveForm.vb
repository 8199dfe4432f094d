''' <summary>
''' Form that closes itself as soon as Button1 is clicked.
''' </summary>
Public Class BackboneCurveForm

    Private Sub closeTrigger() Handles Button1.Click
        Me.Close()
    End Sub
End Class
