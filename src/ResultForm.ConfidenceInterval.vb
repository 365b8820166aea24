Imports System
Imports Microsoft.SolverFoundation.Common
Imports Microsoft.SolverFoundation.Services
Imports Microsoft.SolverFoundation.Solvers
Imports System.Text
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class ResultForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the whole confidence-interval job for actStudy: profile bounds, report text, output
    ''' file and charts. It reads and overwrites shared state (calisol is read; Startwerte,
    ''' totalNumberofParam, solution and the PostLB/PostUB/PostLCX arrays are written). So calisol
    ''' must already hold the calibrated optimum, with parameter values starting at index 2. Leaving
    ''' through any stoppen check returns before the file is written and before the list-box
    ''' selection is restored.
    ''' </summary>
    Sub NumericEstimationConfidenceIntervall(actStudy As Study)
        ' Running index passed to SafePosteriormatrix. After the profiling it equals the number of
        ' such calls, and it sizes the posterior sample used for the prediction quantiles.
        Dim simulationcount As Integer = 0

        ' Lets pending window messages run first, so a stop click that sets stoppen is seen before
        ' any work starts.
        Application.DoEvents()
        If stoppen Then Exit Sub

        'Ask for a directory in which data will be saved
        Dim OutputSelectionForm As New FolderBrowserDialog
        ' Reused for the text report path and then for each chart path.
        Dim confidenceintervallfile As String = ""
        ' The dialog opens at the remembered folder. Cancelling the dialog skips the whole
        ' calculation.
        OutputSelectionForm.SelectedPath = RememberMyLastPath
        If OutputSelectionForm.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Ends up as the index of the last checked objective in ObjCheckedListBox, or 0 if
            ' none is checked. It is re-checked after the run.
            Dim bestfittedmodel As Integer = 0

            ' Notfallsicherung ob man eine non-linear optimization durchführen muss
            Dim NLLDCheck As Boolean = False
            ' True selects re-optimisation of the other parameters at every profile point; false
            ' evaluates the objective with them frozen at their calibrated values.
            If FittingLLCheckbox.Checked Then NLLDCheck = True
            ' With VB's inclusive upper bounds, arrays declared with this size have 10 slots (0 to
            ' 9), while loops that stop at totalNumberofParam - 1 touch only 9 of them.
            totalNumberofParam = 9

            'Update Process-Form
            Processes.StatusTextBox.AppendText("Calculating Confidence intervals..." & vbNewLine)

            ' The whole report is collected in memory and written to disk in one step near the
            ' end.
            Dim sb As New StringBuilder
            sb.AppendLine()
            sb.AppendLine()
            sb.AppendLine("--------------------------------------------------------------------------------------------")
            sb.AppendLine("                           GUTS: Confidence Intervals - Details                             ")
            sb.AppendLine("                           Version:" & Infoscreen.Version.Text)
            sb.AppendLine("--------------------------------------------------------------------------------------------")
            sb.AppendLine()
            ' The date is written as day/month/year, followed by the short time.
            sb.AppendLine("Date" & vbTab & Date.Today.ToString("dd/MM/yyyy") & vbTab & Now.ToShortTimeString)
            sb.AppendLine()
            sb.AppendLine("Study" & vbTab & actStudy.Name)
            sb.AppendLine()
            sb.AppendLine("Comment" & vbTab & actStudy.Comment)
            sb.AppendLine()
            sb.AppendLine()

            ' Writes one "Result of … Fit" line per checked objective and remembers the last
            ' checked index.
            For i = 0 To CaliValiForm.ObjCheckedListBox.Items.Count - 1
                If CaliValiForm.ObjCheckedListBox.GetItemChecked(i) Then
                    sb.AppendLine("Result of " & CaliValiForm.ObjCheckedListBox.Items(i).ToString & " Fit")
                    bestfittedmodel = i
                End If
            Next
            sb.AppendLine()

            ' Critical value for a single-parameter interval. It is compared against the
            ' likelihood-ratio statistic at every bisection step, and it is replaced later for the
            ' joint region.
            Dim chicrittwoside = 3.841433
            ' Upper limit on bisection steps per side. Step 0 of the step dimension is reserved
            ' for the calibrated optimum, so steps run from 1 to 100.
            Dim maxnumberofsteps As Integer = 100
            ' Likelihood-ratio statistic per (step, parameter, side), where side 0 is the lower
            ' bound search and side 1 the upper.
            Dim Vektor(maxnumberofsteps, 10, 1) As Double
            ' Stored profile points as (component, step, parameter, side). Component 1 holds the
            ' objective value and components 2 to 11 the parameter vector. Entry (·, 0, 0, side)
            ' holds the calibrated optimum.
            Dim PosteriorArray(11, maxnumberofsteps, 10, 1) As Double
            ' Snapshot of the latest a-endpoint evaluation per parameter (component 1 objective, 2
            ' onward the vector). It is copied into PosteriorArray when no sign change is found.
            Dim PosteriorUntereGrenzen(11, 10) As Double
            Dim PosteriorObereGrenzen(11, 10) As Double
            ' Solver output slots: 0 the Result, 1 the goal value, 2 to 11 the variable values.
            Dim IterationsergebnisseDLL(11) As Double

            ' Item 8 is checked before the reference objective value is computed, so that value
            ' comes from the objective selection the profiling also uses.
            CaliValiForm.ObjCheckedListBox.SetItemChecked(8, True)

            ' Modelparameter has 10 slots, but only slots 0 to 8 are filled from calisol(2) to
            ' calisol(10). Slot 9 stays 0.
            Dim Modelparameter(totalNumberofParam) As Double
            For i As Integer = 0 To totalNumberofParam - 1
                Modelparameter(i) = calisol(i + 2)
            Next
            Dim LL_MCMC_Ursprungswert As Double
            ' Reference objective value at the calibrated optimum. Every likelihood-ratio
            ' statistic below is measured against it.
            LL_MCMC_Ursprungswert = CaliValiForm.Zielfunktionswert(Modelparameter)

            ' Copies calisol(0..9) into the components of the optimum entry for both sides.
            ' Component 1 is overwritten just below.
            For parameterzaehler = 0 To totalNumberofParam
                For h = 0 To 1
                    PosteriorArray(parameterzaehler, 0, 0, h) = calisol(parameterzaehler)
                Next
            Next

            For h = 0 To 1
                ' Puts the reference value into component 1 of both sides, so PosteriorArray(1, 0,
                ' 0, 0) and PosteriorArray(1, 0, 0, 1) are equal.
                PosteriorArray(1, 0, 0, h) = LL_MCMC_Ursprungswert
            Next

            'Calculate PosteriorMatrix and other Information that is needed for Matrix calculation of likelihood ratio
            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
            simulationcount += 1

            ' The parameter table skips rows whose TKDataGrid column 0 reads "SD" for GUTS-IT, and
            ' "IT" for GUTS-SD. Rows marked for either model are kept.
            If CaliValiForm.GUTS_ITRadioButton.Checked Then
                sb.AppendLine("GUTS-IT")
                sb.AppendLine("Model" & vbTab & "Parameter" & vbTab & "Initials" & vbTab & "Lowers" & vbTab & "Uppers" & vbTab & "Fit" & vbTab & "Result Value")
                For j = 0 To CaliValiForm.FitDataGrid.Rows.Count - 1
                    If CaliValiForm.TKDataGrid(0, j).Value <> "SD" Then
                        For i = 0 To 4
                            ' Grid columns 0 to 4 are model, parameter, initial value, lower and
                            ' upper bound; column 5 is the fit flag.
                            sb.Append(CaliValiForm.FitDataGrid(i, j).Value.ToString & vbTab)
                        Next
                        If CaliValiForm.FitDataGrid(5, j).Value = False Then
                            sb.Append("no" & vbTab)
                        Else
                            sb.Append("yes" & vbTab)
                        End If
                        ' Row j's calibrated value sits at calisol(j + 2), matching the offset
                        ' used when Startwerte is filled.
                        sb.AppendLine(calisol(j + 2).ToString)
                    End If
                Next
            Else
                sb.AppendLine("GUTS-SD")
                sb.AppendLine("Model" & vbTab & "Parameter" & vbTab & "Initials" & vbTab & "Lowers" & vbTab & "Uppers" & vbTab & "Fit" & vbTab & "Result Value")
                For j = 0 To CaliValiForm.FitDataGrid.Rows.Count - 1
                    If CaliValiForm.TKDataGrid(0, j).Value <> "IT" Then
                        For i = 0 To 4
                            sb.Append(CaliValiForm.FitDataGrid(i, j).Value.ToString & vbTab)
                        Next
                        If CaliValiForm.FitDataGrid(5, j).Value = False Then
                            sb.Append("no" & vbTab)
                        Else
                            sb.Append("yes" & vbTab)
                        End If
                        sb.AppendLine(calisol(j + 2).ToString)
                    End If
                Next
            End If
            sb.AppendLine()
            ' numparam is reported here and later selects the degrees of freedom for the joint
            ' region.
            sb.AppendLine("Number of Fitted Parameters:" & vbTab & numparam.ToString)
            sb.AppendLine()
            ' This is the reference value set just above, not a newly computed one.
            sb.AppendLine("Corresponding LogLikelihood - Value: " & vbTab & PosteriorArray(1, 0, 0, 1).ToString)


            ' Search bounds, one slot per FitDataGrid row. A fixed row gets its initial value as
            ' both bounds, and a fitted row gets its grid lower and upper bounds.
            Dim UntereGrenzenNLLD(totalNumberofParam) As Double
            Dim ObereGrenzenNLLD(totalNumberofParam) As Double

            For q = 0 To CaliValiForm.FitDataGrid.Rows.Count - 1
                If CaliValiForm.FitDataGrid(5, q).Value = False Then
                    ObereGrenzenNLLD(q) = CaliValiForm.FitDataGrid(2, q).Value
                    UntereGrenzenNLLD(q) = ObereGrenzenNLLD(q)
                Else
                    UntereGrenzenNLLD(q) = CaliValiForm.FitDataGrid(3, q).Value
                    ObereGrenzenNLLD(q) = CaliValiForm.FitDataGrid(4, q).Value
                End If
            Next

            ' Last bisection step reached per (parameter, side). It stays 0 when the step limit is
            ' hit without a stop condition, and then none of that side's points enter the
            ' variability sample.
            Dim PL(10, 1) As Integer

            'Resultat of Profiling Likelihood
            Dim UntereKonfidenzgrenzen(totalNumberofParam) As Double
            ' Resulting interval ends per grid row. Rows that are not fitted keep their default 0.
            Dim ObereKonfidenzgrenzen(totalNumberofParam) As Double

            For index = 0 To CaliValiForm.FitDataGrid.RowCount - 1
                ' Starting vector for the profile evaluations. Only the entry of the parameter
                ' being profiled is changed in the loops below.
                Startwerte(index) = calisol(index + 2)
            Next

            CaliValiForm.ObjCheckedListBox.SetItemChecked(8, True)

            ' Outer loop over grid rows. Only rows whose fit flag is set get a lower and an upper
            ' search.
            For parameterzaehler = 0 To CaliValiForm.FitDataGrid.RowCount - 1
                Reload()

                If CaliValiForm.FitDataGrid(5, parameterzaehler).Value = True Then
                    sb.AppendLine("Calculation of Lower Bound of the fitted Parameter " + CaliValiForm.FitDataGrid(1, parameterzaehler).Value)
                    Processes.StatusTextBox.AppendText("Calculation of Lower Bound of the fitted Parameter " + CaliValiForm.FitDataGrid(1, parameterzaehler).Value + vbNewLine)

                    sb.AppendLine("Parameter Index " & vbTab &
                                  "actSimulationIndex" & vbTab &
                                  "Initial Value" & vbTab &
                                  "LL" & vbTab &
                                  "ChiSquareDistValue" & vbTab &
                                  "Chi_crit" & vbTab &
                                  "ChiSquareDistValue-Chi_crit" & vbTab &
                                  "LowerCI" & vbTab &
                                  "Remarks"
                                  )
                    Processes.StatusTextBox.AppendText("Parameter Index " & vbTab &
                                  "actSimulationIndex" & vbTab &
                                  "Initial Value" & vbTab &
                                  "LL" & vbTab &
                                  "ChiSquareDistValue" & vbTab &
                                  "Chi_crit" & vbTab &
                                  "ChiSquareDistValue-Chi_crit" & vbTab &
                                  "LowerCI" & vbTab &
                                  "Remarks" & vbCrLf)

                    Dim parameterinit As Double = 0d
                    Dim parameterinita As Double = 0d
                    Dim parameterinitb As Double = 0d
                    Dim a As Integer = 0

                    ' Lower-bound bisection. The bracket is narrowed toward the point where the
                    ' statistic equals chicrittwoside. Setting a to maxnumberofsteps ends the loop
                    ' after the current pass.
                    For a = 1 To maxnumberofsteps
                        'Used to break on button click
                        If stoppen Then Exit Sub

                        If a = 1 Then
                            'Bounds for bisection method 
                            'Intersection point is between these values
                            parameterinita = UntereGrenzenNLLD(parameterzaehler)
                            ' The bracket runs from the parameter's lower search bound up to its
                            ' calibrated value. It is set only on the first step and narrowed
                            ' afterwards.
                            parameterinitb = calisol(parameterzaehler + 2)
                        End If

                        Dim LLmcmcA As Double = 0d
                        Dim LLmcmcB As Double = 0d
                        ' The a-endpoint is evaluated with only this parameter moved. All other
                        ' entries keep their current Startwerte values.
                        Startwerte(parameterzaehler) = parameterinita
                        If Not NLLDCheck Then
                            Dim LLcalcA As Double = CaliValiForm.Zielfunktionswert(Startwerte)
                            ' f(a) = -2 × (reference − objective) − critical value, which is zero
                            ' where the statistic reaches the critical value. Example: reference
                            ' 100 and objective 102 give −2 × (−2) − 3.841433 = 0.158567.
                            LLmcmcA = -2 * (PosteriorArray(1, 0, 0, 0) - LLcalcA) - chicrittwoside
                            For d = 0 To totalNumberofParam
                                PosteriorUntereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next
                            PosteriorUntereGrenzen(1, parameterzaehler) = LLcalcA
                            ' This SafePosteriormatrix call and each later one get the current
                            ' counter value, which is then advanced so no index is reused.
                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        Else
                            ' Re-minimises with Nelder–Mead from Startwerte within
                            ' UntereGrenzen/ObereGrenzen. Its goal value, rather than a direct
                            ' evaluation, feeds f(a).
                            solution = NelderMeadSolver.Solve(AddressOf MyFunc, Startwerte, UntereGrenzen, ObereGrenzen)
                            IterationsergebnisseDLL(0) = solution.Result
                            IterationsergebnisseDLL(1) = solution.GetSolutionValue(0)
                            For h As Integer = 2 To 11
                                ' The goal value is read with GetSolutionValue(0), and the
                                ' variables with GetValue(1) to GetValue(10) into slots 2 to 11.
                                IterationsergebnisseDLL(h) = solution.GetValue(h - 1)
                            Next
                            LLmcmcA = -2 * (PosteriorArray(1, 0, 0, 0) - IterationsergebnisseDLL(1)) - chicrittwoside

                            For d = 0 To totalNumberofParam
                                ' The snapshot stores Startwerte, the starting vector, and not the
                                ' solver's variable values.
                                PosteriorUntereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next
                            PosteriorUntereGrenzen(1, parameterzaehler) = IterationsergebnisseDLL(1)
                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        End If
                        ' The same evaluation is repeated at the b-endpoint, giving f(b) with the
                        ' same formula.
                        Startwerte(parameterzaehler) = parameterinitb
                        If Not NLLDCheck Then
                            Dim LLcalcB As Double = CaliValiForm.Zielfunktionswert(Startwerte)
                            LLmcmcB = -2 * (PosteriorArray(1, 0, 0, 0) - LLcalcB) - chicrittwoside
                            For d = 0 To totalNumberofParam
                                PosteriorObereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next

                            PosteriorObereGrenzen(1, parameterzaehler) = LLcalcB
                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        Else
                            solution = NelderMeadSolver.Solve(AddressOf MyFunc, Startwerte, UntereGrenzen, ObereGrenzen)
                            IterationsergebnisseDLL(0) = solution.Result
                            IterationsergebnisseDLL(1) = solution.GetSolutionValue(0)

                            For h As Integer = 2 To 11
                                IterationsergebnisseDLL(h) = solution.GetValue(h - 1)
                            Next
                            LLmcmcB = -2 * (PosteriorArray(1, 0, 0, 0) - IterationsergebnisseDLL(1)) - chicrittwoside

                            For d = 0 To totalNumberofParam
                                PosteriorObereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next
                            PosteriorObereGrenzen(1, parameterzaehler) = IterationsergebnisseDLL(1)
                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        End If

                        ' When f(a) and f(b) have the same sign the bracket holds no crossing. The
                        ' lower search bound itself then becomes the lower interval end and the
                        ' search stops. An exact zero product goes on to the bisection branch.
                        If LLmcmcA * LLmcmcB > 0d Then
                            UntereKonfidenzgrenzen(parameterzaehler) = UntereGrenzenNLLD(parameterzaehler)
                            sb.Append(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinita.ToString & vbTab & (0.5 * (LLmcmcA + chicrittwoside + 2 * PosteriorArray(1, 0, 0, 0))).ToString & vbTab & (LLmcmcA + chicrittwoside).ToString & vbTab & chicrittwoside.ToString & vbTab & LLmcmcA.ToString & vbTab & UntereKonfidenzgrenzen(parameterzaehler).ToString)
                            Processes.StatusTextBox.AppendText(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinita.ToString & vbTab & (0.5 * (LLmcmcA + chicrittwoside + 2 * PosteriorArray(1, 0, 0, 0))).ToString & vbTab & (LLmcmcA + chicrittwoside).ToString & vbTab & chicrittwoside.ToString & vbTab & LLmcmcA.ToString & vbTab & UntereKonfidenzgrenzen(parameterzaehler).ToString & vbCrLf)
                            sb.AppendLine(vbTab & "No intersection point: fa * fb > 0")
                            Processes.StatusTextBox.AppendText(vbTab & "No intersection point: fa * fb > 0" & vbCrLf)
                            Processes.StatusTextBox.AppendText(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinitb.ToString & vbTab & (0.5 * (LLmcmcB + chicrittwoside + 2 * PosteriorArray(1, 0, 0, 0))).ToString.ToString & vbTab & (LLmcmcB + chicrittwoside).ToString & vbTab & chicrittwoside.ToString & vbTab & LLmcmcB.ToString & vbTab & UntereKonfidenzgrenzen(parameterzaehler).ToString & vbCrLf)
                            sb.Append(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinitb.ToString & vbTab & (0.5 * (LLmcmcB + chicrittwoside + 2 * PosteriorArray(1, 0, 0, 0))).ToString.ToString & vbTab & (LLmcmcB + chicrittwoside).ToString & vbTab & chicrittwoside.ToString & vbTab & LLmcmcB.ToString & vbTab & UntereKonfidenzgrenzen(parameterzaehler).ToString)
                            sb.AppendLine(vbTab & " Lower bound of parameter is lower confidence interval bound: " & vbTab & UntereKonfidenzgrenzen(parameterzaehler).ToString)
                            Processes.StatusTextBox.AppendText(vbTab & " Lower bound of parameter is lower confidence interval bound: " & vbTab & UntereKonfidenzgrenzen(parameterzaehler).ToString & vbCrLf)

                            'put the intersection point in the empirical posteriormatrix for future calibration
                            Vektor(a, parameterzaehler, 0) = LLmcmcA + chicrittwoside
                            For l As Integer = 0 To totalNumberofParam + 2
                                ' Copies all 12 components of the a-endpoint snapshot into this
                                ' step's slot so the variability table can use it.
                                PosteriorArray(l, a, parameterzaehler, 0) = PosteriorUntereGrenzen(l, parameterzaehler)
                            Next
                            ' Records this step as the last one, so later loops read steps 1 to a
                            ' of this side.
                            PL(parameterzaehler, 0) = a
                            ' Ends the For loop: Next increments a past maxnumberofsteps.
                            a = maxnumberofsteps
                        Else
                            ' Midpoint of the current bracket. Example: bracket [0, 2] gives 1.
                            parameterinit = (parameterinita + parameterinitb) / 2
                            Startwerte(parameterzaehler) = parameterinit
                            If Not NLLDCheck Then
                                Dim LLcalcMid As Double = CaliValiForm.Zielfunktionswert(Startwerte)
                                For l As Integer = 0 To totalNumberofParam
                                    ' The midpoint's parameter vector goes into components 2
                                    ' onward of this step.
                                    PosteriorArray(l + 2, a, parameterzaehler, 0) = Startwerte(l)
                                Next

                                PosteriorArray(1, a, parameterzaehler, 0) = LLcalcMid
                                SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                                simulationcount += 1
                            Else
                                solution = NelderMeadSolver.Solve(AddressOf MyFunc, Startwerte, UntereGrenzen, ObereGrenzen)
                                IterationsergebnisseDLL(0) = solution.Result
                                IterationsergebnisseDLL(1) = solution.GetSolutionValue(0)
                                For h As Integer = 2 To 11
                                    IterationsergebnisseDLL(h) = solution.GetValue(h - 1)
                                Next

                                For k As Integer = 0 To totalNumberofParam
                                    ' In solver mode the midpoint row stores the solver's
                                    ' optimised variables, unlike the endpoint snapshots.
                                    PosteriorArray(k + 2, a, parameterzaehler, 0) = IterationsergebnisseDLL(k + 2)
                                Next
                                'in LL Speichern
                                PosteriorArray(1, a, parameterzaehler, 0) = IterationsergebnisseDLL(1)
                                SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                                simulationcount += 1

                            End If
                            ' Likelihood-ratio statistic at the midpoint, without the critical
                            ' value subtracted.
                            Vektor(a, parameterzaehler, 0) = -2 * (PosteriorArray(1, 0, 0, 0) - PosteriorArray(1, a, parameterzaehler, 0))

                            ' The latest midpoint is the current estimate, so the reported lower
                            ' end is whichever midpoint was evaluated last.
                            UntereKonfidenzgrenzen(parameterzaehler) = Startwerte(parameterzaehler)
                            sb.Append(parameterzaehler.ToString & vbTab & _
                              a.ToString & vbTab & _
                              Startwerte(parameterzaehler).ToString & vbTab & _
                              PosteriorArray(1, a, parameterzaehler, 0).ToString & vbTab & _
                              Vektor(a, parameterzaehler, 0).ToString & vbTab & _
                              chicrittwoside.ToString & vbTab & _
                              (Vektor(a, parameterzaehler, 0) - chicrittwoside).ToString & vbTab & _
                              UntereKonfidenzgrenzen(parameterzaehler).ToString)
                            Processes.StatusTextBox.AppendText(parameterzaehler.ToString & vbTab & _
                              a.ToString & vbTab & _
                              Startwerte(parameterzaehler).ToString & vbTab & _
                              PosteriorArray(1, a, parameterzaehler, 0).ToString & vbTab & _
                              Vektor(a, parameterzaehler, 0).ToString & vbTab & _
                              chicrittwoside.ToString & vbTab & _
                              (Vektor(a, parameterzaehler, 0) - chicrittwoside).ToString & vbTab & _
                              UntereKonfidenzgrenzen(parameterzaehler).ToString)

                            'Bisection-Method
                            If LLmcmcA * (Vektor(a, parameterzaehler, 0) - chicrittwoside) < 0d Then
                                ' f(a) and the midpoint value have opposite signs, so the crossing
                                ' lies in [a, mid] and mid becomes the new b. Only one of this
                                ' test and the next can be true while f(a) and f(b) differ in
                                ' sign.
                                parameterinitb = parameterinit
                            End If
                            If LLmcmcB * (Vektor(a, parameterzaehler, 0) - chicrittwoside) < 0d Then
                                ' f(b) and the midpoint value have opposite signs, so the crossing
                                ' lies in [mid, b] and mid becomes the new a. If the midpoint
                                ' value is exactly zero neither test fires, and the tolerance
                                ' check below stops the search.
                                parameterinita = parameterinit
                            End If

                            sb.Append(vbTab & "Intersection point in" & " [" & parameterinita.ToString & "," & parameterinitb.ToString & "].")
                            Processes.StatusTextBox.AppendText(vbTab & "Intersection point in" & " [" & parameterinita.ToString & "," & parameterinitb.ToString & "].")


                            ' Stops once the statistic is within 0.001 of the critical value.
                            If Math.Abs(Vektor(a, parameterzaehler, 0) - chicrittwoside) < 0.001 Then
                                sb.Append(vbTab & "Abs(Chi²_approx- Chi²_chrit)<0.001: " & vbTab & Math.Abs(Vektor(a, parameterzaehler, 0) - chicrittwoside).ToString)
                                Processes.StatusTextBox.AppendText(vbTab & "Abs(Chi²_approx- Chi²_chrit)<0.001: " & vbTab & Math.Abs(Vektor(a, parameterzaehler, 0) - chicrittwoside).ToString)
                                PL(parameterzaehler, 0) = a
                                a = maxnumberofsteps
                            End If


                            ' Stops once the bracket width drops below 0.0001 × the calibrated
                            ' value. Example: bounds [0, 2] with optimum 2 give a tolerance of
                            ' 0.0002, and the width 2/2^k first falls under it at k = 14. A
                            ' calibrated value of zero or less makes this test unreachable.
                            If parameterinitb - parameterinita < (0.0001 * calisol(parameterzaehler + 2)) Then
                                sb.Append(vbTab & "b-a < 0.0001 * " & calisol(parameterzaehler + 2).ToString & ": " & vbTab & (parameterinitb - parameterinita).ToString)
                                Processes.StatusTextBox.AppendText(vbTab & "b-a < 0.0001 * " & calisol(parameterzaehler + 2).ToString & ": " & vbTab & (parameterinitb - parameterinita).ToString)
                                PL(parameterzaehler, 0) = a
                                a = maxnumberofsteps
                            End If
                        End If
                        ' Ends the report row for this step, whichever branch ran.
                        sb.AppendLine()
                        Processes.StatusTextBox.AppendText(vbCrLf)
                    Next a

                    ' Reload runs again between the lower and upper searches of the same
                    ' parameter.
                    Reload()

                    sb.AppendLine("Calculation of Upper Bound of the fitted Parameter " + CaliValiForm.FitDataGrid(1, parameterzaehler).Value)
                    Processes.StatusTextBox.AppendText("Calculation of Upper Bound of the fitted Parameter " + CaliValiForm.FitDataGrid(1, parameterzaehler).Value + vbNewLine)

                    sb.AppendLine("Parameter Index " & vbTab &
                                  "actSimulationIndex" & vbTab &
                                  "Initial Value" & vbTab &
                                  "LL" & vbTab &
                                  "ChiSquareDistValue" & vbTab &
                                  "Chi_crit" & vbTab &
                                  "ChiSquareDistValue-Chi_crit" & vbTab &
                                  "UpperCI" & vbTab &
                                  "Remarks")
                    Processes.StatusTextBox.AppendText("Parameter Index " & vbTab &
                                  "actSimulationIndex" & vbTab &
                                  "Initial Value" & vbTab &
                                  "LL" & vbTab &
                                  "ChiSquareDistValue" & vbTab &
                                  "Chi_crit" & vbTab &
                                  "ChiSquareDistValue-Chi_crit" & vbTab &
                                  "LowerCI" & vbTab &
                                  "Remarks" & vbCrLf)

                    ' Clears the bracket state so the upper search starts fresh.
                    parameterinit = 0d
                    parameterinita = 0d
                    parameterinitb = 0d
                    a = 0
                    ' Upper-bound bisection, mirroring the lower one on side index 1.
                    For a = 1 To maxnumberofsteps
                        'Used to break on button click
                        If stoppen Then Exit Sub

                        If a = 1 Then
                            ' The bracket runs from the calibrated value up to the parameter's
                            ' upper search bound.
                            parameterinita = calisol(parameterzaehler + 2)
                            parameterinitb = ObereGrenzenNLLD(parameterzaehler)
                        End If
                        Dim LLmcmcA As Double = 0d
                        Dim LLmcmcB As Double = 0d
                        Startwerte(parameterzaehler) = parameterinita
                        If Not NLLDCheck Then
                            Dim LLcalcA As Double = CaliValiForm.Zielfunktionswert(Startwerte)
                            ' f(a) uses the side-1 reference, which equals the side-0 value.
                            LLmcmcA = -2 * (PosteriorArray(1, 0, 0, 1) - LLcalcA) - chicrittwoside

                            For d = 0 To totalNumberofParam
                                ' Here the a-endpoint snapshot also goes to
                                ' PosteriorUntereGrenzen, and the b-endpoint snapshot to
                                ' PosteriorObereGrenzen.
                                PosteriorUntereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next

                            PosteriorUntereGrenzen(1, parameterzaehler) = LLcalcA

                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        Else

                            solution = NelderMeadSolver.Solve(AddressOf MyFunc, Startwerte, UntereGrenzen, ObereGrenzen)
                            IterationsergebnisseDLL(0) = solution.Result
                            IterationsergebnisseDLL(1) = solution.GetSolutionValue(0)
                            For h As Integer = 2 To 11
                                IterationsergebnisseDLL(h) = solution.GetValue(h - 1)
                            Next
                            LLmcmcA = -2 * (PosteriorArray(1, 0, 0, 1) - IterationsergebnisseDLL(1)) - chicrittwoside
                            For d = 0 To totalNumberofParam
                                PosteriorUntereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next

                            PosteriorUntereGrenzen(1, parameterzaehler) = IterationsergebnisseDLL(1)

                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        End If

                        Startwerte(parameterzaehler) = parameterinitb
                        If Not NLLDCheck Then
                            Dim LLcalcB As Double = CaliValiForm.Zielfunktionswert(Startwerte)
                            LLmcmcB = -2 * (PosteriorArray(1, 0, 0, 1) - LLcalcB) - chicrittwoside

                            For d = 0 To totalNumberofParam
                                PosteriorObereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next

                            PosteriorObereGrenzen(1, parameterzaehler) = LLcalcB

                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        Else

                            solution = NelderMeadSolver.Solve(AddressOf MyFunc, Startwerte, UntereGrenzen, ObereGrenzen)
                            IterationsergebnisseDLL(0) = solution.Result
                            IterationsergebnisseDLL(1) = solution.GetSolutionValue(0)
                            For h As Integer = 2 To 11
                                IterationsergebnisseDLL(h) = solution.GetValue(h - 1)
                            Next
                            LLmcmcB = -2 * (PosteriorArray(1, 0, 0, 1) - IterationsergebnisseDLL(1)) - chicrittwoside

                            For d = 0 To totalNumberofParam
                                PosteriorObereGrenzen(d + 2, parameterzaehler) = Startwerte(d)
                            Next

                            PosteriorObereGrenzen(1, parameterzaehler) = IterationsergebnisseDLL(1)

                            SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                            simulationcount += 1
                        End If

                        ' With no sign change the upper search bound becomes the upper interval
                        ' end. The statistic stored is at the b-endpoint, the outer end of this
                        ' bracket.
                        If LLmcmcA * LLmcmcB > 0d Then

                            ObereKonfidenzgrenzen(parameterzaehler) = ObereGrenzenNLLD(parameterzaehler)
                            'put the intersection point in the empirical posteriormatrix for future calibration
                            Vektor(a, parameterzaehler, 1) = LLmcmcB + chicrittwoside
                            For l As Integer = 0 To totalNumberofParam + 2
                                ' Copies the b-endpoint snapshot (the outer end) into this step's
                                ' slot.
                                PosteriorArray(l, a, parameterzaehler, 1) = PosteriorObereGrenzen(l, parameterzaehler)
                            Next

                            sb.Append(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinita.ToString & vbTab & (0.5 * (LLmcmcA + chicrittwoside + 2 * PosteriorArray(1, 0, 0, 1))).ToString & vbTab & (LLmcmcA + chicrittwoside).ToString & vbTab & chicrittwoside.ToString & vbTab & LLmcmcA.ToString & vbTab & ObereKonfidenzgrenzen(parameterzaehler).ToString)
                            sb.AppendLine(vbTab & "No intersection point: fa * fb > 0")
                            ' The second row prints the step slot that was just filled from the
                            ' b-endpoint snapshot.
                            sb.Append(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinitb.ToString & vbTab & PosteriorArray(1, a, parameterzaehler, 1).ToString & vbTab & Vektor(a, parameterzaehler, 1).ToString & vbTab & chicrittwoside.ToString & vbTab & (Vektor(a, parameterzaehler, 1) - chicrittwoside).ToString & vbTab & ObereKonfidenzgrenzen(parameterzaehler).ToString)
                            sb.AppendLine(vbTab & " Upper bound of parameter is upper confidence interval bound: " & vbTab & ObereKonfidenzgrenzen(parameterzaehler).ToString)

                            Processes.StatusTextBox.AppendText(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinita.ToString & vbTab & (0.5 * (LLmcmcA + chicrittwoside + 2 * PosteriorArray(1, 0, 0, 1))).ToString & vbTab & (LLmcmcA + chicrittwoside).ToString & vbTab & chicrittwoside.ToString & vbTab & LLmcmcA.ToString & vbTab & ObereKonfidenzgrenzen(parameterzaehler).ToString)
                            Processes.StatusTextBox.AppendText(vbTab & "No intersection point: fa * fb > 0" & vbCrLf)
                            Processes.StatusTextBox.AppendText(parameterzaehler.ToString & vbTab & a.ToString & vbTab & parameterinitb.ToString & vbTab & PosteriorArray(1, a, parameterzaehler, 1).ToString & vbTab & Vektor(a, parameterzaehler, 1).ToString & vbTab & chicrittwoside.ToString & vbTab & (Vektor(a, parameterzaehler, 1) - chicrittwoside).ToString & vbTab & ObereKonfidenzgrenzen(parameterzaehler).ToString)
                            Processes.StatusTextBox.AppendText(vbTab & " Upper bound of parameter is upper confidence interval bound: " & vbTab & ObereKonfidenzgrenzen(parameterzaehler).ToString & vbCrLf)

                            ' Records the stop step for side 1, then ends the loop as on the lower
                            ' side.
                            PL(parameterzaehler, 1) = a
                            a = maxnumberofsteps
                        Else
                            ' Midpoint between the calibrated value and the current upper end of
                            ' the bracket.
                            parameterinit = (parameterinita + parameterinitb) / 2
                            Startwerte(parameterzaehler) = parameterinit
                            If Not NLLDCheck Then
                                Dim LLcalcMid As Double = CaliValiForm.Zielfunktionswert(Startwerte)
                                For l As Integer = 0 To totalNumberofParam
                                    PosteriorArray(l + 2, a, parameterzaehler, 1) = Startwerte(l)
                                Next
                                PosteriorArray(1, a, parameterzaehler, 1) = LLcalcMid

                                SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))

                                simulationcount += 1
                            Else
                                solution = NelderMeadSolver.Solve(AddressOf MyFunc, Startwerte, UntereGrenzen, ObereGrenzen)
                                IterationsergebnisseDLL(0) = solution.Result
                                IterationsergebnisseDLL(1) = solution.GetSolutionValue(0)
                                For h As Integer = 2 To 11
                                    IterationsergebnisseDLL(h) = solution.GetValue(h - 1)
                                Next
                                For l As Integer = 0 To totalNumberofParam
                                    PosteriorArray(l + 2, a, parameterzaehler, 1) = IterationsergebnisseDLL(l + 2)
                                Next
                                PosteriorArray(1, a, parameterzaehler, 1) = IterationsergebnisseDLL(1)

                                SafePosteriormatrix(simulationcount, Studys(StudyComboBox.SelectedIndex + 1))
                                simulationcount += 1
                            End If

                            ' Statistic at the midpoint, measured against the side-1 reference.
                            Vektor(a, parameterzaehler, 1) = -2 * (PosteriorArray(1, 0, 0, 1) - PosteriorArray(1, a, parameterzaehler, 1))
                            ' The upper end reported is whichever midpoint was evaluated last.
                            ObereKonfidenzgrenzen(parameterzaehler) = Startwerte(parameterzaehler)

                            sb.Append(parameterzaehler.ToString & vbTab & _
                              a.ToString & vbTab & _
                              Startwerte(parameterzaehler).ToString & vbTab & _
                              PosteriorArray(1, a, parameterzaehler, 1).ToString & vbTab & _
                              Vektor(a, parameterzaehler, 1).ToString & vbTab & _
                              chicrittwoside.ToString & vbTab & _
                              (Vektor(a, parameterzaehler, 1) - chicrittwoside).ToString & vbTab & _
                              ObereKonfidenzgrenzen(parameterzaehler).ToString)

                            Processes.StatusTextBox.AppendText(parameterzaehler.ToString & vbTab & _
                              a.ToString & vbTab & _
                              Startwerte(parameterzaehler).ToString & vbTab & _
                              PosteriorArray(1, a, parameterzaehler, 1).ToString & vbTab & _
                              Vektor(a, parameterzaehler, 1).ToString & vbTab & _
                              chicrittwoside.ToString & vbTab & _
                              (Vektor(a, parameterzaehler, 1) - chicrittwoside).ToString & vbTab & _
                              ObereKonfidenzgrenzen(parameterzaehler).ToString)


                            If LLmcmcA * (Vektor(a, parameterzaehler, 1) - chicrittwoside) < 0d Then
                                ' The crossing lies in [a, mid], so the upper end of the bracket
                                ' moves down.
                                parameterinitb = parameterinit
                            End If
                            If LLmcmcB * (Vektor(a, parameterzaehler, 1) - chicrittwoside) < 0d Then
                                ' The crossing lies in [mid, b], so the lower end of the bracket
                                ' moves up.
                                parameterinita = parameterinit
                            End If

                            sb.Append(vbTab & "Intersection point in" & " [" & parameterinita.ToString & "," & parameterinitb.ToString & "].")
                            Processes.StatusTextBox.AppendText(vbTab & "Intersection point in" & " [" & parameterinita.ToString & "," & parameterinitb.ToString & "].")

                            ' Same 0.001 closeness test as on the lower side.
                            If Math.Abs(Vektor(a, parameterzaehler, 1) - chicrittwoside) < 0.001 Then
                                sb.Append(vbTab & "Abs(Chi²_approx- Chi²_chrit)<0.001: " & vbTab & Math.Abs(Vektor(a, parameterzaehler, 1) - chicrittwoside).ToString)
                                Processes.StatusTextBox.AppendText(vbTab & "Abs(Chi²_approx- Chi²_chrit)<0.001: " & vbTab & Math.Abs(Vektor(a, parameterzaehler, 1) - chicrittwoside).ToString)
                                PL(parameterzaehler, 1) = a
                                a = maxnumberofsteps
                            End If

                            ' Same relative width test as on the lower side, using the same
                            ' calibrated value as scale.
                            If parameterinitb - parameterinita < (0.0001 * calisol(parameterzaehler + 2)) Then
                                sb.Append(vbTab & "b-a < 0.0001 * " & calisol(parameterzaehler + 2).ToString & ": " & vbTab & (parameterinitb - parameterinita).ToString)
                                Processes.StatusTextBox.AppendText(vbTab & "b-a < 0.0001 * " & calisol(parameterzaehler + 2).ToString & ": " & vbTab & (parameterinitb - parameterinita).ToString)
                                PL(parameterzaehler, 1) = a
                                a = maxnumberofsteps
                            End If
                        End If
                        sb.AppendLine()
                        Processes.StatusTextBox.AppendText(vbCrLf)

                    Next a
                    sb.AppendLine()
                End If
            Next parameterzaehler

            sb.AppendLine()
            sb.AppendLine()
            ' Summary table, one row per fitted parameter: calibrated value and both interval ends
            ' to six decimals.
            sb.AppendLine("Model" & vbTab & "Parameter" & vbTab & "Value" & vbTab & "Lower Bound" & vbTab & "Upper Bound")
            For q = 0 To CaliValiForm.FitDataGrid.RowCount - 1
                If CaliValiForm.FitDataGrid(5, q).Value = True Then
                    sb.AppendLine(CaliValiForm.FitDataGrid(0, q).Value + vbTab +
                                  CaliValiForm.FitDataGrid(1, q).Value + vbTab +
                                  calisol(q + 2).ToString("0.000000") + vbTab +
                                  UntereKonfidenzgrenzen(q).ToString("0.000000") + vbTab +
                                  ObereKonfidenzgrenzen(q).ToString("0.000000"))
                End If

            Next

            sb.AppendLine()
            ' The closing note records which evaluation mode produced the profile.
            If NLLDCheck Then
                sb.AppendLine("In each profiling likelihood step a non-linear optimization is done, initial values are the before calibrated optimal parameter values. The parameter of which the confidence interval shall be calculated is constant.")
            Else
                sb.AppendLine("In each profiling likelihood step the value of the Log-Likelihood - function is calculated without fitting.")
            End If

            sb.AppendLine()
            Processes.StatusTextBox.AppendText("Calulation of joint confidence region..." + vbNewLine)
            sb.AppendLine("Joint Confidence Region")
            sb.AppendLine("Number of Fitted Parameters:" & vbTab & numparam.ToString)
            ' Joint-region critical value for numparam degrees of freedom at α = 0.05. A numparam
            ' outside 1 to 6 keeps the single-parameter value 3.841433.
            Select Case numparam
                Case 1
                    chicrittwoside = 3.841433
                Case 2
                    chicrittwoside = 5.991488
                Case 3
                    chicrittwoside = 7.814714
                Case 4
                    chicrittwoside = 9.48776
                Case 5
                    chicrittwoside = 11.07045
                Case 6
                    chicrittwoside = 12.591619
            End Select
            sb.AppendLine("Chi_crit (df= " & numparam.ToString & ", alpha = 0.05)" & vbTab & chicrittwoside.ToString)

            'DataArray[Jointconfidenzregion-Likelyhood, 1:Param:1 10:Param:10] 
            Dim JCRAlpha05LL(maxnumberofsteps * 1000, 10) As Double
            ' Number of profile points accepted into the joint-region sample. It is also the next
            ' free row of JCRAlpha05LL.
            Dim zaehler As Integer = 0

            sb.AppendLine()
            sb.AppendLine("Variability")

            'Print all Calculated LL-values (IT and SD) grouped by B1 and B2
            sb.AppendLine()
            ' Header columns: index, objective value, then one name per grid row, followed by the
            ' statistic.
            sb.Append("Index" & vbTab & "LL-Value" & vbTab)
            For h As Integer = 0 To CaliValiForm.FitDataGrid.RowCount - 1
                sb.Append(CaliValiForm.FitDataGrid(1, h).Value + vbTab)
            Next
            sb.Append("Chi² Dist Value")
            sb.AppendLine()
            ' Gathers points from both searches of every fitted parameter, steps 1 to PL on each
            ' side.
            For h As Integer = 0 To CaliValiForm.FitDataGrid.RowCount - 1
                If CaliValiForm.FitDataGrid(5, h).Value = True Then
                    For b1 As Integer = 0 To 1
                        For a As Integer = 1 To PL(h, b1)
                            ' A point is kept when its statistic is positive and does not exceed
                            ' the joint critical value. A statistic of exactly 0 or below is left
                            ' out.
                            If Vektor(a, h, b1) <= chicrittwoside And Vektor(a, h, b1) > 0 Then
                                sb.Append(zaehler.ToString & vbTab)
                                ' Components 1 to 10 are copied: the objective value and the first
                                ' nine parameter slots.
                                For k As Integer = 1 To totalNumberofParam + 1
                                    JCRAlpha05LL(zaehler, k) = PosteriorArray(k, a, h, b1)
                                    sb.Append(PosteriorArray(k, a, h, b1).ToString & vbTab)
                                Next
                                sb.Append(Vektor(a, h, b1).ToString)
                                zaehler += 1
                                sb.AppendLine()
                            End If
                        Next
                    Next
                End If
            Next

            sb.AppendLine()
            sb.Append(vbTab & "LL-Value" & vbTab)
            For h As Integer = 0 To CaliValiForm.FitDataGrid.RowCount - 1
                sb.Append(CaliValiForm.FitDataGrid(1, h).Value + vbTab)
            Next
            sb.AppendLine()

            ' Sized zaehler + 1 and filled from index 1, so the statistics helpers receive a
            ' one-based sample of zaehler values.
            Dim JCplusVektor(zaehler) As Double
            Dim JCplusMatrix(10, 10) As Double

            ' Column k of JCplusMatrix summarises component k of the sample. Rows 1 to 8 hold
            ' minimum, maximum, mean, variance, standard deviation, median, 5th and 95th
            ' percentile.
            For k As Integer = 1 To totalNumberofParam + 1
                For l As Integer = 0 To zaehler - 1
                    JCplusVektor(l + 1) = JCRAlpha05LL(l, k)
                Next
                JCplusMatrix(1, k) = BerechneMinimum(JCplusVektor, zaehler)
                JCplusMatrix(2, k) = BerechneMaximum(JCplusVektor, zaehler)
                JCplusMatrix(3, k) = BerechneErwartungswert(JCplusVektor, zaehler)
                JCplusMatrix(4, k) = BerechneVarianz(JCplusVektor, zaehler)
                ' The standard deviation is the square root of the variance stored in row 4.
                JCplusMatrix(5, k) = Math.Sqrt(JCplusMatrix(4, k))
                JCplusMatrix(6, k) = BerechneInterpoliertesQuantil(JCplusVektor, zaehler, 0.5)
                JCplusMatrix(7, k) = BerechneInterpoliertesQuantil(JCplusVektor, zaehler, 0.05)
                JCplusMatrix(8, k) = BerechneInterpoliertesQuantil(JCplusVektor, zaehler, 0.95)
            Next

            Dim Zeilennamen(10) As String
            ' Zeilennamen is replaced by this eight-element array. Entry j − 1 labels JCplusMatrix
            ' row j.
            Zeilennamen = {
            "Minimum",
            "Maximum",
            "Expected Value",
            "Variance",
            "Standard Deviation",
            "Median",
            "5th Percentile",
            "95th Percentile"
            }
            ' Prints the eight statistic rows with the same column order as the header above.
            For j As Integer = 1 To 8
                sb.Append(Zeilennamen(j - 1) & vbTab)
                For k As Integer = 1 To totalNumberofParam + 1
                    sb.Append(JCplusMatrix(j, k).ToString("0.000000") & vbTab)
                Next
                sb.AppendLine()
            Next
            sb.AppendLine()


            ' The prediction bands are computed only when this box is checked.
            If CIModelPredCheckBox.Checked Then
                'PosteriorTimeArray containts certain out of 3d PosteriorMatrix
                Dim PosteriorTimeArray(simulationcount) As Double
                Dim actualtime As Double
                ' Time steps of 1 from 0 to 24 × the last measured time. Example: a last time of 4
                ' gives 97 grid points.
                For actualtime = 0 To 24 * actStudy.MeasuredTime(actStudy.NumberTimePoints - 1)
                    For l As Integer = 0 To actStudy.NumberTreatments - 1
                        For k As Integer = 2 To 4
                            For i As Integer = 0 To simulationcount - 1
                                ' Gathers one value per recorded simulation, shifted to start at
                                ' index 1 for the quantile helper.
                                PosteriorTimeArray(i + 1) = PosteriorMatrix(i, actualtime, k, l, actStudy.Index)
                            Next i
                            'Set UB and LB
                            PostLBMatrix(actualtime, k, l) = BerechneInterpoliertesQuantil(PosteriorTimeArray, simulationcount, 0.05)
                            ' The 5% and 95% quantiles over all simulations give the band for
                            ' quantity k at this time and treatment. Judging by the report
                            ' headings, k = 2 is internal concentration, 3 the hazard or
                            ' distribution function, and 4 survival probability.
                            PostUBMatrix(actualtime, k, l) = BerechneInterpoliertesQuantil(PosteriorTimeArray, simulationcount, 0.95)
                        Next

                    Next l
                Next

                sb.AppendLine()
                sb.AppendLine()
                sb.AppendLine("Intervals: 95% of model predictions from sample of posterior")
                ' The report names the external-concentration interpolation choice taken from
                ' CaliValiForm.
                sb.Append(My.Forms.CaliValiForm.InterPolCextComboBox.SelectedItem.ToString)
                sb.Append(" Extrapolated External Concentration")
                sb.AppendLine()
                sb.Append("Time(d)" & vbTab)

                ' One column per treatment of the selected study.
                For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                    sb.Append("Conc " & Calc_Conc_Counter.ToString & vbTab)
                Next
                sb.AppendLine()
                For Calc_Time_Counter = 0 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    ' The time column is taken from PredictedSurvivalProbability(t, 0, 0), and
                    ' each treatment's value from slot (t, 1, treatment).
                    sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 0, 0)).ToString("0.000") & vbTab)

                    For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1

                        sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 1, Calc_Conc_Counter)).ToString("0.000") & vbTab)
                    Next
                    sb.AppendLine()
                Next

                sb.AppendLine()
                sb.AppendLine()
                ' Lower band of quantity 2, on the same time grid and with the same time column as
                ' above.
                sb.AppendLine("Internal Concentration (α=0.05)")
                sb.Append("Time(d)" & vbTab)

                For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                    sb.Append("Conc" & Calc_Conc_Counter.ToString & vbTab)
                Next
                sb.AppendLine()

                For Calc_Time_Counter = 0 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 0, 0)).ToString("0.000") & vbTab)
                    For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                        sb.Append(CStr(PostLBMatrix(Calc_Time_Counter, 2, Calc_Conc_Counter).ToString("0.000")) & vbTab)
                    Next
                    sb.AppendLine()
                Next


                sb.AppendLine()
                ' Upper band of quantity 2.
                sb.AppendLine("Internal Concentration (α=0.95)")
                sb.Append("Time(d)" & vbTab)

                For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                    sb.Append("Conc" & Calc_Conc_Counter.ToString & vbTab)
                Next
                sb.AppendLine()
                For Calc_Time_Counter = 0 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 0, 0)).ToString("0.000") & vbTab)
                    For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                        sb.Append(CStr(PostUBMatrix(Calc_Time_Counter, 2, Calc_Conc_Counter).ToString("0.000") & vbTab))
                    Next
                    sb.AppendLine()
                Next

                sb.AppendLine()
                ' The heading text depends on PredictionForm's model choice; the values printed
                ' are quantity 3 in both cases.
                If PredictionForm.GUTS_SDRadioButton.Checked Then
                    sb.AppendLine("Hazard function (α=0.05)")
                Else
                    sb.AppendLine("Distribution function (α=0.05)")
                End If
                sb.Append("Time(d)" & vbTab)

                For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                    sb.Append("Conc" & Calc_Conc_Counter.ToString & vbTab)
                Next
                sb.AppendLine()
                For Calc_Time_Counter = 0 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 0, 0)).ToString("0.000") & vbTab)
                    For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                        sb.Append(CStr(PostLBMatrix(Calc_Time_Counter, 3, Calc_Conc_Counter).ToString("0.000") & vbTab))
                    Next
                    sb.AppendLine()
                Next

                sb.AppendLine()
                If PredictionForm.GUTS_SDRadioButton.Checked Then
                    sb.AppendLine("Hazard function (α=0.95)")
                Else
                    sb.AppendLine("Distribution function (α=0.95)")
                End If
                sb.Append("Time(d)" & vbTab)

                For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                    sb.Append("Conc" & Calc_Conc_Counter.ToString & vbTab)
                Next
                sb.AppendLine()
                For Calc_Time_Counter = 0 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 0, 0)).ToString("0.000") & vbTab)
                    For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                        sb.Append(CStr(PostUBMatrix(Calc_Time_Counter, 3, Calc_Conc_Counter).ToString("0.000") & vbTab))
                    Next
                    sb.AppendLine()
                Next

                sb.AppendLine()
                ' Lower band of quantity 4.
                sb.AppendLine("Survival Probability (α=0.05)")
                sb.Append("Time(d)" & vbTab)

                For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                    sb.Append("Conc" & Calc_Conc_Counter.ToString & vbTab)
                Next
                sb.AppendLine()
                For Calc_Time_Counter = 0 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 0, 0)).ToString("0.000") & vbTab)
                    For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                        sb.Append(CStr(PostLBMatrix(Calc_Time_Counter, 4, Calc_Conc_Counter).ToString("0.000") & vbTab))
                    Next
                    sb.AppendLine()
                Next

                sb.AppendLine()
                ' Upper band of quantity 4.
                sb.AppendLine("Survival Probability(α=0.95)")
                sb.Append("Time(d)" & vbTab)

                For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                    sb.Append("Conc" & Calc_Conc_Counter.ToString & vbTab)
                Next
                sb.AppendLine()
                For Calc_Time_Counter = 0 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    sb.Append(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(Calc_Time_Counter, 0, 0)).ToString("0.000") & vbTab)
                    For Calc_Conc_Counter = 0 To Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1
                        sb.Append(CStr(PostUBMatrix(Calc_Time_Counter, 4, Calc_Conc_Counter).ToString("0.000") & vbTab))
                    Next
                    sb.AppendLine()
                Next
                sb.AppendLine()


                Dim actualLCX As Double
                ' The LC-value bands start at grid point 1, not 0, and use the same simulation
                ' sample as the other bands.
                For actualLCX = 1 To 24 * actStudy.MeasuredTime(actStudy.NumberTimePoints - 1) Step 1
                    For j As Integer = 0 To simulationcount - 1
                        PosteriorTimeArray(j + 1) = PosteriorLCXMatrix(j, actualLCX)
                    Next j
                    ' PostLCXLBVector and PostLCXUBVector are filled only here, inside the
                    ' prediction branch. The LC50 table further down reads them.
                    PostLCXLBVector(actualLCX) = BerechneInterpoliertesQuantil(PosteriorTimeArray, simulationcount, 0.05)
                    PostLCXUBVector(actualLCX) = BerechneInterpoliertesQuantil(PosteriorTimeArray, simulationcount, 0.95)
                Next
            End If

            'Write calculated Confidence intervals in txt-File
            Processes.StatusTextBox.AppendText("Writing confidence interval output file..." + vbNewLine)
            ' Unchecks every objective so that only the remembered one is active again.
            For j As Integer = 0 To CaliValiForm.ObjCheckedListBox.Items.Count - 1
                CaliValiForm.ObjCheckedListBox.SetItemChecked(j, False)
            Next
            'Reset MCMC_TK_Kurve to MCMC_TK Kurve with best model fit-values and original LL Values for LC50 and LC_X printing
            CaliValiForm.ObjCheckedListBox.SetItemChecked(bestfittedmodel, True)
            ' The same nine calisol values are copied again and the reference value is recomputed
            ' with the restored selection.
            For l As Integer = 0 To totalNumberofParam - 1
                Modelparameter(l) = calisol(l + 2)
            Next
            LL_MCMC_Ursprungswert = CaliValiForm.Zielfunktionswert(Modelparameter)

            ' LC50 table per time step: lower band, central LCXVector value and upper band, all to
            ' three decimals.
            If LC50CheckBox.Checked Then
                sb.AppendLine("Intervals: 95% of model predictions from sample of posterior")
                sb.AppendLine("LC50")
                sb.AppendLine("Time(d)" & vbTab & "LC50 (α=0.05)" & vbTab & "LC50" & vbTab & "LC50 (α=0.95)")
                For actualtimeforLCX = 1 To 24 * Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1) Step 1
                    sb.AppendLine(CDbl(Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability(actualtimeforLCX, 0, 0)).ToString("0.000") +
                              vbTab +
                               PostLCXLBVector(actualtimeforLCX).ToString("0.000") +
                               vbTab +
                               LCXVector(actualtimeforLCX).ToString("0.000") +
                               vbTab +
                               PostLCXUBVector(actualtimeforLCX).ToString("0.000"))
                Next
                sb.AppendLine()
            End If

            ' The report is always named ConfidenceIntervals.txt in the chosen folder.
            confidenceintervallfile = OutputSelectionForm.SelectedPath + "\ConfidenceIntervals.txt"

            ' The writer is opened in overwrite mode, so an existing file of that name is
            ' replaced. Using closes the file even if writing fails.
            Using wrtr As StreamWriter = New StreamWriter(confidenceintervallfile)
                wrtr.Write(sb.ToString)
            End Using


            ' generates charts in a loop
            For i As Integer = 1 To DiagrammComboBox.Items.Count - 1
                ' The CI option is set before each chart is selected and saved. Chart index 0 is
                ' never exported.
                CICheckBox.Checked = True
                DiagrammComboBox.SelectedIndex = i
                ' Each chart's file name is its list text passed through ReplaceSpaces, with
                ' "_CI.jpeg" added.
                confidenceintervallfile = OutputSelectionForm.SelectedPath + "\" + ReplaceSpaces(DiagrammComboBox.SelectedItem.ToString) + "_CI.jpeg"
                SaveChart(ResultChart, confidenceintervallfile)
            Next


            ' The LC chart is redrawn with its CI option set before it is saved as
            ' LC50Chart_CI.jpeg.
            CI2CheckBox.Checked = True
            DrawLCChart(actStudy)
            confidenceintervallfile = OutputSelectionForm.SelectedPath + "\LC50Chart_CI.jpeg"
            SaveChart(LCChart, confidenceintervallfile)

        End If

    End Sub

End Class
