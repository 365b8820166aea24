' Profile-likelihood and confidence-interval work on the calibrated parameters of the fit grid,
' driven from the result form. Reload rebuilds the lower and upper bounds and the start values
' from the grid and calisol. StepwiseProfileLikelihood then walks each fitted parameter across its
' bounds and evaluates the objective at every step. SafePosteriormatrix stores one study's hourly
' predictions and LC50 series in the shared posterior matrices at a given index. The button
' handlers start or stop the interval run through the shared stoppen flag and redraw charts for
' the study chosen in the combo box, whose index is one below the Studys index.
Imports Microsoft.SolverFoundation.Solvers
Partial Public Class ResultForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 5 of each grid row decides whether the parameter is fitted. A fixed parameter gets
    ''' its column 2 value as both bounds, while a fitted one takes its bounds from columns 3 and 4.
    ''' Start values are read from calisol shifted by two positions.
    ''' </summary>
    Sub Reload()
        For i = 0 To CaliValiForm.FitDataGrid.RowCount - 1
            If CaliValiForm.FitDataGrid.Item(5, i).Value = False Then
                ObereGrenzen(i) = CaliValiForm.FitDataGrid.Item(2, i).Value
                UntereGrenzen(i) = ObereGrenzen(i)
            Else
                UntereGrenzen(i) = CaliValiForm.FitDataGrid.Item(3, i).Value
                ObereGrenzen(i) = CaliValiForm.FitDataGrid.Item(4, i).Value
            End If
            Startwerte(i) = calisol(i + 2)
        Next
    End Sub

    ''' <summary>
    ''' Predictions are stored on an hourly grid up to the last measured time. With a last time of 4
    ''' the grid runs from hour 0 to 96, which is 97 points, and for each hour and treatment the
    ''' columns 2 to 4 of the predicted survival are kept.
    ''' </summary>
    Sub SafePosteriormatrix(ByVal ActIndex As Integer, ByVal actstudy As Study)
        Dim x1 As Double
        Dim x3 As Integer
        Dim x4 As Double()

        If CIModelPredCheckBox.Checked Then
            x1 = 0
            Dim x2 As Double = 24 * actstudy.MeasuredTime(actstudy.NumberTimePoints - 1)
            While x1 <= x2
                Dim control As Integer = 0

                While control <= actstudy.NumberTreatments - 1
                    For x3 = 2 To 4
                        PosteriorMatrix(ActIndex, x1, x3, control, actstudy.Index) = actstudy.PredictedSurvivalProbability(x1, x3, control)
                    Next
                    control += 1
                End While
                x1 += 1
            End While
        End If



        If LC50CheckBox.Checked Then
            ReDim x4((24 * actstudy.MeasuredTime(actstudy.NumberTimePoints - 1)))
            x4 = (CalculatingLCx(actstudy, 50, actstudy.MeasuredTime(actstudy.NumberTimePoints - 1), ContVector, 100 * actstudy.ExtKonzData(0, actstudy.NumberTreatments - 1)))
            Dim x5 As Double = 1
            ' The copy starts at hour 1, so entry 0 of the LC50 series is not written into the
            ' matrix.
            While x5 <= (24 * actstudy.MeasuredTime(actstudy.NumberTimePoints - 1))
                PosteriorLCXMatrix(ActIndex, x5) = x4(x5)
                x5 += 1
            End While

        End If
    End Sub

    ''' <summary>
    ''' The parameter count is fixed at nine here. Start values are reset to calisol for every grid
    ''' row, so only the profiled parameter moves while the others stay at their calibrated values,
    ''' with no refit.
    ''' </summary>
    Sub StepwiseProfileLikelihood()
        Dim ObjFuncOpt As Double = 0
        Dim dparam As Double = 0.01
        Dim breite As Double = 0
        Dim i As Integer = 1
        Dim Chi2QuantilAlpha1Sigma1 As Double = 3.841433
        Dim zweitesprofilikelihood(1000) As Double
        Dim ObjFuncXarray(1000) As Double
        Dim Optimalwerte() As Double
        totalNumberofParam = 9
        CaliValiForm.ObjCheckedListBox.SetItemChecked(8, True)


        'Berechnungen der Likelihoodprofile für den jeweils aktuellen Parameter



        ReDim Optimalwerte(totalNumberofParam)
        For j = 0 To totalNumberofParam - 1
            Optimalwerte(j) = calisol(j + 2)
        Next
        ObjFuncOpt = (CaliValiForm.Zielfunktionswert(Optimalwerte))
        For k = 0 To CaliValiForm.FitDataGrid.RowCount - 1
            For j = 0 To totalNumberofParam - 1
                Startwerte(j) = calisol(j + 2)
            Next
            Reload()
            If (CaliValiForm.FitDataGrid.Item(5, k).Value = True) Then
                ' The number of steps is the bound range divided by the step width. Bounds of 0.1
                ' and 0.5 with a step of 0.01 give 40 steps, so the arrays hold 41 points,
                ' including both bounds.
                breite = (ObereGrenzen(k) - UntereGrenzen(k)) / dparam

                ReDim ObjFuncXarray(breite)
                ReDim zweitesprofilikelihood(breite)

                Startwerte(k) = UntereGrenzen(k) - dparam / i
                ' The value is raised before each evaluation, so it starts one step below the lower
                ' bound: the points run from the lower to the upper bound.
                For pointer = 0 To breite

                    Startwerte(k) = Startwerte(k) + (dparam / i)
                    zweitesprofilikelihood(pointer) = (Startwerte(k))

                    ' The objective is evaluated directly at the shifted start values. This
                    ' differs from MyFunc, which lets the solver refit the other parameters.
                    ObjFuncXarray(pointer) = (CaliValiForm.Zielfunktionswert(Startwerte))

                Next


            End If
        Next
    End Sub

    Private Sub FittingLLCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles FittingLLCheckbox.CheckedChanged


    End Sub

    Private Sub CIButton_Click(sender As Object, e As EventArgs) Handles CIButton.Click
        Processes.Show()
        Processes.StatusTextBox.Text = ""
        Processes.Text = "Active processes"
        stoppen = False
        ' The same button both starts and stops the run, and its caption shows which of the two a
        ' click does. A click during a run only sets stoppen and restores the caption.
        If CIButton.Text = "Stop" Then
            stoppen = True
            CIButton.Text = "Calculate"
        Else
            CIButton.Text = "Stop"
            If LC50CheckBox.Checked Then
                ' The control vector is built hourly from study 1, treatment 0, column 4 of the
                ' predicted survival, and the LC50 reference series is derived from it before the
                ' interval run.
                For I = 0 To 24 * Studys(1).MeasuredTime(Studys(1).NumberTimePoints - 1)
                    ContVector(I) = Studys(1).PredictedSurvivalProbability(I, 4, 0)
                Next
                LCXVector = (CalculatingLCx(Studys(1), 50, Studys(1).MeasuredTime(Studys(1).NumberTimePoints - 1), ContVector, 100 * Studys(1).ExtKonzData(0, Studys(1).NumberTreatments - 1)))
            End If
            NumericEstimationConfidenceIntervall(Studys(StudyComboBox.SelectedIndex + 1))
            CIButton.Text = "Calculate"
            Processes.Close()
            ' The interval checkboxes are shown only after a run has finished, so the chart
            ' options never appear before bounds exist.
            CICheckBox.Visible = True
            CI2CheckBox.Visible = True
        End If

    End Sub

    Private Sub InsertButton_Click(sender As Object, e As EventArgs) Handles InsertButton.Click
        TKTDParameterDataForm.Show()
    End Sub

    Private Sub CI2CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CI2CheckBox.CheckedChanged
        DrawLCChart(Studys(StudyComboBox.SelectedIndex + 1))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        StepwiseProfileLikelihood()
    End Sub

    Private Sub LCButton_Click(sender As Object, e As EventArgs) Handles LCButton.Click
        LCCalculator.Show()
    End Sub

    Private Sub StudyComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StudyComboBox.SelectedIndexChanged
        ' The chart is redrawn at 24 points per time unit, and the interval bands come from
        ' PostLBMatrix and PostUBMatrix when CICheckBox is checked.
        DrawChart(ResultChart, Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability, DiagrammComboBox.SelectedIndex + 1, Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1, Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1), 24, DiagrammComboBox.Text, True, CICheckBox.Checked, PostLBMatrix, PostUBMatrix, StudyComboBox.SelectedIndex + 1)
        DrawPredictedMeasuredChart(Studys(StudyComboBox.SelectedIndex + 1))
        CalculatingStatistics()
        DGVStatisticArray(Studys(StudyComboBox.SelectedIndex + 1))
        DGVStatisticStudyArray()
        StudyNameTextBox.Text = Studys(StudyComboBox.SelectedIndex + 1).Name
    End Sub

    ''' <summary>The parameter profiled by the loops of NumericEstimationConfidenceIntervall.</summary>
    Dim parameterzaehler As Integer

    ''' <summary>
    ''' The objective of the refitting profile steps: the profiled parameter stays at its tested
    ''' value, written into the solver's point, so only the other fitted parameters are refitted.
    ''' </summary>
    Function MyFunc(x() As Double) As Double
        x(parameterzaehler) = Startwerte(parameterzaehler)
        Return CaliValiForm.Zielfunktionswert(x)
    End Function
End Class
