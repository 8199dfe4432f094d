' Builds a table of tri-linear backbone points for one model and shows it in a grid. The caller
' sets _modelName and ModelData before the form loads. On Load, ModelData is split on ";" into an
' element type, a value count and the values. Those values fill a helper table whose rows are then
' combined into displacement/force pairs. The element type decides which set of points is
' produced.
Imports System.Windows.Forms


Partial Public Class BackboneForm

    Public _modelName As String
    Private _modelData As String

    ''' <summary>
    ''' Must be set before Load; each value after the count becomes one row of InnerCalcTab, so row
    ''' indexes later refer to field position minus two.
    ''' </summary>
    Public Property ModelData As String
        Get
            Return _modelData
        End Get
        Set(ByVal value As String)
            _modelData = value
        End Set
    End Property

    Private Sub bbone_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "Tri-linear backbone - " + _modelName
        Dim InnerCalcTab As New DataTable

        Dim syst As Integer

        Dim i As Integer
        InnerCalcTab.Columns.Add()
        InnerCalcTab.Columns.Add()

        Dim out As String = ModelData
        Dim datarray As DataTable
        Dim delims() As Char = New Char() {";"c}
        Dim words() As String = out.Split(delims)
        Dim ElasticType As String = words(0)
        syst = CInt(words(1))
        ' Needs at least syst + 2 fields; every branch reads row 8, Diagonal reads rows 20 and 21,
        ' and Hold-down reads rows 10 and 11.
        For i = 0 To syst - 1 Step 1
            InnerCalcTab.Rows.Add()
            InnerCalcTab.Rows(i).Item(1) = words(i + 2)
        Next
        datarray = New DataTable
        datarray.Columns.Add("Displacement", GetType(Double))
        datarray.Columns.Add("Force", GetType(Double))
        Dim Fy As Double
        Dim fh As Double
        Dim Kel As Double
        Dim rough As Double
        Dim fRef2 As Double
        Dim axial As Double


        fRef2 = CDbl(InnerCalcTab.Rows(1).Item(1))
        Kel = CDbl(InnerCalcTab.Rows(1).Item(1)) / CDbl(InnerCalcTab.Rows(0).Item(1)) 'K_el  
        Fy = CDbl(InnerCalcTab.Rows(3).Item(1))  ''Fy
        ' The cells hold strings, so this arithmetic relies on late-bound conversion; e.g. rows
        ' 0..3 = 2, 10, 5, 20 give Kel = 5 and rough = 5 + (20 - 10) / 5 = 7.
        rough = Kel + CDbl((InnerCalcTab.Rows(3).Item(1) - InnerCalcTab.Rows(1).Item(1)) / InnerCalcTab.Rows(2).Item(1))
        fh = CDbl(InnerCalcTab.Rows(8).Item(1)) 'Fh
        axial = CDbl(InnerCalcTab.Rows(3).Item(1) + ((fh - rough) * InnerCalcTab.Rows(4).Item(1))) ' Ultimate force and displacement

        ' Symmetric seven-point curve through the origin, with negative points mirroring the
        ' positive ones.
        If ElasticType = "Angle bracket" Or ElasticType = "Screw" Then
            datarray.Rows.Add(-fh, -axial)
            datarray.Rows.Add(-rough, -Fy)
            datarray.Rows.Add(-Kel, -fRef2)
            datarray.Rows.Add(0, 0)
            datarray.Rows.Add(Kel, fRef2)
            datarray.Rows.Add(rough, Fy)
            datarray.Rows.Add(fh, axial)

        ElseIf ElasticType = "Diagonal" Then
            Dim lat As Double
            Dim leng As Double
            lat = CDbl(InnerCalcTab.Rows(21).Item(1) / InnerCalcTab.Rows(20).Item(1))
            ' Gives 1/sqrt(1 + lat²); lat = 0.75 gives leng = 0.8, so displacements scale by 0.8
            ' and forces divide by 1.6.
            leng = 1 / (Math.Sqrt(1 + (lat ^ 2)))
            datarray.Rows.Add(-fh * leng, -axial / (2 * leng))
            datarray.Rows.Add(-rough * leng, -Fy / (2 * leng))
            datarray.Rows.Add(-Kel * leng, -fRef2 / (2 * leng))
            datarray.Rows.Add(0, 0)
            datarray.Rows.Add(Kel * leng, fRef2 / (2 * leng))
            datarray.Rows.Add(rough * leng, Fy / (2 * leng))
            datarray.Rows.Add(fh * leng, axial / (2 * leng))
        ElseIf ElasticType = "Hold-down" Then
            ' Only one negative-side point, whose displacement is row 10 / (row 11 × row 0).
            datarray.Rows.Add(InnerCalcTab.Rows(10).Item(1) / (InnerCalcTab.Rows(11).Item(1) * InnerCalcTab.Rows(0).Item(1)), InnerCalcTab.Rows(10).Item(1))
            datarray.Rows.Add(0, 0)
            datarray.Rows.Add(Kel, fRef2)
            datarray.Rows.Add(rough, Fy)
            datarray.Rows.Add(fh, axial)
        Else
            ' datarray keeps its two columns but has no rows, and it is still bound below.
            MsgBox("Please deactivate Pivot model check to see the backbone points!")
        End If
        PointsGrid.DataSource = datarray
        ' Column sorting is turned off so the rows stay in curve order.
        PointsGrid.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        PointsGrid.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Close()

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAllButton.Click

        BackboneCurveForm.Show()
    End Sub

End Class
