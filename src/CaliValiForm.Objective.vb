' Prepares and evaluates the calibration objective for the GUTS_SD and GUTS_IT survival models.
' Parametereinlesen runs first: it copies start values and bounds from the grids into Module1. It
' also stores each study's filtered exposure series in ModifiedExtKonzData and
' ModifiedMeasuredTime. Zielfunktionswert then runs one model per study on those series, sums the
' per-study objective values and logs each evaluation; testingInitials and d both go through it.
' The code shares state through Module1's arrays, the evaluation counter and the log builder
' sbcalidetails.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class CaliValiForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns NumInitials+1 rows and TotalNumParameters+1 columns, since VB array bounds are upper
    ''' indices. Row 0 holds the start values, each later row holds a uniform draw between that
    ''' parameter's bounds, and the last column holds the row's objective value. With 2 initials and
    ''' 9 parameters the result is 3 by 10.
    ''' </summary>
    Public Function testingInitials(NumInitials As Integer, TotalNumParameters As Integer) As Double(,)
        Dim parameterSet() As Double
        Dim initials(NumInitials, TotalNumParameters) As Double
        ' parameterSet is reused for every draw, and Zielfunktionswert writes into the array it
        ' receives when the dominant-rate box is checked.
        ReDim parameterSet(TotalNumParameters)
        Dim objValue As Double = Zielfunktionswert(Module1.Startwerte)
        Dim p, s, x As Integer

        For p = 0 To TotalNumParameters - 1
            initials(0, p) = Module1.Startwerte(p)
        Next
        initials(0, TotalNumParameters) = objValue

        For s = 0 To NumInitials - 1
            For x = 0 To TotalNumParameters - 1
                initials(s + 1, x) = Module1.Uniform(Module1.UntereGrenzen(x), Module1.ObereGrenzen(x))
                parameterSet(x) = initials(s + 1, x)
            Next
            objValue = Zielfunktionswert(parameterSet)
            initials(s + 1, TotalNumParameters) = objValue
        Next

        Return initials
    End Function

    Public Sub Parametereinlesen()
        Dim treatment, timePoint, treat As Integer
        Dim count, rowIndex, studyIndex As Integer
        Dim concentrations(,) As Double
        Dim times() As Double
        Dim meanValue As Double
        Dim k As Integer
        Dim study As Object

        ' Each grid row is one parameter, and its row index is the index into Startwerte and both
        ' bound arrays.
        For rowIndex = 0 To FitDataGrid.Rows.Count - 1
            Module1.Startwerte(rowIndex) = CDbl(FitDataGrid(2, rowIndex).Value)
            ' A parameter not ticked in column 5, or any parameter outside calibration, gets equal
            ' lower and upper bounds. A uniform draw in testingInitials then returns exactly that
            ' value.
            If FitDataGrid(5, rowIndex).Value = False Or Not Module1.Calibration Then
                Module1.ObereGrenzen(rowIndex) = Module1.Startwerte(rowIndex)
                Module1.UntereGrenzen(rowIndex) = Module1.ObereGrenzen(rowIndex)
            Else
                Module1.UntereGrenzen(rowIndex) = CDbl(FitDataGrid(3, rowIndex).Value)
                Module1.ObereGrenzen(rowIndex) = CDbl(FitDataGrid(4, rowIndex).Value)
            End If
            ' Outside calibration the start value is taken from TKDataGrid, after the bounds were
            ' already set from FitDataGrid.
            If Not Module1.Calibration Then Module1.Startwerte(rowIndex) = CDbl(TKDataGrid(2, rowIndex).Value)
        Next

        ' Combo index 0 selects linear interpolation of the external concentration.
        If InterPolCextComboBox.SelectedIndex = 0 Then
            Module1.LinInt = True
        Else
            Module1.LinInt = False
        End If

        count = 0
        For studyIndex = 1 To Module1.NumberStudies
            study = Module1.Studys(studyIndex)
            ' Both arrays are sized for all time points, but only entries 0 to count get filled,
            ' and treatment column 0 is never written.
            ReDim concentrations(study.NumberTimePoints - 1, study.NumberTreatments - 1)
            ReDim times(study.NumberTimePoints - 1)

            For treatment = 1 To study.NumberTreatments - 1
                concentrations(0, treatment) = study.ExtKonzData(0, treatment)
                times(0) = study.MeasuredTime(0)
                ' count restarts for every treatment, and every treatment keeps the same time points,
                ' so all of them share times.
                count = 0
                For timePoint = 1 To study.NumberTimePoints - 1
                    ' Only time points after the first where no treatment's concentration is
                    ' negative are kept. Time point 0 is always kept.
                    If Enumerable.Range(1, study.NumberTreatments - 1).All(Function(t) study.ExtKonzData(timePoint, t) >= 0) Then
                        count = count + 1
                        concentrations(count, treatment) = study.ExtKonzData(timePoint, treatment)
                        times(count) = study.MeasuredTime(timePoint)
                    End If
                Next
            Next

            ' Under an exact solution each treatment's exposure collapses to a constant. Rows 0
            ' and 1 both get the mean of the kept values, and times(1) becomes the last measured
            ' time. For example, kept values 2, 4 and 6 give count 2 and mean 4.
            If Module1.ExactSolution Then
                times(1) = study.MeasuredTime(study.NumberTimePoints - 1)
                meanValue = 0
                For treat = 1 To study.NumberTreatments - 1
                    meanValue = 0
                    For k = 0 To count
                        meanValue += concentrations(k, treat) / (count + 1)
                    Next
                    concentrations(0, treat) = meanValue
                    concentrations(1, treat) = meanValue
                Next
            End If

            study.ModifiedExtKonzData = concentrations
            study.ModifiedMeasuredTime = times
            study = Nothing
        Next
    End Sub

    Public Function Zielfunktionswert(x() As Double) As Double
        Dim total As Double = 0
        Dim studyIndex As Integer
        Dim sdModel As GUTS_SD
        Dim itModel As GUTS_IT
        Dim p As Integer
        Dim study As Object

        ' Once stoppen is set, the function returns Double.MinValue without running any model.
        If stoppen Then
            Return Double.MinValue
        Else
            ' DoEvents keeps the form responsive, so the stop control and counter box work during
            ' long runs.
            Application.DoEvents()
            Module1.zaehler = Module1.zaehler + 1
            ZaehlerTextBox.Text = Module1.zaehler.ToString()
            If Module1.zaehler = 1 Then sbcalidetails.AppendLine(Kopf().ToString())

            ' Ties the second rate to the first, x(1)=x(0) for SD or x(5)=x(4) for IT, inside the
            ' caller's array.
            If DominantRateCheckBox.Checked Then
                If GUTS_SDRadioButton.Checked Then
                    x(1) = x(0)
                Else
                    x(5) = x(4)
                End If
            End If

            For studyIndex = 1 To Module1.NumberStudies
                study = Module1.Studys(studyIndex)
                ' The array is sized for hourly steps up to the last measured time, so a last time
                ' of 4 gives upper bound 97; the value returned by Run replaces it.
                ReDim Module1.ResultMatrix(24 * study.MeasuredTime(study.NumberTimePoints - 1) + 1, 4, study.NumberTreatments - 1)
                ' SD uses x(0) to x(3) and IT uses x(4) to x(7), both with x(8), stepping 1/24
                ' over the filtered series.
                If GUTS_SDRadioButton.Checked Then
                    sdModel = New GUTS_SD("", study.Species, x(0), x(1), x(2), x(3), x(8), study.FileName)
                    Module1.ResultMatrix = sdModel.Run(1 / 24, study.MeasuredTime(study.NumberTimePoints - 1), study.NumberTreatments - 1, study.ModifiedMeasuredTime, study.ModifiedExtKonzData, Module1.LinInt, 0.1, 0.001, 1)
                Else
                    itModel = New GUTS_IT("", study.Species, x(4), x(5), x(6), x(7), x(8), study.FileName)
                    Module1.ResultMatrix = itModel.Run(1 / 24, study.MeasuredTime(study.NumberTimePoints - 1), study.NumberTreatments - 1, study.ModifiedMeasuredTime, study.ModifiedExtKonzData, Module1.LinInt, 0.1, 0.001, 1)
                End If
                study = Nothing
                Module1.Studys(studyIndex).PredictedSurvivalProbability = Module1.ResultMatrix
                ' CalculateObjFunctionValue reads the prediction just stored for this study.
                total += CalculateObjFunctionValue(studyIndex)
            Next

            ' Each evaluation appends one tab-separated line with the counter, the nine parameters
            ' and the total.
            sbcalidetails.Append(Module1.zaehler.ToString() & vbTab)
            For p = 0 To 8
                sbcalidetails.Append(x(p).ToString() & vbTab)
            Next
            sbcalidetails.Append(total.ToString())
            sbcalidetails.AppendLine()

            ' The bar wraps to 0 after reaching 10000 instead of stopping.
            If CaliProgressBar.Value = 10000 Then
                CaliProgressBar.Value = 0
            Else
                CaliProgressBar.Value = CaliProgressBar.Value + 1
            End If

            Return total
        End If
    End Function

    ''' <summary>
    ''' The objective that the calibration hands to the solver.
    ''' </summary>
    Public Function d(x() As Double) As Double
        ' The same array is passed through, so the dominant-rate tie also changes the solver's
        ' vector.
        Return Zielfunktionswert(x)
    End Function

End Class
