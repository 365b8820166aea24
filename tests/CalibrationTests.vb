''' <summary>
''' Drives the calibration screen through its buttons as a user would, then checks the grids, the
''' messages and the shared Module1 values it leaves behind. xUnit makes one instance per test, so
''' each test gets a fresh database from the constructor and has its forms closed and
''' Module1.ExactSolution reset in Dispose. OpenCalibration is the common entry point: it opens the
''' screen from the Infoscreen and adds each study while a DialogAnswers hands the file dialog that
''' study's path. It then selects the TKTD tab. Fit results are read back through calisol and
''' Module1.Studys once StartButton's click returns.
''' </summary>
Public Class CalibrationTests
    Implements IDisposable

    Public Sub New()
        FreshDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
        Module1.ExactSolution = False
    End Sub

    ''' <summary>
    ''' With no arguments the screen opens without a study, which the start and database tests need.
    ''' Each study gets its own DialogAnswers, so the dialog opened by AddStudyButton receives that
    ''' study's path.
    ''' </summary>
    Private Function OpenCalibration(ParamArray studies() As String) As CaliValiForm
        Forms.Infoscreen.Show()
        Forms.Infoscreen.CalibrationButton.PerformClick()
        For Each study In studies
            Using answers As New DialogAnswers(ExamplePath(study))
                Forms.CaliValiForm.AddStudyButton.PerformClick()
            End Using
        Next
        ' The model settings, the grids and the Database and hb buttons are on this tab.
        Forms.CaliValiForm.DataTabControl.SelectedTab = Forms.CaliValiForm.TKTDTab
        Return Forms.CaliValiForm
    End Function

    ''' <summary>Predicted survival of the first study at day 4 for a treatment.</summary>
    Private Shared Function PredictedAtDay4(treatment As Integer) As Double
        ' Studys is indexed from 1 here, and 96 is the time step of day 4 at 24 steps a day.
        ' Treatment 0 is the control and treatment 4 is the 8 µg/L treatment.
        Return Module1.Studys(1).PredictedSurvivalProbability(96, 4, treatment)
    End Function

    <Fact>
    Public Sub AddStudyListsItAndShowsItsData()
        Dim cali = OpenCalibration("ExampleStudy.csv", "ExampleStudy.xlsx")
        Assert.Equal(2, cali.StudyNameListView.Items.Count)
        Assert.Equal(2, cali.StudyComboBox2.Items.Count)
        cali.StudyComboBox2.SelectedIndex = 0
        ' Cell (5, 4) reads 8 under data index 0 and 0 under index 2, so each DataComboBox index
        ' fills the grid from different data. Under index 1, row 0 shows "-".
        cali.DataComboBox.SelectedIndex = 0
        Assert.Equal(8.0, CDbl(cali.ExpDataGrid.Item(5, 4).Value))
        cali.DataComboBox.SelectedIndex = 1
        Assert.Equal("-", cali.ExpDataGrid.Item(5, 0).Value)
        Assert.Equal(4.41, CDbl(cali.ExpDataGrid.Item(5, 1).Value))
        cali.DataComboBox.SelectedIndex = 2
        Assert.Equal(0.0, CDbl(cali.ExpDataGrid.Item(5, 4).Value))
        ' Selecting the second study, the xlsx file, brings up that study's comment and its units
        ' in the TK grid.
        cali.StudyComboBox2.SelectedIndex = 1
        Assert.Contains("Survivors counted daily", cali.CommentTextBox.Text)
        ' The study's unit goes to the killing rate (row 2) and the thresholds (rows 3 and 6).
        Assert.StartsWith("1/(µg/L)", CStr(cali.TKDataGrid.Item(3, 2).Value))
        Assert.Equal("µg/L", cali.TKDataGrid.Item(3, 3).Value)
        ' A study with a survivors cell that is no number is reported and not kept.
        Using answers As New DialogAnswers(ChangedStudy((13, 5, "x")))
            cali.AddStudyButton.PerformClick()
            ' Exactly one message is expected, and both counts below stay at 2: the rejected study
            ' is neither counted in NumberStudies nor listed.
            Assert.Single(answers.Messages)
        End Using
        Assert.Equal(2, Module1.NumberStudies)
        Assert.Equal(2, cali.StudyNameListView.Items.Count)
    End Sub

    <Fact>
    Public Sub CalibrationFitsTheExampleStudyAndOpensTheResultScreen()
        Dim cali = OpenCalibration("ExampleStudy.csv")
        cali.StartButton.PerformClick()
        Dim result = Forms.ResultForm
        Assert.True(result.Visible)
        Assert.Contains("GUTS: Calibration Results", result.ReportRTB.Text)
        Assert.Contains("GUTS-SD", result.ReportRTB.Text)
        ' This only requires calisol(4) to have moved off 0.1. The value itself is compared with
        ' the saved set in CalibratedParametersAreSavedIntoTheDatabase.
        Assert.NotEqual(0.1, calisol(4))
        ' The fitted survival follows the measured points: 18/20 in the control, 0/20 at 8 µg/L.
        Assert.InRange(PredictedAtDay4(0), 0.8, 0.98)
        Assert.InRange(PredictedAtDay4(4), 0.0, 0.1)
        ' The button reads Stop while a fit runs, which StopEndsARunningFit relies on, so its
        ' label going back shows the run has ended.
        Assert.Equal("Start Calibration", cali.StartButton.Text)
    End Sub

    ''' <summary>The model settings: GUTS-IT, dominant rate, exact solution, interpolation, Monte
    ''' Carlo initials and the checked objectives (0 Least Square, 3 Root Mean Square, 8 Multinomial
    ''' Log Likelihood).</summary>
    <Theory>
    <InlineData(True, True, True, 0, False, "8")>
    <InlineData(False, False, True, 0, False, "8")>
    <InlineData(False, True, True, 1, False, "8")>
    <InlineData(False, True, True, 0, True, "8")>
    <InlineData(False, True, True, 0, False, "0,3")>
    Public Sub CalibrationRunsWithEachModelSetting(it As Boolean, dominant As Boolean, exact As Boolean, interpolation As Integer, monteCarlo As Boolean, objectives As String)
        ' Each InlineData row differs in one setting from a base of GUTS-SD with the dominant rate
        ' on, exact solution, interpolation 0, no Monte Carlo and objective 8.
        Dim cali = OpenCalibration("ExampleStudy.csv")
        ' GUTS-IT is only checked when asked for. Otherwise the screen's own choice stays, and the
        ' report check below expects that choice to be GUTS-SD.
        If it Then cali.GUTS_ITRadioButton.Checked = True
        cali.DominantRateCheckBox.Checked = dominant
        cali.ExactCheckBox.Checked = exact
        cali.InterPolCextComboBox.SelectedIndex = interpolation
        cali.InitialsCheckBox.Checked = monteCarlo
        For i = 0 To cali.ObjCheckedListBox.Items.Count - 1
            ' An item is checked when its index, as text, is among the comma-split numbers. With
            ' "0,3", items 0 and 3 are checked and every other item is cleared.
            cali.ObjCheckedListBox.SetItemChecked(i, objectives.Split(","c).Contains(i.ToString()))
        Next
        cali.StartButton.PerformClick()
        Assert.True(Forms.ResultForm.Visible)
        Assert.Contains(If(it, "GUTS-IT", "GUTS-SD"), Forms.ResultForm.ReportRTB.Text)
        ' Treatment 2 is 2 µg/L, where about a quarter of the animals died by day 4, so a survival
        ' near 0.75 falls in 0.6 to 0.9. The 8 µg/L range is wider here than in the default fit.
        Assert.InRange(PredictedAtDay4(0), 0.8, 0.98)
        Assert.InRange(PredictedAtDay4(4), 0.0, 0.15)
        Assert.InRange(PredictedAtDay4(2), 0.6, 0.9)
        If monteCarlo Then Assert.Contains("initials of run", cali.ReportTextBox.Text)
    End Sub

    <Fact>
    Public Sub StopEndsARunningFit()
        Dim cali = OpenCalibration("ExampleStudy.csv")
        ' A Forms timer ticks on the UI thread. It can therefore press Stop only while the fit
        ' started below still lets window messages through.
        Dim stopper As New Timer With {.Interval = 500}
        AddHandler stopper.Tick, Sub()
                                     ' Pressing only while the label reads Stop keeps a late tick
                                     ' from starting a new fit.
                                     If cali.StartButton.Text = "Stop" Then cali.StartButton.PerformClick()
                                 End Sub
        stopper.Start()
        Dim watch = Stopwatch.StartNew()
        cali.StartButton.PerformClick()
        stopper.Stop()
        ' A run under 20 seconds with the label back to Start Calibration shows the fit ended
        ' early through Stop.
        Assert.True(watch.Elapsed.TotalSeconds < 20)
        Assert.Equal("Start Calibration", cali.StartButton.Text)
    End Sub

    <Fact>
    Public Sub StartWithoutAStudyAsksForOne()
        Dim cali = OpenCalibration()
        Using answers As New DialogAnswers()
            cali.StartButton.PerformClick()
            Assert.Equal({"Please add at least one study."}, answers.Messages)
        End Using
        ' The refused start must leave no ResultForm open.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is ResultForm)
    End Sub

    ''' <summary>The three methods of the hb button's right-click menu.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub HbButtonEstimatesInitialValuesAndOpensTKInitials(method As Integer)
        Dim cali = OpenCalibration("ExampleStudy.csv")
        ' Index 0 to 2 picks a method from the right-click menu before the button runs it.
        cali.CalhbComboBox.SelectedIndex = method
        cali.HbButton.PerformClick()
        ' Control survival 20, 20, 19, 19, 18 over 4 days: a mortality of about 0.026 per day.
        Assert.InRange(CDbl(cali.FitDataGrid.Item(2, 8).Value), 0.015, 0.04)
        ' These asserts only require rows 2, 6 and 7 to differ from 0.1, 5 and 3. Row 3 must then
        ' equal row 6, so both threshold rows get the same estimate.
        Assert.NotEqual(0.1, CDbl(cali.FitDataGrid.Item(2, 2).Value))
        Assert.NotEqual(5.0, CDbl(cali.FitDataGrid.Item(2, 6).Value))
        Assert.NotEqual(3.0, CDbl(cali.FitDataGrid.Item(2, 7).Value))
        Assert.Equal(cali.FitDataGrid.Item(2, 6).Value, cali.FitDataGrid.Item(2, 3).Value)
        Dim initials = Forms.TKInitials
        Assert.True(initials.Visible)
        Using answers As New DialogAnswers()
            initials.CalculateButton.PerformClick()
            ' Calculate with the log Kow box empty gives exactly this one message.
            Assert.Equal({"Please enter a number for log Kow."}, answers.Messages)
        End Using
        initials.LogKOWTextBox.Text = "4"
        initials.CalculateButton.PerformClick()
        ' log BCF = 0.85 * 4 - 0.7 and log(1/k_out) = 0.5 * 4 - 1 (the example regression).
        Assert.Equal(0.1, CDbl(cali.FitDataGrid.Item(2, 1).Value), 6)
        Assert.Equal(10 ^ 2.7 * 0.1, CDbl(cali.FitDataGrid.Item(2, 0).Value), 6)
        Assert.Equal(cali.FitDataGrid.Item(2, 0).Value, cali.FitDataGrid.Item(2, 4).Value)
    End Sub

    <Fact>
    Public Sub HbButtonPairsEachTreatmentsMortalityWithItsOwnConcentration()
        ' C1 (1 µg/L) has no animals: the median is fitted to C2 to C4 (2, 4 and 8 µg/L with
        ' mortalities 0.25, 0.85 and 1), not to the concentrations one treatment lower.
        Dim cali = OpenCalibration(ChangedStudy((11, 5, "0"), (12, 5, "0"), (13, 5, "0"), (14, 5, "0"), (15, 5, "0")))
        cali.HbButton.PerformClick()
        ' Mortality crosses 0.5 between 2 µg/L (0.25) and 4 µg/L (0.85), so the median lands in 2
        ' to 4. Pairing each mortality with the next lower concentration would put it between 1
        ' and 2 instead.
        Assert.InRange(CDbl(cali.FitDataGrid.Item(2, 6).Value), 2.0, 4.0)
    End Sub

    <Fact>
    Public Sub DatabaseButtonCopiesOneCheckedSetIntoBothGrids()
        ' The second set stored without date and comment (NULL).
        Dim database = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "Data", "Modeleingabedaten.sqlite")
        ' Runs the sqlite3 command-line tool, which must be on the PATH. The test waits for it to
        ' exit so the change is stored before the screen reads the sets.
        Process.Start("sqlite3", $"""{database}"" ""UPDATE TKTDDatenbank SET Date = NULL, Comment = NULL WHERE rowid = 2""").WaitForExit()
        Dim cali = OpenCalibration()
        cali.Button1.PerformClick()
        Dim sets = Forms.TKTDDataEinlesenForm
        Assert.Equal(2, sets.ParametersListView.Items.Count)
        ' Subitems 12 and 13 hold set 2's date and comment, which are now NULL in the database.
        Assert.Equal({"", ""}, {sets.ParametersListView.Items(1).SubItems(12).Text, sets.ParametersListView.Items(1).SubItems(13).Text})
        Using answers As New DialogAnswers()
            ' Pressing OK with nothing checked and then with both sets checked gives the two
            ' messages, in that order.
            sets.OKButton.PerformClick()
            sets.ParametersListView.Items(0).Checked = True
            sets.ParametersListView.Items(1).Checked = True
            sets.OKButton.PerformClick()
            Assert.Equal({"No parameter set selected.", "Please select only one parameter set."}, answers.Messages)
        End Using
        sets.ParametersListView.Items(0).Checked = False
        sets.OKButton.PerformClick()
        Assert.False(sets.Visible)
        ' The second set's values land in both grids: row 0 of TKDataGrid, and rows 3 and 8 of
        ' FitDataGrid.
        Assert.Equal(0.3, CDbl(cali.TKDataGrid.Item(2, 0).Value))
        Assert.Equal(3.0, CDbl(cali.FitDataGrid.Item(2, 3).Value))
        Assert.Equal(0.01, CDbl(cali.FitDataGrid.Item(2, 8).Value))
    End Sub

    <Fact>
    Public Sub CalibratedParametersAreSavedIntoTheDatabase()
        Dim cali = OpenCalibration("ExampleStudy.csv")
        cali.ExactCheckBox.Checked = True
        cali.StartButton.PerformClick()
        Forms.ResultForm.InsertButton.PerformClick()
        Dim save = Forms.TKTDParameterDataForm
        ' The fitted set is the new third row, after the two example sets.
        Dim grid = save.DataGridView1
        ' Column 5 of row 2 must hold calisol(4), the same value that is read back below from
        ' subitem 5 of the third list item.
        Assert.Equal(calisol(4), CDbl(grid.Item(5, 2).Value), 6)
        ' The substance typed and ended with Return (into the new-row line), the species still in
        ' edit when Save changes is clicked.
        For Each edit In {New With {.Column = 1, .Text = "Typed substance", .Key = Keys.Enter}, New With {.Column = 2, .Text = "Typed species", .Key = Keys.None}}
            grid.CurrentCell = grid.Item(edit.Column, 2)
            grid.BeginEdit(True)
            grid.EditingControl.Text = edit.Text
            ' ProcessDialogKey is protected, so it is called through reflection to handle Enter as
            ' a key press would.
            If edit.Key = Keys.Enter Then GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {Keys.Enter})
        Next
        Using answers As New DialogAnswers()
            save.SaveButton.PerformClick()
            Assert.Equal({"saved changes"}, answers.Messages)
        End Using
        ' RowCount - 2 is the last saved row, because the last row is the new-row line. Its
        ' substance cell must show black text after saving.
        Assert.Equal(Drawing.Color.Black, grid.Item(1, grid.RowCount - 2).Style.ForeColor)
        cali.Button1.PerformClick()
        Dim sets = Forms.TKTDDataEinlesenForm
        Assert.Equal(3, sets.ParametersListView.Items.Count)
        Assert.Equal({"Typed substance", "Typed species"}, {sets.ParametersListView.Items(2).SubItems(1).Text, sets.ParametersListView.Items(2).SubItems(2).Text})
        Assert.Equal(calisol(4), CDbl(sets.ParametersListView.Items(2).SubItems(5).Text), 6)
        ' The first set deleted and saved: a set saved next takes a rowid that is still free.
        sets.Close()
        grid.CurrentCell = grid.Item(1, 0)
        grid.Rows(0).Selected = True
        ' The protected key handler receives Delete while row 0 is selected, which removes the
        ' first set from the grid.
        GetType(DataGridView).GetMethod("ProcessDataGridViewKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(Keys.Delete)})
        Using answers As New DialogAnswers()
            save.SaveButton.PerformClick()
            save.Close()
            Forms.ResultForm.InsertButton.PerformClick()
            Forms.TKTDParameterDataForm.SaveButton.PerformClick()
            Assert.Equal({"saved changes", "saved changes"}, answers.Messages)
        End Using
        cali.Button1.PerformClick()
        ' The item texts are the rowids. Set 1 is gone, the set saved earlier keeps 3, and the new
        ' set takes 4 rather than 3 again.
        Assert.Equal({"2", "3", "4"}, Forms.TKTDDataEinlesenForm.ParametersListView.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text).ToArray())
    End Sub
End Class
