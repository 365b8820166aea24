Imports System.IO

Public Class PredictionTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder, named from a GUID without hyphens, for the
    ''' files that the result screen writes.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "guts-prediction-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        FreshDatabase()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
        Module1.ExactSolution = False
        ' The recursive delete removes the charts and reports saved during the test along with the
        ' folder.
        Directory.Delete(Folder, True)
    End Sub

    Private Function OpenPrediction() As PredictionForm
        Forms.Infoscreen.Show()
        Forms.Infoscreen.PredictionButton.PerformClick()
        Return Forms.PredictionForm
    End Function

    ''' <summary>A constant exposure over a number of days, started from the prediction screen.</summary>
    Private Function Predicted(concentration As String, days As Integer, Optional lc50 As Boolean = False) As PredictionResultForm
        Dim prediction = OpenPrediction()
        prediction.extConcTextBox.Text = concentration
        prediction.DaysComboBox.SelectedItem = days
        prediction.LC50CheckBox.Checked = lc50
        prediction.StartButton.PerformClick()
        Return Forms.PredictionResultForm
    End Function

    <Fact>
    Public Sub DatabaseSetGoesIntoTheGridWithSubstanceSpeciesAndReference()
        Dim prediction = OpenPrediction()
        ' The grid has 9 parameter rows before any set is loaded.
        Assert.Equal(9, prediction.TKDataGrid.RowCount)
        ' The Database button is used from the TKTD tab.
        prediction.TabControl1.SelectedTab = prediction.TKTDTabPage
        prediction.DataBaseButton.PerformClick()
        Dim sets = Forms.TKTDDataEinlesenForm
        sets.ParametersListView.Items(1).Checked = True
        sets.OKButton.PerformClick()
        ' Row 3's value of 3.0 and the substance and reference texts below all come from the
        ' second stored set.
        Assert.Equal(3.0, CDbl(prediction.TKDataGrid.Item(2, 3).Value))
        Assert.Equal("Second example", prediction.SubstanceTextBox.Text)
        Assert.Equal("second example set(01.02.2019)", prediction.ReferenceTextBox.Text)
    End Sub

    ''' <summary>GUTS-SD and GUTS-IT, dominant rate, exact solution and interpolation.</summary>
    <Theory>
    <InlineData(False, True, False, 0)>
    <InlineData(True, False, True, 1)>
    Public Sub ConstantExposureGivesTheSurvivalOfEachModel(it As Boolean, dominant As Boolean, exact As Boolean, interpolation As Integer)
        Dim prediction = OpenPrediction()
        If it Then prediction.GUTS_ITRadioButton.Checked = True
        prediction.DominantRateCheckBox.Checked = dominant
        prediction.ExactCheckBox.Checked = exact
        prediction.InterPolCextComboBox.SelectedIndex = interpolation
        prediction.extConcTextBox.Text = "6"
        prediction.DaysComboBox.SelectedItem = 4
        prediction.StartButton.PerformClick()
        Dim result = Forms.PredictionResultForm
        Assert.True(result.Visible)
        ' Column 0 is the unexposed control, column 1 the exposure.
        Assert.Equal(Math.Exp(-0.04), ResultMatrix(96, 4, 0), 3)
        Assert.InRange(ResultMatrix(96, 4, 1), 0.01, 0.9)
        ' Index 1 is the concentration, and it must be the constant 6 at step 50 under both
        ' interpolation choices.
        Assert.Equal(6.0, ResultMatrix(50, 1, 1), 6)
        Assert.Contains(If(it, "GUTS-IT", "GUTS-SD"), result.ReportRTB.Text)
    End Sub

    <Fact>
    Public Sub ProfileFileIsReadAndScaledByTheExposureFactor()
        Dim prediction = OpenPrediction()
        ' Cancel before any file was chosen leaves the screen as it was.
        Using answers As New DialogAnswers()
            prediction.ChooseInputFileButton.PerformClick()
        End Using
        Assert.Equal("", prediction.extConcTextBox.Text)
        Using answers As New DialogAnswers(ExamplePath("ExposureProfile.txt"))
            prediction.ChooseInputFileButton.PerformClick()
        End Using
        Assert.EndsWith("ExposureProfile.txt", prediction.extConcTextBox.Text)
        ' The file's last time point is day 7.
        Assert.Equal("7", prediction.DaysComboBox.Text)
        prediction.ExposureFactorCheckBox.Checked = True
        prediction.ExpFactorTextBox.Text = "2"
        prediction.StartButton.PerformClick()
        ' Day 1 of the file is 4, day 4 is 0, both doubled.
        Assert.Equal(8.0, ResultMatrix(24, 1, 1), 6)
        Assert.Equal(0.0, ResultMatrix(96, 1, 1), 6)
        ' Time step 168 is day 7 (7 × 24), where 6 is expected.
        Assert.Equal(6.0, ResultMatrix(168, 1, 1), 6)
        ' The safety margin scales this profile: day 1 stays twice day 3 (4 and 1, doubled).
        Dim result = Forms.PredictionResultForm
        result.SaftyMarginButton.PerformClick()
        Dim exposure = result.ResultChart.Series(1).Points
        ' Scaling both days by the same margin keeps their ratio: (4 × 2) / (1 × 2) = 4, whatever
        ' factor the margin finds.
        Assert.Equal(4.0, exposure(24).YValue / exposure(72).YValue, 6)
        ' Started again, the factor still doubles the file's values once.
        prediction.StartButton.PerformClick()
        ' A second Start must give 8 again, not 16: the factor scales the file's values, not the
        ' values already doubled.
        Assert.Equal(8.0, ResultMatrix(24, 1, 1), 6)
    End Sub

    ''' <summary>Seconds from choosing the Report tab of a constant prediction until it is shown.</summary>
    Private Function ReportTabSeconds(days As Integer) As Double
        Dim result = Predicted("5", days)
        Dim watch = Stopwatch.StartNew()
        result.TabControl1.SelectedIndex = 2
        ' DoEvents lets the tab change and the report's layout run before the watch is read.
        ' CloseForms then clears the screens so the second run starts the same way.
        Application.DoEvents()
        Dim seconds = watch.Elapsed.TotalSeconds
        CloseForms()
        Return seconds
    End Function

    ''' <summary>
    ''' Four times the days take less than eight times as long: the report's layout grows
    ''' linearly with its lines (quadratic layout would take about sixteen times as long).
    ''' </summary>
    <Fact>
    Public Sub ReportTabTimeGrowsLinearlyWithThePredictionsDays()
        Dim shorter = ReportTabSeconds(60)
        Dim longer = ReportTabSeconds(240)
        ' The 8 × limit sits between the 4 × of linear growth and the 16 × of quadratic growth.
        ' The failure message shows both times to one decimal.
        Assert.True(longer < 8 * shorter, $"60 days: {shorter:F1} s, 240 days: {longer:F1} s")
    End Sub

    <Fact>
    Public Sub ResultScreenChartsReportSaveCopyPrintAndBack()
        Dim result = Predicted("6", 4)
        ' Every chart choice must show two series, the second with 97 points for steps 0 to 96 of
        ' the 4 days.
        For chart = 0 To result.DiagrammComboBox.Items.Count - 1
            result.DiagrammComboBox.SelectedIndex = chart
            Assert.Equal(2, result.ResultChart.Series.Count)
            Assert.Equal(97, result.ResultChart.Series(1).Points.Count)
        Next
        Assert.Contains("TKTD: Calculation Results", result.ReportRTB.Text)
        Dim chartFile = Path.Combine(Folder, "chart.jpeg")
        Using answers As New DialogAnswers(chartFile)
            result.SpeichernToolStripButton.PerformClick()
        End Using
        Assert.True(File.Exists(chartFile))
        ' The save-all files are expected in the test folder once RememberMyLastPath points there.
        RememberMyLastPath = Folder
        Using answers As New DialogAnswers("")
            result.SaveAllToolStripButton1.PerformClick()
        End Using
        Assert.True(File.Exists(Path.Combine(Folder, "SurvivalProbability.jpeg")))
        Assert.True(File.Exists(Path.Combine(Folder, "LC50.jpeg")))
        Assert.Equal(result.ReportRTB.Text, File.ReadAllText(Path.Combine(Folder, "PredictionReport.txt")))
        Dim reportFile = Path.Combine(Folder, "Report.txt")
        Using answers As New DialogAnswers(reportFile)
            result.ReportButton.PerformClick()
            Assert.Equal({"Access denied" & vbNewLine & reportFile}, answers.Messages)
        End Using
        Assert.Contains("Survival probability", File.ReadAllText(reportFile))
        result.TabControl1.SelectedIndex = 2
        result.KopierenToolStripButton.PerformClick()
        Assert.Contains("TKTD: Calculation Results", Clipboard.GetText())
        ' The PDFs present before printing are recorded so that WaitForNewPdf can tell a new one
        ' from them.
        Dim printed = PrintedPdfs()
        Using answers As New DialogAnswers("")
            result.DruckenToolStripButton.PerformClick()
        End Using
        Assert.True(WaitForNewPdf(printed))
        ' Abbrechen hides the result screen and leaves the prediction screen visible.
        result.AbbrechenButton.PerformClick()
        Assert.False(result.Visible)
        Assert.True(Forms.PredictionForm.Visible)
    End Sub

    <Fact>
    Public Sub LC50TabShowsLC50OverTime()
        Dim result = Predicted("6", 3, lc50:=True)
        Dim lc50 = result.LCChart.Series(0).Points
        Assert.Equal(49, lc50.Count)
        ' A damage model: the LC50 falls as the exposure goes on.
        Assert.True(lc50.Last().YValue < lc50.First().YValue)
        Assert.True(lc50.Last().YValue > 0)
    End Sub

    <Fact>
    Public Sub SafetyMarginGrowsWithTheEffect()
        Dim result = Predicted("1", 4)
        result.EffTextbox.Text = "10"
        result.SaftyMarginButton.PerformClick()
        ' The number after "A factor of" is parsed with CDbl, which accepts the space left in
        ' front of it.
        Dim small = CDbl(result.FactorLabel.Text.Replace("A factor of", ""))
        ' The chart is redrawn for the scaled exposure.
        Assert.Equal(small, result.ResultChart.Series(1).Points(50).YValue, 2)
        result.EffTextbox.Text = "50"
        result.SaftyMarginButton.PerformClick()
        Dim large = CDbl(result.FactorLabel.Text.Replace("A factor of", ""))
        ' The margin must be above 1 even at a 10 % effect, and larger at 50 %.
        Assert.True(large > small AndAlso small > 1)
        ' With the dominant rate, k_out (row 1) takes k_in's value in every run of the search.
        Dim prediction = Forms.PredictionForm
        prediction.DominantRateCheckBox.Checked = True
        result.SaftyMarginButton.PerformClick()
        Dim dominant = result.FactorLabel.Text
        ' k_out is set to 5. With the dominant rate on it is overwritten by k_in in each run, so
        ' the label must not change.
        prediction.TKDataGrid.Item(2, 1).Value = 5.0
        result.SaftyMarginButton.PerformClick()
        Assert.Equal(dominant, result.FactorLabel.Text)
    End Sub
End Class
