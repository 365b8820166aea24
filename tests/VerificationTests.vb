''' <summary>
''' Drives the verification mode of the shared calibration and verification form through the
''' program's default form instances. Each test copies a fresh database, then uses OpenVerification
''' to open the form from the main screen, load every named study through an answered file dialog
''' and select the TKTD tab. It then clicks Start and inspects either the result form or the studies
''' kept in Module1.Studys. Dispose closes all forms, so the next test finds the default instances
''' closed.
''' </summary>
Public Class VerificationTests
    Implements IDisposable

    Public Sub New()
        FreshDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    ''' <summary>
    ''' Called with no studies, this leaves the form empty, which the mode-switch and missing-study
    ''' tests need.
    ''' </summary>
    Private Function OpenVerification(ParamArray studies() As String) As CaliValiForm
        Forms.Infoscreen.Show()
        Forms.Infoscreen.VerificationButton.PerformClick()
        For Each study In studies
            Using answers As New DialogAnswers(ExamplePath(study))
                Forms.CaliValiForm.AddStudyButton.PerformClick()
            End Using
        Next
        Forms.CaliValiForm.DataTabControl.SelectedTab = Forms.CaliValiForm.TKTDTab
        Return Forms.CaliValiForm
    End Function

    <Theory>
    <InlineData(False, 1)>
    <InlineData(True, 2)>
    Public Sub VerificationSimulatesEveryStudyWithTheGivenParameters(it As Boolean, studies As Integer)
        ' The same CSV example is loaded once or twice, so two studies differ only in their
        ' position.
        Dim vali = OpenVerification(Enumerable.Repeat("ExampleStudy.csv", studies).ToArray())
        Assert.Equal("Start Verification", vali.StartButton.Text)
        Assert.True(vali.TKDataGrid.Visible)
        Assert.False(vali.FitDataGrid.Visible)
        Assert.False(vali.ObjectiveGroupBox.Visible)
        Assert.True(vali.NumParamUpDown.Visible)
        If it Then vali.GUTS_ITRadioButton.Checked = True
        ' A typed killing rate (SD) or median threshold (IT) is used as it is.
        vali.TKDataGrid.Item(2, If(it, 6, 2)).Value = If(it, 4.0, 0.3)
        vali.StartButton.PerformClick()
        Dim result = Forms.ResultForm
        Assert.True(result.Visible)
        Assert.Contains("GUTS: Verification Results", result.ReportRTB.Text)
        Assert.Contains(If(it, "alpha" & vbTab & "4", "k_k" & vbTab & "0.3"), result.ReportRTB.Text)
        Assert.False(result.CIGroupBox.Visible)
        Assert.False(result.InsertButton.Visible)
        For i = 1 To studies
            ' Survival falls with the concentration: control above the highest treatment.
            Assert.True(Module1.Studys(i).PredictedSurvivalProbability(96, 4, 0) > Module1.Studys(i).PredictedSurvivalProbability(96, 4, 4))
        Next
        Assert.Equal(studies, result.StudyComboBox.Items.Count)
    End Sub

    <Fact>
    Public Sub ConcentrationsMissingAtOtherTimesInEachTreatmentStayWithTheirTimes()
        ' C1 (1 µg/L) lacks its day 2 value, C2 (2 µg/L) its day 3 value.
        Dim vali = OpenVerification(ChangedStudy((13, 4, ""), (14, 7, "")))
        vali.ExactCheckBox.Checked = False
        vali.StartButton.PerformClick()
        ' At hours 36, 60, 84 and 96, second argument 1 must still give concentrations 1 and 2, so
        ' a blanked cell does not shift later values to other times.
        For Each row In {36, 60, 84, 96}
            Assert.Equal(1.0, Module1.Studys(1).PredictedSurvivalProbability(row, 1, 1), 6)
            Assert.Equal(2.0, Module1.Studys(1).PredictedSurvivalProbability(row, 1, 2), 6)
        Next
    End Sub

    <Fact>
    Public Sub ClosedScreenReopensInTheOtherMode()
        Dim vali = OpenVerification()
        Assert.Equal("Verification", vali.Text)
        ' Closing the form lets the other button reopen it in the other mode, with a new title and
        ' Start text.
        vali.Close()
        Forms.Infoscreen.CalibrationButton.PerformClick()
        Assert.Equal("Calibration", Forms.CaliValiForm.Text)
        Assert.Equal("Start Calibration", Forms.CaliValiForm.StartButton.Text)
        Forms.CaliValiForm.Close()
        Forms.Infoscreen.VerificationButton.PerformClick()
        Assert.Equal("Start Verification", Forms.CaliValiForm.StartButton.Text)
    End Sub

    <Fact>
    Public Sub StartWithoutAStudyAsksForOne()
        Dim vali = OpenVerification()
        ' With no queued answers, any message box is answered with OK and its text is kept for the
        ' assertion.
        Using answers As New DialogAnswers()
            vali.StartButton.PerformClick()
            Assert.Equal({"Please add at least one study."}, answers.Messages)
        End Using
    End Sub
End Class
