Imports System.IO

Public Class ResultTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temp folder, named with a new GUID so that runs cannot collide.
    ''' Output goes here, either typed into a save dialog or through RememberMyLastPath, and Dispose
    ''' deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "guts-result-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The database copy is refreshed before every test instance, so settings a previous test
    ''' stored in it do not leak into this one.
    ''' </summary>
    Public Sub New()
        FreshDatabase()
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>
    ''' Dispose closes every form so the next test starts alone. It also resets the shared
    ''' Module1.ExactSolution flag, a module field that would otherwise keep its value for later
    ''' tests in the same process.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
        Module1.ExactSolution = False
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Calibrates the example study (twice added when two studies are asked for).</summary>
    Private Function Calibrated(Optional studies As Integer = 1, Optional fitted As Integer() = Nothing) As ResultForm
        ' The calibration form is reached the way a user reaches it, through the main screen's
        ' button, and is then used as the default instance.
        Forms.Infoscreen.Show()
        Forms.Infoscreen.CalibrationButton.PerformClick()
        Dim cali = Forms.CaliValiForm
        ' The first study comes from the CSV example and a second one from the XLSX example. The
        ' DialogAnswers scope wraps each click because the click opens the file dialog that the
        ' queued path answers.
        For i = 1 To studies
            Using answers As New DialogAnswers(ExamplePath(If(i = 1, "ExampleStudy.csv", "ExampleStudy.xlsx")))
                cali.AddStudyButton.PerformClick()
            End Using
        Next
        cali.DataTabControl.SelectedTab = cali.TKTDTab
        cali.ExactCheckBox.Checked = True
        ' Column 5 of the nine parameter rows is set to true only for the listed indices. For
        ' example, {2, 8} fits rows 2 and 8 (row 8 is h_b) and holds the other seven. Nothing
        ' keeps the grid's own settings.
        If fitted IsNot Nothing Then
            For row = 0 To 8
                cali.FitDataGrid.Item(5, row).Value = fitted.Contains(row)
            Next
        End If
        ' The result form is read straight after the click, so the tests rely on Start returning
        ' only once the result form is filled.
        cali.StartButton.PerformClick()
        Return Forms.ResultForm
    End Function

    <Fact>
    Public Sub EachChartOfEachStudyIsDrawnWithTheMeasuredPoints()
        Dim result = Calibrated(2)
        Assert.Equal(2, result.StudyComboBox.Items.Count)
        For study = 0 To 1
            result.StudyComboBox.SelectedIndex = study
            ' Every entry of the diagram combo box is selected in turn, for each of the two
            ' studies.
            For chart = 0 To result.DiagrammComboBox.Items.Count - 1
                result.DiagrammComboBox.SelectedIndex = chart
                ' Five model lines and five measured series.
                Assert.Equal(10, result.ResultChart.Series.Count)
                ' 97 points are rows 0 to 96, one per hour over four days. This is the same hourly
                ' row index that PredictedSurvivalProbability(24 * day, ...) uses in the
                ' statistics test.
                Assert.Equal(97, result.ResultChart.Series(0).Points.Count)
                Assert.Equal(result.DiagrammComboBox.Text, result.ResultChart.Titles(0).Text)
            Next
            ' Survival: the measured points of the highest treatment (20, 14, 4, 1, 0 of 20 alive).
            Assert.Equal({1.0, 0.7, 0.2, 0.05}, result.ResultChart.Series(9).Points.Select(Function(p) Math.Round(p.YValue, 2)).ToArray())
            ' Predicted against measured: one series per treatment and the line of identity.
            Assert.Equal(6, result.PredictedMeasuredChart.Series.Count)
            Assert.Equal(3, result.PredictedMeasuredChart.Series(4).Points.Count)
        Next
    End Sub

    <Fact>
    Public Sub StatisticsAreGivenForNumbersAndProbabilities()
        Dim result = Calibrated(2)
        ' Per concentration, per study and over all studies.
        Assert.Equal({"Study 1", "Study 2", "All Data"}, result.StatistikStudyDataGrid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText).ToArray())
        ' Index 0 of the data combo box shows survival numbers and index 1 shows probabilities.
        ' Cell (4, 5) is read under both choices so the two can be compared.
        result.SDataComboBox.SelectedIndex = 0
        Dim squaredNumbers = CDbl(result.StatistikDataGrid.Item(4, 5).Value)
        Assert.Equal(9, result.StatistikDataGrid.RowCount)
        result.SDataComboBox.SelectedIndex = 1
        Dim squaredProbabilities = CDbl(result.StatistikDataGrid.Item(4, 5).Value)
        ' Numbers are 20 times the probabilities, so the squared residuals are 400 times larger.
        Assert.Equal(squaredNumbers, 400 * squaredProbabilities, 0)
        Assert.True(squaredNumbers > 0)
        ' Every point after day 0 counts, the last one (day 4) too: at 2 µg/L 20, 19, 18 and 15 alive.
        Dim alive = {20.0, 19.0, 18.0, 15.0}
        ' Expected sum over days 1 to 4 of (alive − 20 · predicted)². For day 4 this is (15 − 20 ·
        ' p at row 96)², with the same arguments (4, 2) that the grid row is checked against.
        Dim expected = Enumerable.Range(1, 4).Sum(Function(day) CDbl((alive(day - 1) - 20 * Module1.Studys(1).PredictedSurvivalProbability(24 * day, 4, 2)) ^ 2))
        result.SDataComboBox.SelectedIndex = 0
        ' Column 2 of row 5, compared to two decimals, must hold this sum, so the last day may not
        ' be dropped from the residuals.
        Assert.Equal(expected, CDbl(result.StatistikDataGrid.Item(2, 5).Value), 2)
    End Sub

    <Fact>
    Public Sub SaveChartWritesTheShownChartAsJpeg()
        Dim result = Calibrated()
        Dim file = Path.Combine(Folder, "chart.jpeg")
        ' The queued path is typed into the save dialog's file name box, and Save is clicked.
        Using answers As New DialogAnswers(file)
            result.SpeichernToolStripButton.PerformClick()
        End Using
        ' The file is read into memory before decoding so the image does not keep the file open
        ' while Dispose deletes the folder. RawFormat then checks the actual encoding, not just
        ' the extension.
        Using image = Drawing.Image.FromStream(New MemoryStream(IO.File.ReadAllBytes(file)))
            Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg.Guid, image.RawFormat.Guid)
            Assert.Equal(result.ResultChart.Width, image.Width)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAllWritesChartsStatisticsReportAndLC50Chart()
        Dim result = Calibrated()
        ' With an empty answer the folder dialog is accepted unchanged. The files below can only
        ' land in Folder if the dialog starts at this remembered path.
        RememberMyLastPath = Folder
        Using answers As New DialogAnswers("")
            result.SaveAllToolStripButton1.PerformClick()
        End Using
        Dim files = Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)).ToList()
        Assert.Contains("SurvivalProbability_Study1.jpeg", files)
        Assert.Contains("PredictedMeasuredChart_Study1.jpeg", files)
        Assert.Contains("LC50.jpeg", files)
        Assert.Contains("StatisticsSurvivalProbability_Study1.txt", files)
        Assert.Contains("Chi-Quadrat", File.ReadAllText(Path.Combine(Folder, "StatisticsSurvivalNumber_Study1.txt")))
        Assert.Contains("Study 1 - Conc 4", File.ReadAllText(Path.Combine(Folder, "StatisticsDetailsSurvivalNumber.txt")))
        ' The report as on the Report tab, line for line and with its µ.
        Assert.Equal(result.ReportRTB.Text, File.ReadAllText(Path.Combine(Folder, "CalibrationReport.txt")))
    End Sub

    <Fact>
    Public Sub CopyPutsEachTabOnTheClipboard()
        Dim result = Calibrated()
        ' Mono's clipboard gives no image back, so the chart copies are only run.
        For Each chartTab In {0, 1, 4}
            result.TabControl1.SelectedIndex = chartTab
            result.KopierenToolStripButton.PerformClick()
        Next
        result.TabControl1.SelectedIndex = 2
        result.KopierenToolStripButton.PerformClick()
        Assert.Contains("Conc 4", Clipboard.GetText())
        result.TabControl1.SelectedIndex = 3
        result.KopierenToolStripButton.PerformClick()
        Assert.Contains("GUTS: Calibration Results", Clipboard.GetText())
    End Sub
    <Fact>
    Public Sub ReportButtonSavesTheReport()
        Dim result = Calibrated()
        ' The save dialog gets this path, so the report file can be compared with the report box
        ' afterwards.
        Dim file = Path.Combine(Folder, "CalibrationReport.txt")
        Using answers As New DialogAnswers(file)
            result.ReportButton.PerformClick()
            ' Mono 6.8 refuses to hand a document to the desktop once it is saved.
            Assert.Equal({"Access denied" & vbNewLine & file}, answers.Messages)
        End Using
        Assert.Equal(result.ReportRTB.Text, IO.File.ReadAllText(file))
        Assert.Contains("µg/L", result.ReportRTB.Text)
    End Sub

    ''' <summary>Profile likelihood without refitting, with the prediction and LC50 intervals, and
    ''' with refitting alone.</summary>
    <Theory>
    <InlineData(False, True)>
    <InlineData(True, False)>
    Public Sub ConfidenceIntervalsAreWrittenAndDrawn(refit As Boolean, intervals As Boolean)
        ' Only row 2 is fitted, the killing rate whose interval row KillingRateInterval reads.
        Dim result = Calibrated(fitted:={2})
        result.CIModelPredCheckBox.Checked = intervals
        result.LC50CheckBox.Checked = intervals
        ' The result is the value, lower bound and upper bound, in that order, and the value must
        ' lie strictly between the two bounds.
        Dim killingRate = KillingRateInterval(result, refit)
        Assert.True(killingRate(1) < killingRate(0) AndAlso killingRate(0) < killingRate(2))
        ' The run's subfolder is named "True" or "False", the same name KillingRateInterval builds
        ' from refit.
        Dim run = Path.Combine(Folder, refit.ToString())
        Dim text = File.ReadAllText(Path.Combine(run, "ConfidenceIntervals.txt"))
        Assert.Contains("Joint Confidence Region", text)
        Assert.Equal(intervals, text.Contains("Survival Probability (α=0.05)"))
        Assert.Equal(intervals, text.Contains("LC50 (α=0.05)"))
        ' Both interval charts are written whatever the two checkboxes say; only the text sections
        ' depend on them.
        Assert.True(File.Exists(Path.Combine(run, "SurvivalProbability_CI.jpeg")))
        Assert.True(File.Exists(Path.Combine(run, "LC50Chart_CI.jpeg")))
        ' The bands: lower and upper series after the model lines and the measured points.
        Assert.True(result.CICheckBox.Visible AndAlso result.CICheckBox.Checked)
        ' 20 series are the ten model and measured series plus a lower and an upper band for each
        ' of the five model lines.
        Assert.Equal(20, result.ResultChart.Series.Count)
        Assert.Equal(3, result.LCChart.Series.Count)
        ' The button returns to "Calculate" after a finished run; it reads "Stop" only while a run
        ' is going.
        Assert.Equal("Calculate", result.CIButton.Text)
    End Sub

    ''' <summary>The k_k row of the interval summary (value, lower and upper bound) of a run.</summary>
    Private Function KillingRateInterval(result As ResultForm, refit As Boolean) As Double()
        ' Each refit setting writes to its own subfolder, so a test that calls this twice keeps
        ' both ConfidenceIntervals.txt files apart.
        Dim run = Path.Combine(Folder, refit.ToString())
        Directory.CreateDirectory(run)
        result.FittingLLCheckbox.Checked = refit
        RememberMyLastPath = run
        Using answers As New DialogAnswers("")
            result.CIButton.PerformClick()
        End Using
        ' The last k_k row of the file is taken, in case an earlier section lists k_k too. The
        ' first two tab-separated fields are labels, and the three numbers follow.
        Dim row = File.ReadAllLines(Path.Combine(run, "ConfidenceIntervals.txt")).Last(Function(l) l.StartsWith("SD" & vbTab & "k_k" & vbTab))
        Return row.Split(vbTab(0)).Skip(2).Select(Function(v) CDbl(v)).ToArray()
    End Function

    <Fact>
    Public Sub RefittingHoldsTheProfiledParameterSoItsIntervalContainsTheUnrefittedOne()
        ' Fitting both k_k and h_b gives refitting a second parameter to move while k_k is
        ' profiled.
        Dim result = Calibrated(fitted:={2, 8})
        Dim unrefitted = KillingRateInterval(result, False)
        Dim refitted = KillingRateInterval(result, True)
        ' Refitting h_b can only lower the objective at a tested k_k, and the profile still
        ' crosses the critical value inside the fit grid's bounds.
        Dim grid = Forms.CaliValiForm.FitDataGrid
        ' The refitted lower bound must lie above the grid's lower bound for row 2 (column 3) and
        ' at most 0.1% above the unrefitted one. For example, an unrefitted 0.2 allows up to
        ' 0.2002.
        Assert.InRange(refitted(1), CDbl(grid.Item(3, 2).Value) + 0.000001, unrefitted(1) * 1.001)
        ' Mirrored for the upper bound: at least 99.9% of the unrefitted upper bound and below the
        ' grid's upper bound in column 4.
        Assert.InRange(refitted(2), unrefitted(2) * 0.999, CDbl(grid.Item(4, 2).Value) - 0.000001)
    End Sub

    <Fact>
    Public Sub BoundsInsideTheIntervalAreItsLimitsAndTheirPointsKeepEveryParameter()
        Dim result = Calibrated(fitted:={2, 8})
        Dim grid = Forms.CaliValiForm.FitDataGrid
        ' The k_k bounds are narrowed to 5% either side of calisol(4), so the interval must stop
        ' at these bounds instead of at its critical value.
        grid.Item(3, 2).Value = calisol(4) * 0.95
        grid.Item(4, 2).Value = calisol(4) * 1.05
        Dim killingRate = KillingRateInterval(result, False)
        Assert.Equal(calisol(4) * 0.95, killingRate(1), 5)
        Assert.Equal(calisol(4) * 1.05, killingRate(2), 5)
        ' The joint region's rows: index, LL value, the nine parameters (h_b last) and the statistic.
        Dim lines = File.ReadAllLines(Path.Combine(Folder, "False", "ConfidenceIntervals.txt"))
        ' The joint region's table is the lines after the "Index / LL-Value" header, up to the
        ' first empty line.
        Dim rows = lines.SkipWhile(Function(l) Not l.StartsWith("Index" & vbTab & "LL-Value")).Skip(1).TakeWhile(Function(l) l <> "").ToList()
        Assert.NotEmpty(rows)
        ' Field 10 is the ninth parameter, h_b, after the index and LL value. It must stay
        ' positive in every point of the region.
        Assert.All(rows, Sub(row) Assert.True(CDbl(row.Split(vbTab(0))(10)) > 0, row))
    End Sub

    <Fact>
    Public Sub StopEndsAConfidenceIntervalRunAndProcessesShowsItsProgress()
        Dim result = Calibrated(fitted:={2, 8})
        result.FittingLLCheckbox.Checked = True
        RememberMyLastPath = Folder
        Dim status As String = ""
        ' The timer's ticks can only run while the click below is still working if the run pumps
        ' messages. When the button reads "Stop", the tick records the progress text and clicks
        ' again to stop.
        Dim stopper As New Timer With {.Interval = 1500}
        AddHandler stopper.Tick, Sub()
                                     If result.CIButton.Text = "Stop" Then
                                         status = Forms.Processes.StatusTextBox.Text
                                         result.CIButton.PerformClick()
                                     End If
                                 End Sub
        Dim watch = Stopwatch.StartNew()
        Using answers As New DialogAnswers("")
            stopper.Start()
            ' The click returns when the run ends, either stopped by the timer or finished.
            result.CIButton.PerformClick()
            stopper.Stop()
        End Using
        Assert.Contains("Calculating Confidence intervals", status)
        ' Finishing within 30 seconds and writing no interval file show that the stop cut the run
        ' short.
        Assert.True(watch.Elapsed.TotalSeconds < 30)
        Assert.False(File.Exists(Path.Combine(Folder, "ConfidenceIntervals.txt")))
        Assert.Equal("Calculate", result.CIButton.Text)
    End Sub

    <Fact>
    Public Sub PrintPrintsTheShownChart()
        Dim result = Calibrated()
        ' The PDFs that exist before the click are recorded, so only a file that appears
        ' afterwards counts as printed.
        Dim printed = PrintedPdfs()
        Using answers As New DialogAnswers("")
            result.DruckenToolStripButton.PerformClick()
        End Using
        Assert.True(WaitForNewPdf(printed))
    End Sub
End Class
