''' <summary>The LCx calculator and the sensitivity of a prediction.</summary>
Public Class CalculatorTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts on the database that
    ''' FreshDatabase sets up.
    ''' </summary>
    Public Sub New()
        FreshDatabase()
    End Sub

    ''' <summary>
    ''' xUnit calls this after each test. Module1.ExactSolution is shared and outlives the instance,
    ''' so it is set back to False before the next test starts.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
        Module1.ExactSolution = False
    End Sub

    ''' <summary>
    ''' Runs a constant exposure of 6 over 4 days from the Infoscreen and returns the result screen
    ''' that Start opened. The first and last tests build on it.
    ''' </summary>
    Private Function PredictionResult() As PredictionResultForm
        Forms.Infoscreen.Show()
        Forms.Infoscreen.PredictionButton.PerformClick()
        Forms.PredictionForm.extConcTextBox.Text = "6"
        Forms.PredictionForm.DaysComboBox.SelectedItem = 4
        Forms.PredictionForm.StartButton.PerformClick()
        Return Forms.PredictionResultForm
    End Function

    ''' <summary>
    ''' Reads column 1 of every result row as a Double. The tests expect one row per day, so a 4-day
    ''' prediction gives 4 values and index 3 is day 4.
    ''' </summary>
    Private Shared Function LCxByDay(calculator As LCCalculator) As Double()
        calculator.CalculateButton.PerformClick()
        Return calculator.ResultDataGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CDbl(r.Cells(1).Value)).ToArray()
    End Function

    <Fact>
    Public Sub LCxCalculatorFromThePredictionResultWithADatabaseSet()
        Dim result = PredictionResult()
        result.TabControl1.SelectedIndex = 1
        result.LCButton.PerformClick()
        Dim calculator = Forms.LCCalculator
        Assert.Equal(9, calculator.TKDataGrid.RowCount)
        Dim lc50 = LCxByDay(calculator)
        Assert.Equal(4, lc50.Length)
        calculator.DataBaseButton.PerformClick()
        Forms.TKTDDataEinlesenForm.ParametersListView.Items(1).Checked = True
        Forms.TKTDDataEinlesenForm.OKButton.PerformClick()
        ' Column 2 holds the values and row 3 is a threshold row. A value of 3.0 there shows that
        ' OK replaced the grid with the second set.
        Assert.Equal(3.0, CDbl(calculator.TKDataGrid.Item(2, 3).Value))
        ' The second set has a higher threshold and a lower killing rate.
        Assert.True(LCxByDay(calculator)(3) > lc50(3))
    End Sub

    <Fact>
    Public Sub LCxCalculatorFromTheCalibrationResult()
        Forms.Infoscreen.Show()
        Forms.Infoscreen.CalibrationButton.PerformClick()
        Using answers As New DialogAnswers(ExamplePath("ExampleStudy.csv"))
            Forms.CaliValiForm.AddStudyButton.PerformClick()
        End Using
        Forms.CaliValiForm.DataTabControl.SelectedTab = Forms.CaliValiForm.TKTDTab
        Forms.CaliValiForm.ExactCheckBox.Checked = True
        Forms.CaliValiForm.StartButton.PerformClick()
        Forms.ResultForm.TabControl1.SelectedIndex = 4
        Forms.ResultForm.LCButton.PerformClick()
        Dim calculator = Forms.LCCalculator
        ' ExampleStudy covers 4 days, so the IT model opened from the calibration result also
        ' gives 4 LCx values.
        calculator.GUTS_ITRadioButton.Checked = True
        Assert.Equal(4, LCxByDay(calculator).Length)
    End Sub

    ''' <summary>The LCx of a damage model falls or stays as days go on, and rises with x.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub LCxRisesWithTheEffectAndFallsWithTime(it As Boolean)
        Forms.LCCalculator.Show()
        Dim calculator = Forms.LCCalculator
        calculator.GUTS_ITRadioButton.Checked = it
        calculator.DaysTextBox.Text = "6"
        Dim lc10 = LCxByDay(WithEffect(calculator, "10"))
        Dim lc50 = LCxByDay(WithEffect(calculator, "50"))
        ' DaysTextBox holds 6, so days 0 to 5 are checked. The LC50 must lie strictly above the
        ' LC10 on every day, and from day 1 on it may be no higher than the day before.
        For day = 0 To 5
            Assert.True(lc50(day) > lc10(day))
            If day > 0 Then Assert.True(lc50(day) <= lc50(day - 1))
        Next
        ' At the LC50, survival is half the control's.
        Assert.Equal(0.0, calculator.LCxCriterion({0.5, 0.5, 0.1, 2, 0.5, 0.5, 5, 3, 0.01}, lc50(5), 6, 50), 4)
    End Sub

    ''' <summary>
    ''' Returns the same calculator so that the effect can be set inside the LCxByDay call.
    ''' </summary>
    Private Shared Function WithEffect(calculator As LCCalculator, effect As String) As LCCalculator
        calculator.EffectTextBox.Text = effect
        Return calculator
    End Function

    <Fact>
    Public Sub SensitivityOfThePredictionWithADatabaseSet()
        Dim result = PredictionResult()
        result.SensitvityButton.PerformClick()
        Dim sensitivity = Forms.SensitivityForm
        Assert.Same(result, sensitivity.Owner)
        ' Row 2 is k_k, in the row order checked below. It holds 0.1 before a set is loaded and
        ' 0.05 after the second set is loaded.
        Assert.Equal(0.1, CDbl(sensitivity.TKDataGrid.Item(2, 2).Value))
        sensitivity.CalculateButton.PerformClick()
        ' GUTS-SD: rows 0 to 3 and the background mortality.
        Dim rows = sensitivity.ResultDataGrid.Rows.Cast(Of DataGridViewRow)().ToDictionary(Function(r) CStr(r.Cells(0).Value))
        Assert.Equal({"k_in", "k_out", "k_k", "z", "h_b"}, rows.Keys.ToArray())
        ' Cell 1 is the unchanged survival. It must equal ResultMatrix at time step 96 (day 4 at
        ' 24 steps a day), index 4, column 1.
        Assert.Equal(ResultMatrix(96, 4, 1), CDbl(rows("k_k").Cells(1).Value), 4)
        ' Raising the killing rate or the background mortality lowers survival.
        For Each name In {"k_k", "h_b"}
            ' For both parameters, cell 3 must lie below the base survival, cell 2 above it, and
            ' cell 4 must be negative.
            Assert.True(CDbl(rows(name).Cells(3).Value) < CDbl(rows(name).Cells(1).Value))
            Assert.True(CDbl(rows(name).Cells(2).Value) > CDbl(rows(name).Cells(1).Value))
            Assert.True(CDbl(rows(name).Cells(4).Value) < 0)
        Next
        Dim baseSurvival = CDbl(rows("k_k").Cells(1).Value)
        sensitivity.DataBaseButton.PerformClick()
        Forms.TKTDDataEinlesenForm.ParametersListView.Items(1).Checked = True
        Forms.TKTDDataEinlesenForm.OKButton.PerformClick()
        Assert.Equal(0.05, CDbl(sensitivity.TKDataGrid.Item(2, 2).Value))
        sensitivity.CalculateButton.PerformClick()
        ' After the set with k_k 0.05 is loaded, row 0's base survival must exceed the base
        ' survival taken with k_k 0.1.
        Assert.True(CDbl(sensitivity.ResultDataGrid.Item(1, 0).Value) > baseSurvival)
    End Sub
End Class
