Imports Microsoft.SolverFoundation.Solvers
Imports System.Text
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D


Partial Public Class CaliValiForm
    Inherits System.Windows.Forms.Form

    Private Sub DataComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DataComboBox.SelectedIndexChanged
        Dim i, j, k As Integer

        ' Studys is 1-based, so combo index 0 maps to Studys(1). An empty slot leaves the grid as
        ' it is.
        If Studys(StudyComboBox2.SelectedIndex + 1) Is Nothing Then
            Return
        End If
        With Studys(StudyComboBox2.SelectedIndex + 1)


            'die dazugehörigen Studys namen rein schreiben
            ExpDataGrid.Columns.Clear()
            ExpDataGrid.Rows.Clear()
            ExpDataGrid.Columns.Add("col0", "Time(d)")
            For i = 0 To .NumberTreatments - 1
                ExpDataGrid.Columns.Add("col" + (i + 1).ToString(), .NamesTreatments(i))
            Next
            'die Zeitpunkte eintragen
            ExpDataGrid.Rows.Add(CInt(.NumberTimePoints))
            For j = 0 To .NumberTimePoints - 1
                ExpDataGrid(0, j).Value = .MeasuredTime(j)

            Next

            'die Konzentrationsdaten eintragen
            For j = 1 To .NumberTreatments
                For k = 0 To .NumberTimePoints - 1
                    If DataComboBox.SelectedIndex = 0 Then
                        ' The data arrays are indexed (time point, treatment). Grid column j shows
                        ' treatment j - 1 because column 0 holds the time.
                        ExpDataGrid.Item(j, k).Value = .ExtKonzData(k, j - 1)
                    End If
                    If DataComboBox.SelectedIndex = 1 Then
                        ExpDataGrid.Item(j, k).Value = .IntKonzData(k, j - 1)
                    End If
                    If DataComboBox.SelectedIndex = 2 Then
                        ExpDataGrid.Item(j, k).Value = .SurvivalNumberData(k, j - 1)
                    End If


                    ' Negative values mark missing measurements and are displayed as "-".
                    If ExpDataGrid.Item(j, k).Value < 0 Then
                        ExpDataGrid.Item(j, k).Value = "-"
                    End If
                Next
            Next

        End With

        ExpDataGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ExpDataGrid.AutoResizeColumns()
    End Sub

    Private Sub CancelButton2_Click(sender As Object, e As EventArgs) Handles CancelButton2.Click
        Me.Close()
    End Sub

    Private Sub GUTS_SDRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles GUTS_SDRadioButton.CheckedChanged

        Dim i, j As Integer

        'was wird alles disabled, grau gefärbt; je nach eingestelltem GUTS Modell
        If GUTS_SDRadioButton.Checked = True Then
            For i = 0 To TKDataGrid.RowCount - 1
                ' Column 0 tags a row as "IT" or "SD". Rows with any other tag stay enabled and
                ' fitted in both modes.
                If TKDataGrid.Item(0, i).Value = "IT" Then  'wenn der Parameter fürs IT-Modell ist, auch in den Fit-Daten ausgrauen
                    For j = 0 To TKDataGrid.ColumnCount - 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Gray
                        FitDataGrid.Item(j, i).Style.ForeColor = Color.Gray
                        If j >= 2 Then   'zustände auch noch disablen
                            TKDataGrid.Item(j, i).ReadOnly = True
                            FitDataGrid.Item(j, i).ReadOnly = True
                        End If
                    Next
                    ' FitDataGrid has one column more than TKDataGrid, and the column at index
                    ' TKDataGrid.ColumnCount holds the fit flag. MonteCarloInitials counts the
                    ' flags in column 5, so both indices have to point at the same column.
                    FitDataGrid.Item(TKDataGrid.ColumnCount, i).Value = False
                Else
                    For j = 0 To TKDataGrid.ColumnCount - 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Black
                        FitDataGrid.Item(j, i).Style.ForeColor = Color.Black
                        If j >= 2 Then   'zustände wieder enablen
                            ' Editable value columns (index 2 and up) are shown red. This method
                            ' never changes ReadOnly for columns 0 and 1.
                            TKDataGrid.Item(j, i).Style.ForeColor = Color.Red
                            FitDataGrid.Item(j, i).Style.ForeColor = Color.Red
                            TKDataGrid.Item(j, i).ReadOnly = False
                            FitDataGrid.Item(j, i).ReadOnly = False
                        End If
                    Next
                    FitDataGrid.Item(TKDataGrid.ColumnCount, i).Value = True
                End If
            Next

            ' With a dominant rate, row 1 (SD) or row 5 (IT) is greyed and not fitted. The copies
            ' in StartButton_Click rely on these same row indices.
            If DominantRateCheckBox.Checked Then
                For j = 0 To TKDataGrid.ColumnCount - 1
                    TKDataGrid.Item(j, 1).Style.ForeColor = Color.Gray
                    FitDataGrid.Item(j, 1).Style.ForeColor = Color.Gray
                    If j >= 2 Then   'zustände enablen für IT, erst mal disablen
                        TKDataGrid.Item(j, 1).ReadOnly = True
                        FitDataGrid.Item(j, 1).ReadOnly = True
                    End If
                Next
                FitDataGrid.Item(TKDataGrid.ColumnCount, 1).Value = False

            End If

        Else
            For i = 0 To TKDataGrid.RowCount - 1
                If TKDataGrid.Item(0, i).Value = "SD" Then  'wenn der Parameter für das SD Modell ist, auch in den Fit-Daten ausgrauen
                    For j = 0 To TKDataGrid.ColumnCount - 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Gray
                        FitDataGrid.Item(j, i).Style.ForeColor = Color.Gray
                        If j >= 2 Then   'zustände auch noch disablen
                            TKDataGrid.Item(j, i).ReadOnly = True
                            FitDataGrid.Item(j, i).ReadOnly = True
                        End If
                    Next
                    FitDataGrid.Item(TKDataGrid.ColumnCount, i).Value = False
                Else
                    For j = 0 To TKDataGrid.ColumnCount - 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Black
                        FitDataGrid.Item(j, i).Style.ForeColor = Color.Black
                        If j >= 2 Then   'zustände wieder enablen
                            TKDataGrid.Item(j, i).Style.ForeColor = Color.Red
                            FitDataGrid.Item(j, i).Style.ForeColor = Color.Red
                            TKDataGrid.Item(j, i).ReadOnly = False
                            FitDataGrid.Item(j, i).ReadOnly = False
                        End If
                    Next
                    FitDataGrid.Item(TKDataGrid.ColumnCount, i).Value = True
                End If
            Next
            If DominantRateCheckBox.Checked Then
                For j = 0 To TKDataGrid.ColumnCount - 1
                    TKDataGrid.Item(j, 5).Style.ForeColor = Color.Gray
                    FitDataGrid.Item(j, 5).Style.ForeColor = Color.Gray
                    If j >= 2 Then   'zustände enablen für IT, erst mal disablen
                        TKDataGrid.Item(j, 5).ReadOnly = True
                        FitDataGrid.Item(j, 5).ReadOnly = True
                    End If
                Next
                FitDataGrid.Item(TKDataGrid.ColumnCount, 5).Value = False
            End If

        End If

    End Sub

    'Start Button Calibration
    Private Sub StartButton_Click(sender As Object, e As EventArgs) Handles StartButton.Click
        stoppen = False

        ' Both calibration and verification need at least one study.
        If NumberStudies = 0 Then
            MsgBox("Please add at least one study.", MsgBoxStyle.Question)
            Return
        End If


        'START CALIBRATION
        If Calibration = True Then

            ' The same button starts and stops. Clicking it while it reads "Stop" only sets
            ' stoppen and restores the label, without starting a new run.
            If StartButton.Text = "Stop" Then
                stoppen = True
                StartButton.Text = "Start Calibration"
                Return
            End If

            Dim a As Integer
            ' Details collected during the solve go into sbcalidetails and are added to the report
            ' only after NelderMeadSolver.Solve returns.
            sbcalidetails.Clear()
            'Zähler auf Null um die den Progress Bar sauber einzustellen
            ReportTextBox.Text = ""
            zaehler = 0

            StartButton.Text = "Stop"
            'den Progressbar sichtbar machen und auf 0 setzen
            CaliProgressBar.Value = 0
            CaliProgressBar.Visible = True
            zaehler = 0

            'Lesen parameter input vales:
            Parametereinlesen()

            'Monte Carlo für initiale Werte, wenn HT aus und wenn ein Wert für num initials eingegeben wurde
            MonteCarloInitials()

            'minimieren
            zaehler = 0
            ' Parametereinlesen must run first to fill Startwerte and the bounds.
            ' MonteCarloInitials may then overwrite Startwerte with the best random start.
            solution = NelderMeadSolver.Solve(AddressOf Me.d, Startwerte, UntereGrenzen, ObereGrenzen)

            'Bericht in Text Box schreiben:
            ReportTextBox.Text = ReportTextBox.Text + sbcalidetails.ToString()
            ' Solver results: calisol(0) holds the solve status, calisol(1) the objective value,
            ' and parameter p lands in calisol(p + 2). For example, Startwerte index 4 ends up in
            ' calisol(6).
            calisol(0) = solution.Result
            'Datenübertrag: Immer SD Parameter je nach eingestelltem GUTS Model als gleich annehmen, damit auch simuliert werden kann
            calisol(1) = solution.GetSolutionValue(0)
            For a = 2 To 11
                calisol(a) = solution.GetValue(a - 1)
            Next
            ' With a dominant rate, the second rate row was left out of the fit, so it takes the
            ' value of the first. For SD that is parameter 1 from parameter 0; for IT it is
            ' parameter 5 from parameter 4.
            If DominantRateCheckBox.Checked = True Then
                If GUTS_SDRadioButton.Checked = True Then
                    calisol(3) = calisol(2)
                Else
                    calisol(7) = calisol(6)
                End If
            End If

            ' The bar is filled to its maximum before hiding, so it ends complete whatever value
            ' the counter reached.
            CaliProgressBar.Value = CaliProgressBar.Maximum
            StartButton.Text = "Start Calibration"
            CaliProgressBar.Visible = False

            'RESULT FORM
            ResultForm.Show()
            'ENDE CALIBRATION
        Else
            If StartButton.Text = "Stop" Then
                stoppen = True
                StartButton.Text = "Start Verification"
                Return
            End If
            'START VALIDATION
            DominantRateCheckBox.Checked = False
            zaehler = 0
            StartButton.Text = "Stop"
            ReportTextBox.Text = ""
            CaliProgressBar.Value = 0
            CaliProgressBar.Visible = True
            zaehler = 0
            '***********************************************************************************
            'Lesen parameter input vales (einlesen der Startwerte und Grenzen in die Sytsem-Matrizen
            numparam = NumParamUpDown.Value
            Parametereinlesen()

            'Für jede beliebige Zahl an Studys
            Dim i As Integer
            ' Studies are numbered 1 to NumberStudies, matching the 1-based Studys array.
            For i = 1 To NumberStudies

                With Studys(i)

                    'Result Matrix jedes Mal neu definieren je nach Zeitpunkten und Anzahl an Treatments

                    ReDim ResultMatrix(24 * .MeasuredTime(.NumberTimePoints - 1) + 1, 4, .NumberTreatments - 1)

                    'Daten übertragen, Survival Daten nur bis zu Modified Time 0 (wenn NEC Daten, die negativ sind)
                    'SD Parameter des SD Modell übernehmen, wenn SD Modell eingestellt ist! Betrifft alle vorigen Durchläufe
                    If DominantRateCheckBox.Checked = True Then
                        If GUTS_SDRadioButton.Checked = True Then
                            Startwerte(1) = Startwerte(0)
                            TKDataGrid.Item(2, 1).Value = TKDataGrid.Item(2, 0).Value
                        Else
                            Startwerte(5) = Startwerte(4)
                            TKDataGrid.Item(2, 5).Value = TKDataGrid.Item(2, 4).Value
                        End If

                    End If


                    ' SD uses parameters 0-3 and IT uses 4-7; both share parameter 8. The ReDim
                    ' size of 24 * last time + 1 is one slot per hourly step of 1/24 d, e.g. 97
                    ' slots for a last measured time of 4 d.
                    If GUTS_SDRadioButton.Checked = True Then
                        Dim newguts As New GUTS_SD("", .Species, Startwerte(0), Startwerte(1), Startwerte(2), Startwerte(3), Startwerte(8), .FileName)
                        'Run simulation
                        ResultMatrix = newguts.Run(1 / 24, .MeasuredTime(.NumberTimePoints - 1), .NumberTreatments - 1, .ModifiedMeasuredTime, .ModifiedExtKonzData, LinInt, 0.1, 0.001, 1)
                    Else

                        Dim newguts As New GUTS_IT("", .Species, Startwerte(4), Startwerte(5), Startwerte(6), Startwerte(7), Startwerte(8), .FileName)

                        'Run simulation
                        ResultMatrix = newguts.Run(1 / 24, .MeasuredTime(.NumberTimePoints - 1), .NumberTreatments - 1, .ModifiedMeasuredTime, .ModifiedExtKonzData, LinInt, 0.1, 0.001, 1)
                    End If


                    Studys(i).PredictedSurvivalProbability = ResultMatrix

                End With
            Next i

            CaliProgressBar.Value = CaliProgressBar.Maximum
            StartButton.Text = "Start Verification"
            CaliProgressBar.Visible = False

            'RESULT FORM
            ResultForm.Show()
        End If

    End Sub

    'zufallsfunktion
    Public Sub MonteCarloInitials()

        numparam = 0

        For i As Integer = 0 To FitDataGrid.RowCount - 1
            ' numparam counts only rows whose fit flag is ticked. It is reset to 0 first so that
            ' repeated runs do not accumulate.
            If FitDataGrid(5, i).Value = True Then
                numparam += 1
            End If
        Next

        If Not IsNumeric(NumInitialsTextBox.Text) Then
            NumInitialsTextBox.Text = "10"
        End If

        ' An empty or non-numeric box has already fallen back to 10 above.
        Dim NumInitials As Integer = NumInitialsTextBox.Text
        Dim n As Integer = TKDataGrid.RowCount
        ' VB array bounds are inclusive, so this has NumInitials + 1 rows and n + 1 columns.
        ' Column n holds the objective of each start vector.
        Dim InitialsMatrix(NumInitials, n) As Double 'Spalten für jede parameter vektor dimension plus objective
        Dim ZielZeile As Integer 'hier kommt die Nummer desjenigen Vektors rein, der das kleinste Ziel hat 
        Dim objArray() As Double

        'aufruf der methode
        If InitialsCheckBox.Checked = True Then  'es soll ein MonteCarlo für initiale Werte für die Minimierung statfindne
            ' InitialsRun is True only while testingInitials runs. It is set back to False
            ' afterwards, and it stays False when no Monte Carlo start is requested.
            InitialsRun = True
            InitialsMatrix = testingInitials(NumInitials, n) 'das Kalibrieren kommt in diese Methodem unten rein

            ReDim objArray(NumInitials)
            For i As Integer = 0 To NumInitials
                objArray(i) = InitialsMatrix(i, n)
            Next
            ZielZeile = 0

            ' ZielZeile is zero-based. The report shows it plus one, so row 0 is reported as run
            ' 1.
            ZielZeile = BerechneMinimumIndex(objArray, NumInitials)

            'den Vektor mit dem kleinsten ziel an die Hauptstartwerte weitergeben!
            For j As Integer = 0 To n - 1 'Für jede Spalte des Startwerte-Vektors...
                ' This assumes FitDataGrid rows follow the same order as TKDataGrid rows, one row
                ' per parameter.
                Startwerte(j) = InitialsMatrix(ZielZeile, j)
                FitDataGrid(2, j).Value = Startwerte(j)
            Next
            sbcalidetails.AppendLine()
            sbcalidetails.AppendLine("The minimal objective function value is obtained with the initials of run " + (ZielZeile + 1).ToString() + ".")
            ReportTextBox.Text = ReportTextBox.Text + sbcalidetails.ToString()
            ' The builder is cleared after being written to the report, so the append after the
            ' solve does not repeat these lines.
            sbcalidetails.Clear()
        End If

        InitialsRun = False
        zaehler = 0
    End Sub

End Class
