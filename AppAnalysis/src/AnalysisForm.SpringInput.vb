' Writes a spring element's input file as pairs of text lines. The first line of each pair starts
' with "** " and holds parameter names from the first column of a grid or table. The second line
' holds the matching values from the second column, joined by " , ". When PivotCheckBox is
' checked, Impostamolle writes a pivot layout read from SecondDataGrid. Otherwise it picks a
' layout by the form's ConnectionType and the selectioncomp argument, reads ParameterTable, and
' derives or fixes some values. Each layout reads fixed row indices, so the grid or table must
' hold at least that many rows before the call.
Imports System.Globalization.CultureInfo

Imports System.Drawing.Drawing2D
Imports System.Drawing.Color

Partial Public Class AnalysisForm
    Inherits Form


    ''' <summary>
    ''' actualfilename is a path without extension, and ".inp" is appended to it. Both outputs are
    ''' opened with append set to False, so an earlier file of the same name is replaced.
    ''' selectioncomp only matters when ConnectionType is "Diagonal": 1 selects the angle-bracket
    ''' layout and 0 selects the scaled diagonal layout.
    ''' </summary>
    Public Sub Impostamolle(ByVal actualfilename As String, ByVal selectioncomp As Integer)

        ' Holds either the pivot file or the user-defined file, never both in one call.
        Dim outfile As IO.StreamWriter
        Dim pivstiff As Double
        Dim skewangle As Double

        'CASO DI PIVOT3
        If PivotCheckBox.Checked = True Then

            ' The pivot file always goes to the application folder as pivot.inp, whatever
            ' actualfilename is. This branch returns before the user file is opened, so
            ' ConnectionType is not read.
            outfile = New IO.StreamWriter(My.Application.Info.DirectoryPath & "\pivot.inp", False)

            outfile.WriteLine("** pivot spring")
            outfile.WriteLine("** ")

            ' SecondDataGrid rows 0 to 7 appear in the same order on both lines, column 0 on the
            ' name line and column 1 on the value line, so each value sits under its name.
            outfile.WriteLine("** " & SecondDataGrid.Rows(0).Cells(0).Value & " , " & SecondDataGrid.Rows(1).Cells(0).Value & " , " & SecondDataGrid.Rows(2).Cells(0).Value & " , " & SecondDataGrid.Rows(3).Cells(0).Value & " , " & SecondDataGrid.Rows(4).Cells(0).Value & " , " & SecondDataGrid.Rows(5).Cells(0).Value & " , " & SecondDataGrid.Rows(6).Cells(0).Value & " , " & SecondDataGrid.Rows(7).Cells(0).Value & " , ")
            outfile.WriteLine(SecondDataGrid.Rows(0).Cells(1).Value & " , " & SecondDataGrid.Rows(1).Cells(1).Value & " , " & SecondDataGrid.Rows(2).Cells(1).Value & " , " & SecondDataGrid.Rows(3).Cells(1).Value & " , " & SecondDataGrid.Rows(4).Cells(1).Value & " , " & SecondDataGrid.Rows(5).Cells(1).Value & " , " & SecondDataGrid.Rows(6).Cells(1).Value & " , " & SecondDataGrid.Rows(7).Cells(1).Value & " , ")

            ' The literal gamma1 goes between rows 13 and 14, and its value is a fixed 0 on the
            ' next line, so eight fields come out of seven grid rows.
            outfile.WriteLine("** " & SecondDataGrid.Rows(8).Cells(0).Value & " , " & SecondDataGrid.Rows(9).Cells(0).Value & " , " & SecondDataGrid.Rows(10).Cells(0).Value & " , " & SecondDataGrid.Rows(11).Cells(0).Value & " , " & SecondDataGrid.Rows(12).Cells(0).Value & " , " & SecondDataGrid.Rows(13).Cells(0).Value & " , gamma1 , " & SecondDataGrid.Rows(14).Cells(0).Value & " , ")
            outfile.WriteLine(SecondDataGrid.Rows(8).Cells(1).Value & " , " & SecondDataGrid.Rows(9).Cells(1).Value & " , " & SecondDataGrid.Rows(10).Cells(1).Value & " , " & SecondDataGrid.Rows(11).Cells(1).Value & " , " & SecondDataGrid.Rows(12).Cells(1).Value & " , " & SecondDataGrid.Rows(13).Cells(1).Value & " , 0 , " & SecondDataGrid.Rows(14).Cells(1).Value & " , ")

            ' Only row 15 comes from the grid. The other seven fields are fixed labels with zero
            ' values.
            outfile.WriteLine("** " & SecondDataGrid.Rows(15).Cells(0).Value & " , gamma2, delta1, delta2,  allRott, accRott, DegDp, DegDn ")
            outfile.WriteLine(SecondDataGrid.Rows(15).Cells(1).Value & " , 0, 0, 0, 0, 0, 0, 0 ")

            ' Closed explicitly because this branch lies outside the Try/Finally below.
            outfile.Close()

            Exit Sub
            'fine pivot    

        End If


        ''''''''''''''''''''''''''''''''''''''''
        'CASO DI MOLLA INSERITA DALL'UTENTE'''''
        ''''''''''''''''''''''''''''''''''''''''


        outfile = New IO.StreamWriter(actualfilename & ".inp", False)
        ' Finally closes the file on every exit, including the Exit Sub taken when Ffric is
        ' missing. If ConnectionType matches no branch, the new .inp file is left empty.
        Try

            'Elemento angolare o diagonale o rigidezza rotazionale scelta dall'utente
            If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" And selectioncomp = 1 Then

                ' VB evaluates And before Or in the condition above. So "Angle bracket" takes this
                ' branch for any selectioncomp, and "Diagonal" takes it only when selectioncomp is
                ' 1.
                outfile.WriteLine("** " & ConnectionType & " V." & My.Forms.MainWindow.VersionCode)
                outfile.WriteLine("** ")
                outfile.WriteLine("** " & ParameterTable.Rows(0).Item(0) & " , " & ParameterTable.Rows(1).Item(0) & " , " & ParameterTable.Rows(2).Item(0) & " , " & ParameterTable.Rows(3).Item(0) & " , " & ParameterTable.Rows(4).Item(0) & " , " & ParameterTable.Rows(5).Item(0) & " , " & ParameterTable.Rows(6).Item(0) & " , " & ParameterTable.Rows(7).Item(0) & " , ")
                outfile.WriteLine(ParameterTable.Rows(0).Item(1) & " , " & ParameterTable.Rows(1).Item(1) & " , " & ParameterTable.Rows(2).Item(1) & " , " & ParameterTable.Rows(3).Item(1) & " , " & ParameterTable.Rows(4).Item(1) & " , " & ParameterTable.Rows(5).Item(1) & " , " & ParameterTable.Rows(6).Item(1) & " , " & ParameterTable.Rows(7).Item(1) & " , ")
                outfile.WriteLine("** " & ParameterTable.Rows(8).Item(0) & " , " & ParameterTable.Rows(9).Item(0) & " , " & ParameterTable.Rows(10).Item(0) & " , " & ParameterTable.Rows(11).Item(0) & " , " & ParameterTable.Rows(12).Item(0) & " , " & ParameterTable.Rows(13).Item(0) & " , " & ParameterTable.Rows(14).Item(0) & " , " & ParameterTable.Rows(15).Item(0) & " , ")
                outfile.WriteLine(ParameterTable.Rows(8).Item(1) & " , " & ParameterTable.Rows(9).Item(1) & " , " & ParameterTable.Rows(10).Item(1) & " , " & ParameterTable.Rows(11).Item(1) & " , " & ParameterTable.Rows(12).Item(1) & " , " & ParameterTable.Rows(13).Item(1) & " , " & ParameterTable.Rows(14).Item(1) & " , " & ParameterTable.Rows(15).Item(1) & " , ")
                ' This name line mixes table names for rows 19, 16 and 17 with fixed labels. The
                ' value under "free" is row 18, and the values after it are derived or fixed.
                outfile.WriteLine("** " & ParameterTable.Rows(19).Item(0) & " , " & ParameterTable.Rows(16).Item(0) & " , " & ParameterTable.Rows(17).Item(0) & " , free ,Kfriction, Cdynamic, Eps, Res,")
                ' Kfriction is ten times the row 0 value, so 1500 gives 15000. Cdynamic is fixed
                ' at 1.0, and Eps and Res at 0.
                outfile.WriteLine(ParameterTable.Rows(19).Item(1) & " , " & ParameterTable.Rows(16).Item(1) & " , " & ParameterTable.Rows(17).Item(1) & " , " & ParameterTable.Rows(18).Item(1) & " , " & ParameterTable.Rows(0).Item(1) * 10 & ", 1.0, 0, 0,")
                outfile.WriteLine("** ")

                'Inserimento numero fisso per test
                'se metto FFric=0 SAP mi dà errore !!!!


                Dim uelem As String = "** AxialComp"
                ' A nonzero row 17 value switches the second element to AxialwGap. For "Angle
                ' bracket" that also needs a nonzero row 18 value (Ffric), while "Diagonal" skips
                ' that check.
                If ParameterTable.Rows(17).Item(1) <> 0 Then
                    uelem = "** AxialwGap"
                    If ParameterTable.Rows(18).Item(1) = 0 And ConnectionType <> "Diagonal" Then
                        MsgBox("Please specify the parameter Ffric too.")
                        ' Exit Sub still runs the Finally block, so the file is closed holding
                        ' only the first element block written above.
                        Exit Sub
                    End If
                End If

                ' In this second element block only Ffric (row 18) comes from the table. Every
                ' other value is a fixed constant, laid out in the same name-line/value-line
                ' pattern with explicit vbNewLine breaks.
                outfile.Write(uelem & " V." & My.Forms.MainWindow.VersionCode & vbNewLine & _
                "** " & vbNewLine & _
                "** Ffric , Fy , K1pl , Fmax , K2pl , ksc , RC , SC , " & vbNewLine & _
                ParameterTable.Rows(18).Item(1) & " , 100000.0 , 3.3 , 110000.0 , -1 , 4 , 0.54 , 0.74 , " & vbNewLine & _
                "** Uult ,  , kdeg , FmaxC , Knfact , F6end , NoElCyc , F60init , " & vbNewLine & _
                "1000.0 ,  , 0.8 , -110000 , 1 , 0.15 , 0 , 0.25 , " & vbNewLine & _
                "** alpha , beta , gamma , K5-rdc" & vbNewLine & _
                "1 , 0 , 0.000257 , 0.8" & vbNewLine & _
                "** " & vbNewLine)

                ''''''''''''''''''''''''''''''''''''''

            ElseIf ConnectionType = "Hold-down" Then

                outfile.WriteLine("** " & ConnectionType & " V." & My.Forms.MainWindow.VersionCode)
                outfile.WriteLine("** ")
                outfile.WriteLine("** " & ParameterTable.Rows(0).Item(0) & " , " & ParameterTable.Rows(1).Item(0) & " , " & ParameterTable.Rows(2).Item(0) & " , " & ParameterTable.Rows(3).Item(0) & " , " & ParameterTable.Rows(4).Item(0) & " , " & ParameterTable.Rows(5).Item(0) & " , " & ParameterTable.Rows(6).Item(0) & " , " & ParameterTable.Rows(7).Item(0) & " , ")
                outfile.WriteLine(ParameterTable.Rows(0).Item(1) & " , " & ParameterTable.Rows(1).Item(1) & " , " & ParameterTable.Rows(2).Item(1) & " , " & ParameterTable.Rows(3).Item(1) & " , " & ParameterTable.Rows(4).Item(1) & " , " & ParameterTable.Rows(5).Item(1) & " , " & ParameterTable.Rows(6).Item(1) & " , " & ParameterTable.Rows(7).Item(1) & " , ")
                ' Hold-down leaves the second field empty on both lines and writes row 18 between
                ' rows 12 and 13. The name line and value line must keep this same order.
                outfile.WriteLine("** " & ParameterTable.Rows(8).Item(0) & " ,  , " & ParameterTable.Rows(9).Item(0) & " , " & ParameterTable.Rows(10).Item(0) & " , " & ParameterTable.Rows(11).Item(0) & " , " & ParameterTable.Rows(12).Item(0) & " , " & ParameterTable.Rows(18).Item(0) & " , " & ParameterTable.Rows(13).Item(0) & " , ")
                outfile.WriteLine(ParameterTable.Rows(8).Item(1) & " ,  , " & ParameterTable.Rows(9).Item(1) & " , " & ParameterTable.Rows(10).Item(1) & " , " & ParameterTable.Rows(11).Item(1) & " , " & ParameterTable.Rows(12).Item(1) & " , " & ParameterTable.Rows(18).Item(1) & " , " & ParameterTable.Rows(13).Item(1) & " , ")
                ' The last pair holds rows 14 to 17, an empty field, then row 19, with no trailing
                ' separator.
                outfile.WriteLine("** " & ParameterTable.Rows(14).Item(0) & " , " & ParameterTable.Rows(15).Item(0) & " , " & ParameterTable.Rows(16).Item(0) & " , " & ParameterTable.Rows(17).Item(0) & " ,  , " & ParameterTable.Rows(19).Item(0))
                outfile.WriteLine(ParameterTable.Rows(14).Item(1) & " , " & ParameterTable.Rows(15).Item(1) & " , " & ParameterTable.Rows(16).Item(1) & " , " & ParameterTable.Rows(17).Item(1) & " ,  , " & ParameterTable.Rows(19).Item(1))
                outfile.WriteLine("** ")

                'Elemento vite
            ElseIf ConnectionType = "Screw" Then

                outfile.WriteLine("** " & ConnectionType & " V." & My.Forms.MainWindow.VersionCode)
                outfile.WriteLine("** ")
                outfile.WriteLine("** " & ParameterTable.Rows(0).Item(0) & " , " & ParameterTable.Rows(1).Item(0) & " , " & ParameterTable.Rows(2).Item(0) & " , " & ParameterTable.Rows(3).Item(0) & " , " & ParameterTable.Rows(4).Item(0) & " , " & ParameterTable.Rows(5).Item(0) & " , " & ParameterTable.Rows(6).Item(0) & " , " & ParameterTable.Rows(7).Item(0) & " , ")
                outfile.WriteLine(ParameterTable.Rows(0).Item(1) & " , " & ParameterTable.Rows(1).Item(1) & " , " & ParameterTable.Rows(2).Item(1) & " , " & ParameterTable.Rows(3).Item(1) & " , " & ParameterTable.Rows(4).Item(1) & " , " & ParameterTable.Rows(5).Item(1) & " , " & ParameterTable.Rows(6).Item(1) & " , " & ParameterTable.Rows(7).Item(1) & " , ")
                ' Screw places row 17 before row 14 and reads rows 8 to 14 plus 17 on this pair.
                ' The line ends without a trailing separator.
                outfile.WriteLine("** " & ParameterTable.Rows(8).Item(0) & " , " & ParameterTable.Rows(9).Item(0) & " , " & ParameterTable.Rows(10).Item(0) & " , " & ParameterTable.Rows(11).Item(0) & " , " & ParameterTable.Rows(12).Item(0) & " , " & ParameterTable.Rows(13).Item(0) & " , " & ParameterTable.Rows(17).Item(0) & " , " & ParameterTable.Rows(14).Item(0))
                outfile.WriteLine(ParameterTable.Rows(8).Item(1) & " , " & ParameterTable.Rows(9).Item(1) & " , " & ParameterTable.Rows(10).Item(1) & " , " & ParameterTable.Rows(11).Item(1) & " , " & ParameterTable.Rows(12).Item(1) & " , " & ParameterTable.Rows(13).Item(1) & " , " & ParameterTable.Rows(17).Item(1) & " , " & ParameterTable.Rows(14).Item(1))
                outfile.WriteLine("** ")


                'Elemento diagonale
            ElseIf (ConnectionType = "Diagonal" And selectioncomp = 0) Then
                ' pivstiff is the ratio of row 21 to row 20. skewangle = 1/sqrt(1+pivstiff^2) is
                ' the cosine of the angle whose tangent is that ratio. For example, row 21 = 3 and
                ' row 20 = 4 give pivstiff 0.75 and skewangle 1/1.25 = 0.8.
                pivstiff = ParameterTable.Rows(21).Item(1) / ParameterTable.Rows(20).Item(1)
                skewangle = 1 / Math.Sqrt(1 + pivstiff ^ 2)

                outfile.WriteLine("** " & ConnectionType & " V." & My.Forms.MainWindow.VersionCode)
                outfile.WriteLine("** ")

                outfile.WriteLine("** " & ParameterTable.Rows(0).Item(0) & " , " & ParameterTable.Rows(1).Item(0) & " , " & ParameterTable.Rows(2).Item(0) & " , " & ParameterTable.Rows(3).Item(0) & " , " & ParameterTable.Rows(4).Item(0) & " , " & ParameterTable.Rows(5).Item(0) & " , " & ParameterTable.Rows(6).Item(0) & " , " & ParameterTable.Rows(7).Item(0) & " , ")
                ' Rows 0, 2 and 4 are halved and divided by skewangle squared. Rows 1 and 3 are
                ' halved and divided by skewangle once. Each result is rounded to 3 decimals, and
                ' rows 5 to 7 pass through unchanged. With skewangle 0.8, a row 0 value of 100
                ' becomes 0.5*100/0.64 = 78.125, and a row 1 value of 100 becomes 62.5.
                outfile.WriteLine(Math.Round(0.5 * ParameterTable.Rows(0).Item(1) / skewangle ^ 2, 3) & " , " & Math.Round(0.5 * ParameterTable.Rows(1).Item(1) / skewangle, 3) & " , " & Math.Round(0.5 * ParameterTable.Rows(2).Item(1) / skewangle ^ 2, 3) & " , " & Math.Round(0.5 * ParameterTable.Rows(3).Item(1) / skewangle, 3) & " , " & Math.Round(0.5 * ParameterTable.Rows(4).Item(1) / skewangle ^ 2, 3) & " , " & ParameterTable.Rows(5).Item(1) & " , " & ParameterTable.Rows(6).Item(1) & " , " & ParameterTable.Rows(7).Item(1) & " , ")
                outfile.WriteLine("** " & ParameterTable.Rows(8).Item(0) & " , " & ParameterTable.Rows(9).Item(0) & " , " & ParameterTable.Rows(10).Item(0) & " , " & ParameterTable.Rows(11).Item(0) & " , " & ParameterTable.Rows(12).Item(0) & " , " & ParameterTable.Rows(13).Item(0) & " , " & ParameterTable.Rows(14).Item(0) & " , " & ParameterTable.Rows(15).Item(0) & " , ")
                ' Only row 8 is scaled on this line, multiplied by skewangle, so 200 becomes 160
                ' at 0.8. The rest pass through.
                outfile.WriteLine(Math.Round(ParameterTable.Rows(8).Item(1) * skewangle, 3) & " , " & ParameterTable.Rows(9).Item(1) & " , " & ParameterTable.Rows(10).Item(1) & " , " & ParameterTable.Rows(11).Item(1) & " , " & ParameterTable.Rows(12).Item(1) & " , " & ParameterTable.Rows(13).Item(1) & " , " & ParameterTable.Rows(14).Item(1) & " , " & ParameterTable.Rows(15).Item(1) & " , ")
                ' Rows 19, 16, 17 and 18 in that order, the same first four sources as the
                ' angle-bracket third line.
                outfile.WriteLine("** " & ParameterTable.Rows(19).Item(0) & " , " & ParameterTable.Rows(16).Item(0) & " , " & ParameterTable.Rows(17).Item(0) & " , " & ParameterTable.Rows(18).Item(0))
                outfile.WriteLine(ParameterTable.Rows(19).Item(1) & " , " & ParameterTable.Rows(16).Item(1) & " , " & ParameterTable.Rows(17).Item(1) & " , " & ParameterTable.Rows(18).Item(1))

                outfile.WriteLine("** ")

            ElseIf ConnectionType = "Masonry - shear" Then

                ' The masonry headers omit the version code, and neither masonry branch writes a
                ' closing "** " line.
                outfile.WriteLine("** " & ConnectionType)
                outfile.WriteLine("** ")
                outfile.WriteLine("** " & ParameterTable.Rows(0).Item(0) & " , " & ParameterTable.Rows(1).Item(0) & " , " & ParameterTable.Rows(2).Item(0) & " , " & ParameterTable.Rows(3).Item(0) & " , " & ParameterTable.Rows(4).Item(0) & " , " & ParameterTable.Rows(5).Item(0) & " , " & ParameterTable.Rows(6).Item(0) & " , " & ParameterTable.Rows(7).Item(0) & " , ")
                outfile.WriteLine(ParameterTable.Rows(0).Item(1) & " , " & ParameterTable.Rows(1).Item(1) & " , " & ParameterTable.Rows(2).Item(1) & " , " & ParameterTable.Rows(3).Item(1) & " , " & ParameterTable.Rows(4).Item(1) & " , " & ParameterTable.Rows(5).Item(1) & " , " & ParameterTable.Rows(6).Item(1) & " , " & ParameterTable.Rows(7).Item(1) & " , ")
                outfile.WriteLine("** " & ParameterTable.Rows(8).Item(0))
                ' Row 8 is the only value on the last line. CStr converts it because nothing is
                ' concatenated to it.
                outfile.WriteLine(CStr(ParameterTable.Rows(8).Item(1)))


                'ELEMENTO BIELLA VERTICALE - comportamento flessionale - "LABSE-MERMU"
            ElseIf ConnectionType = "Masonry - flexural" Then

                outfile.WriteLine("** " & ConnectionType)
                outfile.WriteLine("** ")
                outfile.WriteLine("** " & ParameterTable.Rows(0).Item(0) & " , " & ParameterTable.Rows(1).Item(0) & " , " & ParameterTable.Rows(2).Item(0) & " , " & ParameterTable.Rows(3).Item(0) & " , " & ParameterTable.Rows(4).Item(0) & " , " & ParameterTable.Rows(5).Item(0) & " , " & ParameterTable.Rows(6).Item(0) & " , " & ParameterTable.Rows(7).Item(0) & " , ")
                outfile.WriteLine(ParameterTable.Rows(0).Item(1) & " , " & ParameterTable.Rows(1).Item(1) & " , " & ParameterTable.Rows(2).Item(1) & " , " & ParameterTable.Rows(3).Item(1) & " , " & ParameterTable.Rows(4).Item(1) & " , " & ParameterTable.Rows(5).Item(1) & " , " & ParameterTable.Rows(6).Item(1) & " , " & ParameterTable.Rows(7).Item(1) & " , ")
                ' The flexural layout ends with rows 8 to 10 as a three-field pair.
                outfile.WriteLine("** " & ParameterTable.Rows(8).Item(0) & " , " & ParameterTable.Rows(9).Item(0) & " , " & ParameterTable.Rows(10).Item(0))
                outfile.WriteLine(ParameterTable.Rows(8).Item(1) & " , " & ParameterTable.Rows(9).Item(1) & " , " & ParameterTable.Rows(10).Item(1))

            End If

        Finally
            ' Runs for every user-defined branch, so the stream is released even when a row index
            ' or conversion throws.
            outfile.Close()
        End Try

    End Sub

End Class
