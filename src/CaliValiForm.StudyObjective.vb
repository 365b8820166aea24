' Scores one study for calibration by comparing survival counts with model output in ResultMatrix,
' writes the header of the calibration text output, and reacts to two check boxes.
' CalculateObjFunctionValue works per treatment: it copies the study's times and counts, drops
' unusable time points, builds a Statisics object from what is left, and adds up whichever
' criteria are ticked in ObjCheckedListBox. Kopf reads Studys and the names in TKDataGrid column
' 1. DominantRateCheckBox switches one parameter row in TKDataGrid and FitDataGrid between greyed
' read-only and red editable, and sets that row's cell in FitDataGrid's extra last column.
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.SolverFoundation.Common
Imports Microsoft.SolverFoundation.Services
Imports Microsoft.SolverFoundation.Solvers
Imports System.Text


Partial Public Class CaliValiForm
    Inherits System.Windows.Forms.Form

    'These variable contain several important values, which are called 
    'within the subs
    'for the initial variables or for the others (param, y0, xc, xb, hb)

    ''' <summary>
    ''' This Function computes the objective function value for one 
    ''' study - survival data
    ''' </summary>
    Public Function CalculateObjFunctionValue(ByVal StudyIndex As Integer) As Double
        Dim OFunctionvalue As Double = 0
        Dim Calculated(), Observed(), Survivaldata() As Double
        Dim TimeData() As Double
        Dim counter, totalnumberrows As Integer
        Dim Statisticsobject As Statisics
        With Studys(StudyIndex)
            Dim LinAccess As New LinA
            ' StudyIndex selects an entry of Studys, which Kopf reads from index 1 to
            ' NumberStudies.
            ReDim Survivaldata(.NumberTimePoints - 1), Observed(.NumberTimePoints - 1), Calculated(.NumberTimePoints - 1), TimeData(.NumberTimePoints - 1)
            totalnumberrows = 0
            counter = 0
            ReDim TimeData(NumberStudies)
            For Treatmentnumber = 0 To (.NumberTreatments - 1)
                ' The arrays are resized again for each treatment, so deletions made for the
                ' previous treatment do not shorten this treatment's series.
                ReDim Survivaldata(.NumberTimePoints - 1), Observed(.NumberTimePoints - 1), Calculated(.NumberTimePoints - 1), TimeData(.NumberTimePoints - 1)
                counter = 0
                For i = 0 To (.NumberTimePoints - 1)
                    TimeData(i) = .MeasuredTime(i)
                    Survivaldata(i) = .SurvivalNumberData(i, Treatmentnumber)
                Next

                ' Starts at 1 because each time is compared with the one before it. Tests read the
                ' untouched .MeasuredTime and .SurvivalNumberData, while deletions use i - counter
                ' because each earlier removal shifts later entries one place left. Example: five
                ' points at times 0,1,1,2,3 give one deletion at i = 2, so counter = 1.
                For i = 1 To (.NumberTimePoints - 1)
                    'Find the highest time available for this concentration 
                    'OR when survival data has previously been deleted from matrix data
                    If (.SurvivalNumberData(i, Treatmentnumber) < 0 Or .MeasuredTime(i) = .MeasuredTime(i - 1)) Then
                        'If times are the same - we delete the latter 
                        Survivaldata = LinAccess.DeleteEntry(Survivaldata, .NumberTimePoints - counter - 1, i - counter)
                        TimeData = LinAccess.DeleteEntry(TimeData, .NumberTimePoints - counter - 1, i - counter)
                        counter = counter + 1
                    End If
                Next
                ' This is the last index kept, not the count; in the five-point example above it
                ' is 5 - 1 - 1 = 3, leaving four points.
                totalnumberrows = .NumberTimePoints - counter - 1
                ReDim Observed(totalnumberrows), Calculated(totalnumberrows)
                For i = 0 To totalnumberrows
                    ' The ResultMatrix row is 24 times the time, rounded by CInt (time 1.5 gives
                    ' row 36), read from column 4 for this treatment. Observed scales that value
                    ' by the count at the first time point; Calculated keeps it unscaled.
                    Observed(i) = .SurvivalNumberData(0, Treatmentnumber) * ResultMatrix(CInt(24 * TimeData(i)), 4, Treatmentnumber)
                    Calculated(i) = ResultMatrix(CInt(24 * TimeData(i)), 4, Treatmentnumber)
                Next i

                ' The measured counts go in as the first array and the scaled model values as the
                ' second; the count of kept points is totalnumberrows + 1.
                Statisticsobject = New Statisics(Survivaldata, Observed, totalnumberrows + 1)
                Statisticsobject.TimeData = TimeData

                'If the user has selected any value, it is checked here
                If ObjCheckedListBox.GetItemChecked(0) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.QuadraticDeviation(Statisticsobject.Observed, Statisticsobject.Calculated, Statisticsobject.Number)
                End If
                If ObjCheckedListBox.GetItemChecked(2) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.MeanQuadraticDeviation(Statisticsobject.Observed, Statisticsobject.Calculated, Statisticsobject.Number)
                End If
                If ObjCheckedListBox.GetItemChecked(3) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.RootMeanSquare(Statisticsobject.Observed, Statisticsobject.Calculated, Statisticsobject.Number)
                End If
                If ObjCheckedListBox.GetItemChecked(4) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.AbsoluteDeviation(Statisticsobject.Observed, Statisticsobject.Calculated, Statisticsobject.Number)
                End If
                If ObjCheckedListBox.GetItemChecked(5) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.AbsoluteMeanDeviation(Statisticsobject.Observed, Statisticsobject.Calculated, Statisticsobject.Number)
                End If
                If ObjCheckedListBox.GetItemChecked(6) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.ChiSquare()
                End If
                If ObjCheckedListBox.GetItemChecked(7) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.NormalLogLikelihood(Statisticsobject.Observed, Statisticsobject.Calculated, Statisticsobject.Number)
                End If
                If ObjCheckedListBox.GetItemChecked(8) Then
                    ' This term alone passes the unscaled Calculated array and totalnumberrows,
                    ' the last index, rather than the Statisics properties.
                    OFunctionvalue = OFunctionvalue + Statisticsobject.MultinomialLogLikelihood(Statisticsobject.Observed, Calculated, totalnumberrows)
                End If
                If ObjCheckedListBox.GetItemChecked(9) Then
                    ' numparam is handed to the model-error chi-square as the number of
                    ' parameters.
                    OFunctionvalue = OFunctionvalue + Statisticsobject.ChiSquareModelError(numparam)
                End If
                If ObjCheckedListBox.GetItemChecked(10) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.RSquare
                End If
                If ObjCheckedListBox.GetItemChecked(11) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.ModelEfficiency
                End If
                If ObjCheckedListBox.GetItemChecked(12) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.ScaledRootMeanSquaredError
                End If
                If ObjCheckedListBox.GetItemChecked(13) Then
                    OFunctionvalue = OFunctionvalue + Statisticsobject.ScaledTotalError
                End If

            Next
        End With
        ' Each of items 10, 11 and 8 that is ticked flips the sign of the whole accumulated total,
        ' not only its own term, so with two of them ticked the flips cancel.
        If ObjCheckedListBox.GetItemChecked(10) Then
            OFunctionvalue = -OFunctionvalue
        End If
        If ObjCheckedListBox.GetItemChecked(11) Then
            OFunctionvalue = -OFunctionvalue
        End If
        If ObjCheckedListBox.GetItemChecked(8) Then
            OFunctionvalue = -OFunctionvalue
        End If

        Return OFunctionvalue
    End Function
    ''' <summary>
    ''' This function creates the header for the textoutput file calibration
    ''' </summary>
    Public Function Kopf() As StringBuilder

        ' Two blank lines come first so the header stands apart from text already in the output
        ' file.
        Dim TextOutput As New StringBuilder
        TextOutput.AppendLine()
        TextOutput.AppendLine()
        TextOutput.AppendLine("--------------------------------------------------------------------------------------------")
        ' InitialsRun selects the title, telling a preconditioning run for initial values apart
        ' from a detailed calibration run.
        If InitialsRun Then
            TextOutput.AppendLine("        GUTS-3S: Calibration - Preconditioning Initial Values                 ")
        Else
            TextOutput.AppendLine("        GUTS-3S: Calibration - Details                  ")
        End If
        TextOutput.AppendLine("               Version:" + Infoscreen.Version.Text)
        TextOutput.AppendLine("--------------------------------------------------------------------------------------------")
        TextOutput.AppendLine()
        ' The date is fixed as day/month/year; the time uses the current culture's short format.
        TextOutput.AppendLine("Date" + vbTab + System.DateTime.Today.ToString("dd/MM/yyyy") + vbTab + Now.ToShortTimeString)
        TextOutput.AppendLine()
        For i = 1 To NumberStudies
            TextOutput.AppendLine("Study" + vbTab + Studys(i).Name)
        Next
        TextOutput.AppendLine()
        TextOutput.AppendLine()
        TextOutput.AppendLine()
        TextOutput.Append("Run" + vbTab)
        ' Column 1 of each TKDataGrid row gives one heading, so there is one column per parameter
        ' row, between Run and the objective value.
        For j = 0 To TKDataGrid.RowCount - 1
            TextOutput.Append(TKDataGrid.Item(1, j).Value.ToString & vbTab)
        Next
        ' The last line has no line break, so the caller decides where the first run's values
        ' begin.
        TextOutput.Append("Objective Function Value")

        Return TextOutput
    End Function
    Private Sub ExactCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExactCheckBox.CheckedChanged
        ' ExactSolution copies the box state on every change; other code reads the field, not the
        ' control.
        ExactSolution = ExactCheckBox.Checked
    End Sub


    Private Sub DominantRateCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DominantRateCheckBox.CheckedChanged

        ' The affected parameter sits in row 1, or in row 5 when the GUTS_IT model is selected.
        Dim extraRow As Integer = 1
        If GUTS_ITRadioButton.Checked Then
            extraRow = 5
        End If

        If DominantRateCheckBox.Checked Then
            ' All columns turn grey, but only columns from index 2 on become read-only, so the
            ' first two columns stay editable.
            For i = 0 To TKDataGrid.ColumnCount - 1
                TKDataGrid.Item(i, extraRow).Style.ForeColor = Color.Gray
                FitDataGrid.Item(i, extraRow).Style.ForeColor = Color.Gray
                If i >= 2 Then
                    TKDataGrid.Item(i, extraRow).ReadOnly = True
                    FitDataGrid.Item(i, extraRow).ReadOnly = True
                End If
            Next
            ' FitDataGrid has one more column than TKDataGrid; its cell at index
            ' TKDataGrid.ColumnCount is set to False for this row.
            FitDataGrid.Item(TKDataGrid.ColumnCount, extraRow).Value = False
        Else
            ' Unchecking undoes the change: the first two columns turn black, the rest turn red
            ' and editable, and the extra FitDataGrid cell is set to True.
            For i = 0 To TKDataGrid.ColumnCount - 1
                TKDataGrid.Item(i, extraRow).Style.ForeColor = Color.Black
                FitDataGrid.Item(i, extraRow).Style.ForeColor = Color.Black
                If i >= 2 Then
                    TKDataGrid.Item(i, extraRow).Style.ForeColor = Color.Red
                    FitDataGrid.Item(i, extraRow).Style.ForeColor = Color.Red
                    TKDataGrid.Item(i, extraRow).ReadOnly = False
                    FitDataGrid.Item(i, extraRow).ReadOnly = False

                End If
            Next
            FitDataGrid.Item(TKDataGrid.ColumnCount, extraRow).Value = True
        End If
    End Sub


End Class
