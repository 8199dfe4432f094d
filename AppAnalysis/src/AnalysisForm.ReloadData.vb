' Optionally re-reads value pairs from the file chosen in SecondImportDialog into CurveTable, then
' redraws and copies the resulting axis limits into the four bound inputs.
Imports System.Math
Imports ZedGraph


Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form

    Private Sub ReloadData(Optional ByVal readFile As Boolean = True)
        ' With readFile False, the existing CurveTable rows are kept and only redrawn.
        If readFile Then
            'READING THE DATAS...
            CurveTable.Rows.Clear()
            Dim stream As New System.IO.StreamReader(SecondImportDialog.FileName)
            Dim line As String
            Dim sep() As String = New String(1) {}

            Dim str(1) As String
            str(0) = "0.0"
            str(1) = "0.0"

            While stream.Peek <> -1
                line = stream.ReadLine() 'il n' y a pas que des double...
                If line.Contains(",") Then
                    ' A comma inside a number also splits it, e.g. "1,5;2" becomes fields 1, 5, 2,
                    ' giving the row (1, 5).
                    line = line.Replace(",", ";")
                End If
                sep = line.Split(New Char() {";"c, ControlChars.Tab, " "c}, System.StringSplitOptions.RemoveEmptyEntries)
                If Not line = ";" And Not line = ";;" And sep.Length >= 2 Then
                    Try
                        ' Only the first two fields are used; extra ones are ignored.
                        CurveTable.Rows.Add(CDbl(sep(0)), CDbl(sep(1)))
                        str(0) = sep(0)
                        str(1) = sep(1)
                    Catch ex As Exception
                        ' An unparseable line still adds a (0, 0) row instead of being skipped.
                        CurveTable.Rows.Add(0, 0)
                        str(0) = 0
                        str(1) = 0
                    End Try
                End If
            End While
            stream.Close()
        End If

        'ECRITURE DES DONNEES DANS LE TABLEAU DE BORNES
        RefreshCurves()
        ' These are read after RefreshCurves so they show its new scale.
        XMaxInput.Value = Pane.XAxis.Scale.Max
        XMinInput.Value = Pane.XAxis.Scale.Min
        YMaxInput.Value = Pane.YAxis.Scale.Max
        YMinInput.Value = Pane.YAxis.Scale.Min

    End Sub

End Class
