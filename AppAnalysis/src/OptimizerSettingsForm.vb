''' <summary>
''' Lets the user edit seven optimizer parameters and saves them to InputVariablesMEM.txt in the
''' executable's folder. Each parameter is either one fixed value or a min, max and step range. Load
''' parses the file into the seven ParameterRange fields. Picking an entry in ParameterList copies
''' that parameter into the numeric controls, Update copies the controls back into it, and OK
''' rewrites the whole file from all seven fields and closes. Cancel closes without writing, so any
''' changes applied with Update are lost. List entries such as "alpha1Pivot" map to file keys such
''' as "alpha1" only through the matching branches in each handler.
''' </summary>
Public Class OptimizerSettingsForm
    ''' <summary>
    ''' IsFixed decides which fields count: FixedValue when True, otherwise MinValue, MaxValue and
    ''' StepValue. The fields of the other mode keep whatever they last held.
    ''' </summary>
    Public Class ParameterRange
        Public MinValue As Double
        Public MaxValue As Double
        Public StepValue As Double
        Public IsFixed As Boolean
        Public FixedValue As Double
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' One range per parameter, all zero with IsFixed False until Load fills them. If a key is
    ''' absent from the file, its range stays that way, and OK then writes it back as "0,0,0".
    ''' </summary>
    Private AlphaRange As New ParameterRange
    Private BetaRange As New ParameterRange
    Private GammaRange As New ParameterRange
    ''' <summary>
    ''' This field goes with file key "alpha1" and list entry "alpha1Pivot"; Beta1Range, Alpha2Range
    ''' and Beta2Range pair up the same way.
    ''' </summary>
    Private Alpha1Range As New ParameterRange
    Private Beta1Range As New ParameterRange
    Private Alpha2Range As New ParameterRange
    Private Beta2Range As New ParameterRange

    Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Reads every line of the file into memory first, then parses each line after the first into
    ''' the matching range. Any line whose key is not one of the seven is ignored.
    ''' </summary>
    Private Sub inputvar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim values As New List(Of String)
        ' The True argument lets the reader detect the encoding from a byte order mark. The path
        ' is built from the executable's folder, so the file must sit beside the program, or the
        ' constructor throws.
        Dim odfile As IO.StreamReader = New IO.StreamReader(My.Application.Info.DirectoryPath + "\InputVariablesMEM.txt", True)
        ' Peek returns -1 at end of stream, so every line, including a blank last one, is
        ' collected.
        Do While odfile.Peek <> -1
            values.Add(odfile.ReadLine)
        Loop
        odfile.Close()

        Dim k As Integer
        Dim line As String
        Dim items As String()
        ' Starts at index 1 so the first line is skipped, since OK always writes a comment header
        ' there. Whatever the first line holds is never parsed.
        For k = 1 To values.Count - 1
            line = values.Item(k)
            ' Splitting on the colon and dropping empty pieces turns "alpha: 0.1,0.9,0.1" into
            ' "alpha" and " 0.1,0.9,0.1", with the leading space kept in items(1). A line with no
            ' text after the colon yields one piece and fails the length check.
            items = line.Split(":".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            If items.Length > 1 Then
                If items(0) = "alpha" Then
                    ' The comma alone decides the mode. "alpha: 0.5" becomes fixed at 0.5,
                    ' converted implicitly from text to Double. "alpha: 0.1,0.9,0.1" becomes a
                    ' range.
                    If Not items(1).Contains(",") Then
                        AlphaRange.IsFixed = True
                        AlphaRange.FixedValue = items(1)
                    Else
                        AlphaRange.IsFixed = False
                        ' The text is split three times, once per field. A range with fewer than
                        ' three comma-separated pieces throws an index error here. Extra pieces
                        ' past the third are ignored.
                        AlphaRange.MinValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(0)
                        AlphaRange.MaxValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(1)
                        AlphaRange.StepValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(2)
                    End If
                End If
                ' Every key block runs on each line without Else, so if a key appears twice, the
                ' later line overwrites the earlier one.
                If items(0) = "beta" Then
                    If Not items(1).Contains(",") Then
                        BetaRange.IsFixed = True
                        BetaRange.FixedValue = items(1)
                    Else
                        BetaRange.IsFixed = False
                        BetaRange.MinValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(0)
                        BetaRange.MaxValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(1)
                        BetaRange.StepValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(2)
                    End If
                End If
                If items(0) = "gamma" Then
                    If Not items(1).Contains(",") Then
                        GammaRange.IsFixed = True
                        GammaRange.FixedValue = items(1)
                    Else
                        GammaRange.IsFixed = False
                        GammaRange.MinValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(0)
                        GammaRange.MaxValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(1)
                        GammaRange.StepValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(2)
                    End If
                End If
                ' The file key is "alpha1" here, while the list and the other handlers use
                ' "alpha1Pivot" for the same field.
                If items(0) = "alpha1" Then
                    If Not items(1).Contains(",") Then
                        Alpha1Range.IsFixed = True
                        Alpha1Range.FixedValue = items(1)
                    Else
                        Alpha1Range.IsFixed = False
                        Alpha1Range.MinValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(0)
                        Alpha1Range.MaxValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(1)
                        Alpha1Range.StepValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(2)
                    End If
                End If
                If items(0) = "beta1" Then
                    If Not items(1).Contains(",") Then
                        Beta1Range.IsFixed = True
                        Beta1Range.FixedValue = items(1)
                    Else
                        Beta1Range.IsFixed = False
                        Beta1Range.MinValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(0)
                        Beta1Range.MaxValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(1)
                        Beta1Range.StepValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(2)
                    End If
                End If
                If items(0) = "alpha2" Then
                    If Not items(1).Contains(",") Then
                        Alpha2Range.IsFixed = True
                        Alpha2Range.FixedValue = items(1)
                    Else
                        Alpha2Range.IsFixed = False
                        Alpha2Range.MinValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(0)
                        Alpha2Range.MaxValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(1)
                        Alpha2Range.StepValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(2)
                    End If
                End If
                If items(0) = "beta2" Then
                    If Not items(1).Contains(",") Then
                        Beta2Range.IsFixed = True
                        Beta2Range.FixedValue = items(1)
                    Else
                        Beta2Range.IsFixed = False
                        Beta2Range.MinValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(0)
                        Beta2Range.MaxValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(1)
                        Beta2Range.StepValue = items(1).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)(2)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the chosen parameter's stored values in the controls. Only the controls for the active
    ''' mode are set, so the others keep values from the previously shown parameter.
    ''' </summary>
    Private Sub ParameterList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParameterList.SelectedIndexChanged
        ' SelectedItem is compared as a string. When nothing is selected, no branch matches and
        ' the controls stay as they were.
        If ParameterList.SelectedItem = "alpha" Then
            If AlphaRange.IsFixed Then
                ' Assigning a Double to NumericUpDown.Value converts it to Decimal. A value
                ' outside the control's Minimum and Maximum throws ArgumentOutOfRangeException.
                FixedNumericUpDown.Value = AlphaRange.FixedValue
                FixedRadioButton.Checked = True
            Else
                VaryingRadioButton.Checked = True
                MinNumericUpDown.Value = AlphaRange.MinValue
                MaxNumericUpDown.Value = AlphaRange.MaxValue
                StepNumericUpDown.Value = AlphaRange.StepValue
            End If
        End If
        If ParameterList.SelectedItem = "beta" Then
            If BetaRange.IsFixed Then
                FixedNumericUpDown.Value = BetaRange.FixedValue
                FixedRadioButton.Checked = True
            Else
                VaryingRadioButton.Checked = True
                MinNumericUpDown.Value = BetaRange.MinValue
                MaxNumericUpDown.Value = BetaRange.MaxValue
                StepNumericUpDown.Value = BetaRange.StepValue
            End If
        End If
        If ParameterList.SelectedItem = "gamma" Then
            If GammaRange.IsFixed Then
                FixedNumericUpDown.Value = GammaRange.FixedValue
                FixedRadioButton.Checked = True
            Else
                VaryingRadioButton.Checked = True
                MinNumericUpDown.Value = GammaRange.MinValue
                MaxNumericUpDown.Value = GammaRange.MaxValue
                StepNumericUpDown.Value = GammaRange.StepValue
            End If
        End If
        ' Lists the parameter under "alpha1Pivot" but reads Alpha1Range, which Load filled from
        ' the "alpha1" key.
        If ParameterList.SelectedItem = "alpha1Pivot" Then
            If Alpha1Range.IsFixed Then
                FixedNumericUpDown.Value = Alpha1Range.FixedValue
                FixedRadioButton.Checked = True
            Else
                VaryingRadioButton.Checked = True
                MinNumericUpDown.Value = Alpha1Range.MinValue
                MaxNumericUpDown.Value = Alpha1Range.MaxValue
                StepNumericUpDown.Value = Alpha1Range.StepValue
            End If
        End If
        If ParameterList.SelectedItem = "beta1Pivot" Then
            If Beta1Range.IsFixed Then
                FixedNumericUpDown.Value = Beta1Range.FixedValue
                FixedRadioButton.Checked = True
            Else
                VaryingRadioButton.Checked = True
                MinNumericUpDown.Value = Beta1Range.MinValue
                MaxNumericUpDown.Value = Beta1Range.MaxValue
                StepNumericUpDown.Value = Beta1Range.StepValue
            End If
        End If
        If ParameterList.SelectedItem = "alpha2Pivot" Then
            If Alpha2Range.IsFixed Then
                FixedNumericUpDown.Value = Alpha2Range.FixedValue
                FixedRadioButton.Checked = True
            Else
                VaryingRadioButton.Checked = True
                MinNumericUpDown.Value = Alpha2Range.MinValue
                MaxNumericUpDown.Value = Alpha2Range.MaxValue
                StepNumericUpDown.Value = Alpha2Range.StepValue
            End If
        End If
        If ParameterList.SelectedItem = "beta2Pivot" Then
            If Beta2Range.IsFixed Then
                FixedNumericUpDown.Value = Beta2Range.FixedValue
                FixedRadioButton.Checked = True
            Else
                VaryingRadioButton.Checked = True
                MinNumericUpDown.Value = Beta2Range.MinValue
                MaxNumericUpDown.Value = Beta2Range.MaxValue
                StepNumericUpDown.Value = Beta2Range.StepValue
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving, so ranges changed with Update are dropped and the file keeps its old
    ''' contents.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the controls into the selected parameter only, converting each Decimal to Double.
    ''' Edits made before switching to another list entry without pressing Update are overwritten by
    ''' the selection handler.
    ''' </summary>
    Private Sub UpdateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateButton.Click
        If ParameterList.SelectedItem = "alpha" Then
            If FixedRadioButton.Checked Then
                ' Only FixedValue and IsFixed change here; the old Min, Max and Step stay in the
                ' range. OK writes just the active mode, so they are not saved.
                AlphaRange.FixedValue = FixedNumericUpDown.Value
                AlphaRange.IsFixed = True
            Else
                ' The old FixedValue is kept in memory, but OK will not write it while IsFixed is
                ' False.
                AlphaRange.IsFixed = False
                AlphaRange.MinValue = MinNumericUpDown.Value
                AlphaRange.MaxValue = MaxNumericUpDown.Value
                AlphaRange.StepValue = StepNumericUpDown.Value
            End If
        End If
        If ParameterList.SelectedItem = "beta" Then
            If FixedRadioButton.Checked Then
                BetaRange.FixedValue = FixedNumericUpDown.Value
                BetaRange.IsFixed = True
            Else
                BetaRange.IsFixed = False
                BetaRange.MinValue = MinNumericUpDown.Value
                BetaRange.MaxValue = MaxNumericUpDown.Value
                BetaRange.StepValue = StepNumericUpDown.Value
            End If
        End If
        If ParameterList.SelectedItem = "gamma" Then
            If FixedRadioButton.Checked Then
                GammaRange.FixedValue = FixedNumericUpDown.Value
                GammaRange.IsFixed = True
            Else
                GammaRange.IsFixed = False
                GammaRange.MinValue = MinNumericUpDown.Value
                GammaRange.MaxValue = MaxNumericUpDown.Value
                GammaRange.StepValue = StepNumericUpDown.Value
            End If
        End If
        If ParameterList.SelectedItem = "alpha1Pivot" Then
            If FixedRadioButton.Checked Then
                Alpha1Range.FixedValue = FixedNumericUpDown.Value
                Alpha1Range.IsFixed = True
            Else
                Alpha1Range.IsFixed = False
                Alpha1Range.MinValue = MinNumericUpDown.Value
                Alpha1Range.MaxValue = MaxNumericUpDown.Value
                Alpha1Range.StepValue = StepNumericUpDown.Value
            End If
        End If
        If ParameterList.SelectedItem = "beta1Pivot" Then
            If FixedRadioButton.Checked Then
                Beta1Range.FixedValue = FixedNumericUpDown.Value
                Beta1Range.IsFixed = True
            Else
                Beta1Range.IsFixed = False
                Beta1Range.MinValue = MinNumericUpDown.Value
                Beta1Range.MaxValue = MaxNumericUpDown.Value
                Beta1Range.StepValue = StepNumericUpDown.Value
            End If
        End If
        If ParameterList.SelectedItem = "alpha2Pivot" Then
            If FixedRadioButton.Checked Then
                Alpha2Range.FixedValue = FixedNumericUpDown.Value
                Alpha2Range.IsFixed = True
            Else
                Alpha2Range.IsFixed = False
                Alpha2Range.MinValue = MinNumericUpDown.Value
                Alpha2Range.MaxValue = MaxNumericUpDown.Value
                Alpha2Range.StepValue = StepNumericUpDown.Value
            End If
        End If
        If ParameterList.SelectedItem = "beta2Pivot" Then
            If FixedRadioButton.Checked Then
                Beta2Range.FixedValue = FixedNumericUpDown.Value
                Beta2Range.IsFixed = True
            Else
                Beta2Range.IsFixed = False
                Beta2Range.MinValue = MinNumericUpDown.Value
                Beta2Range.MaxValue = MaxNumericUpDown.Value
                Beta2Range.StepValue = StepNumericUpDown.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the whole file from all seven ranges, not only those touched in this session, and
    ''' then closes the form.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' False overwrites the file instead of appending, so the output holds only the lines
        ' written below.
        Dim file As IO.StreamWriter = New IO.StreamWriter(My.Application.Info.DirectoryPath + "\InputVariablesMEM.txt", False)
        ' Load skips this first line, so the header text itself is never read back.
        file.WriteLine("//Variabili di input: min, max, step")
        If AlphaRange.IsFixed Then
            ' The "key: value" format puts a space after the colon, which Load's colon split keeps
            ' at the start of the value. A fixed value has no comma, so Load reads it back as
            ' fixed.
            file.WriteLine("alpha: " & AlphaRange.FixedValue)
        Else
            ' The Doubles are joined with commas, for example "alpha: 0.1,0.9,0.1". Load splits on
            ' those same commas to recover min, max and step in this order.
            file.WriteLine("alpha: " & AlphaRange.MinValue & "," & AlphaRange.MaxValue & "," & AlphaRange.StepValue)
        End If
        If BetaRange.IsFixed Then
            file.WriteLine("beta: " & BetaRange.FixedValue)
        Else
            file.WriteLine("beta: " & BetaRange.MinValue & "," & BetaRange.MaxValue & "," & BetaRange.StepValue)
        End If
        If GammaRange.IsFixed Then
            file.WriteLine("gamma: " & GammaRange.FixedValue)
        Else
            file.WriteLine("gamma: " & GammaRange.MinValue & "," & GammaRange.MaxValue & "," & GammaRange.StepValue)
        End If
        If Alpha1Range.IsFixed Then
            file.WriteLine("alpha1: " & Alpha1Range.FixedValue)
        Else
            ' The key is written as "alpha1", which is the name Load looks for, not the
            ' "alpha1Pivot" entry shown in the list.
            file.WriteLine("alpha1: " & Alpha1Range.MinValue & "," & Alpha1Range.MaxValue & "," & Alpha1Range.StepValue)
        End If
        If Beta1Range.IsFixed Then
            file.WriteLine("beta1: " & Beta1Range.FixedValue)
        Else
            file.WriteLine("beta1: " & Beta1Range.MinValue & "," & Beta1Range.MaxValue & "," & Beta1Range.StepValue)
        End If
        If Alpha2Range.IsFixed Then
            file.WriteLine("alpha2: " & Alpha2Range.FixedValue)
        Else
            file.WriteLine("alpha2: " & Alpha2Range.MinValue & "," & Alpha2Range.MaxValue & "," & Alpha2Range.StepValue)
        End If
        If Beta2Range.IsFixed Then
            file.WriteLine("beta2: " & Beta2Range.FixedValue)
        Else
            file.WriteLine("beta2: " & Beta2Range.MinValue & "," & Beta2Range.MaxValue & "," & Beta2Range.StepValue)
        End If
        ' Closing the writer flushes its buffered lines to disk before the form closes.
        file.Close()
        Me.Close()
    End Sub

End Class
