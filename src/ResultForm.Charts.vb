' Fills the result form's statistics grids and draws the predicted-versus-measured and LC50 charts
' for one study, then saves the report text or the main chart to files the user picks.
' DGVStatisticArray must run before DGVStatisticStudyArray, which copies its row headers from
' StatistikDataGrid. DrawPredictedMeasuredChart takes its series colours from ResultChart, so
' ResultChart must already hold one series per treatment. Studies are numbered from 1, both in
' Studys and in the second index of StatisticStudyResultArray.
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class ResultForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds StatistikDataGrid with one column per treatment and one row per statistic index 0
    ''' to StatistischeMittel. Each cell is StatisticResultArray(row, treatment, actStudy.Index)
    ''' shown with three decimals, so 0.12345 appears as "0.123". It then rebuilds
    ''' GrowthRateDataGrid with an observed and a predicted column per treatment, and leaves that
    ''' grid hidden.
    ''' </summary>
    Public Sub DGVStatisticArray(ByVal actStudy As Study)
        Dim row, col, spr As Integer


        With StatistikDataGrid
            .Rows.Clear()
            .Columns.Clear()
            For col = 0 To (actStudy.NumberTreatments - 1)
                .Columns.Add("spConc" + col.ToString, "Conc " + col.ToString)
            Next

            ' The headers below are set for rows 0 to 8, so StatistischeMittel must be at least 8
            ' or .Rows(8) throws.
            .RowCount = StatistischeMittel + 1
            .Rows(0).HeaderCell.Value = "Chi-Quadrat"
            .Rows(1).HeaderCell.Value = "Model Error (χ²)"
            .Rows(2).HeaderCell.Value = "Coefficient of Determination"
            .Rows(3).HeaderCell.Value = "Model efficiency"
            .Rows(4).HeaderCell.Value = "Absolute Residuals"
            .Rows(5).HeaderCell.Value = "Squared Residuals"
            .Rows(6).HeaderCell.Value = "Scaled Root Mean Squared Error"
            .Rows(7).HeaderCell.Value = "Scaled Total Error"
            .Rows(8).HeaderCell.Value = "Minus Multinominal LogLikelihood"

            .RowHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White

            For Each column As DataGridViewColumn In .Columns
                column.DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Regular)
            Next
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

            For Each column As DataGridViewColumn In .Columns
                column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next

            .BorderStyle = BorderStyle.None
            .ScrollBars = ScrollBars.Both
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowDrop = False

            .Visible = True

            ' The loop bound matches RowCount, which is StatistischeMittel + 1, so every row gets
            ' filled.
            For row = 0 To StatistischeMittel
                For col = 0 To (actStudy.NumberTreatments - 1)
                    .Item(col, row).Value = StatisticResultArray(row, col, actStudy.Index).ToString("0.000")
                Next
            Next
        End With

        '    ########################################################
        '    #  GrowthRateDataGrid für Kontrolle und konz. Replicate
        '    ########################################################


        With GrowthRateDataGrid
            .Rows.Clear()
            .Columns.Clear()
            ' Treatment col owns two adjacent columns: 2*col holds the observed rate (O) and
            ' 2*col+1 the predicted rate (C).
            For col = 0 To (actStudy.NumberTreatments - 1)
                .Columns.Add("spConcO" + col.ToString(), "Conc " + col.ToString() + " O")
                .Columns.Add("spConcC" + col.ToString(), "Conc " + col.ToString() + " C")
            Next

            ' Zeitangaben in Growth Rates festlegen
            spr = 0
            For row = 1 To actStudy.NumberTimePoints - 1
                ' For times 0, 1, 1, 2 the repeated 1-1 interval is skipped, which gives the two
                ' rows "0 - 1" and "1 - 2" with spr = 2.
                If actStudy.MeasuredTime(row) - actStudy.MeasuredTime(row - 1) > 0 Then
                    .Rows.Add()
                    .Rows(spr).HeaderCell.Value = actStudy.MeasuredTime(row - 1).ToString() + " - " + actStudy.MeasuredTime(row).ToString()
                    spr = spr + 1
                End If
            Next

            'Inhalt Growth Rates anzeigen
            For row = 0 To spr - 1

                For col = 0 To (actStudy.NumberTreatments - 1)
                    ' Row here is the compacted interval index from above, not the time-point
                    ' index.
                    .Item(2 * col, row).Value = Format(GrowthRatesArrayObs(row, col, actStudy.Index), "0.000")
                    .Item(2 * col + 1, row).Value = Format(GrowthRatesArrayPred(row, col, actStudy.Index), "0.000")
                Next
            Next

            .Visible = False
        End With
    End Sub


    ''' <summary>
    ''' Builds StatistikStudyDataGrid with one column per study and the same statistic rows, reading
    ''' StatisticStudyResultArray(row, study) with 1-based study numbers. When there is more than
    ''' one study, it appends an "All Data" column filled from StatisticAllArray.
    ''' </summary>
    Public Sub DGVStatisticStudyArray()
        Dim row, col As Integer

        With StatistikStudyDataGrid
            .Rows.Clear()
            .Columns.Clear()
            For col = 0 To (NumberStudies - 1)
                .Columns.Add("spStudy" + col.ToString, "Study " + (col + 1).ToString)
            Next
            .RowCount = StatistischeMittel + 1

            ' The row labels are copied from StatistikDataGrid, so DGVStatisticArray has to be
            ' called first. Otherwise these headers stay empty.
            For row = 0 To StatistikDataGrid.RowCount - 1
                .Rows(row).HeaderCell.Value = StatistikDataGrid.Rows(row).HeaderCell.Value
            Next

            For row = 0 To StatistischeMittel
                For col = 0 To (NumberStudies - 1)
                    .Item(col, row).Value = StatisticStudyResultArray(row, (col + 1)).ToString("0.000")
                Next
            Next

            If NumberStudies > 1 Then
                .Columns.Add("spAll", "All Data")
                For row = 0 To StatistischeMittel
                    ' The "All Data" column is added after the per-study columns, so its index
                    ' equals NumberStudies. With 3 studies, for example, it sits at index 3.
                    .Item(NumberStudies, row).Value = StatisticAllArray(row).ToString("0.000")
                Next
            End If

            .RowHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White

            For Each column As DataGridViewColumn In .Columns
                column.DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Regular)
            Next

            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

            For Each column As DataGridViewColumn In .Columns
                column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next

            .BorderStyle = BorderStyle.None
            .ScrollBars = ScrollBars.Both
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowDrop = False

            .Visible = True

        End With

    End Sub

    ''' <summary>
    ''' Plots each treatment's predicted survival probability on X against the measured survival
    ''' fraction on Y. Each measured value is survivors at a time point divided by survivors at time
    ''' 0. A dashed line of identity runs from 0 to 1 for comparison.
    ''' </summary>
    Public Sub DrawPredictedMeasuredChart(ByVal ActStudy As Study)
        ' Dritter Chart  

        With PredictedMeasuredChart
            .ChartAreas.Clear()
            .ChartAreas.Add("0")

            .Series.Clear()
            .Titles.Clear()
        End With

        With PredictedMeasuredChart
            .ChartAreas(0).AxisX.Minimum = 0
            .ChartAreas(0).AxisY.Minimum = 0
        End With

        PredictedMeasuredChart.ChartAreas(0).AxisX.Title = "Predicted Data"
        PredictedMeasuredChart.ChartAreas(0).AxisY.Title = "Measured Data"

        Dim myFont As New Font("Arial", 16)

        PredictedMeasuredChart.ChartAreas(0).AxisX.TitleFont = myFont

        PredictedMeasuredChart.ChartAreas(0).AxisY.TitleFont = myFont

        PredictedMeasuredChart.Titles.Add("Measured and Predicted Survival Probability")

        PredictedMeasuredChart.ChartAreas(0).AxisX.LabelStyle.Font = New Font("Thahoma", 12, FontStyle.Regular)

        PredictedMeasuredChart.ChartAreas(0).AxisY.LabelStyle.Font = New Font("Thahoma", 12, FontStyle.Regular)

        PredictedMeasuredChart.Titles(0).Font = New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold)


        ' Series indices 0 to NumberTreatments-1 correspond one-to-one to treatments, and the
        ' colour loop further down depends on this.
        For col = 0 To (ActStudy.NumberTreatments - 1)
            PredictedMeasuredChart.Series.Add(New Series("Conc" & col & "     " & ActStudy.ExtKonzData(0, col) & " (µg/L)"))
            PredictedMeasuredChart.Series(col).ChartType = SeriesChartType.Point
            PredictedMeasuredChart.Series(col).BorderWidth = 10
            PredictedMeasuredChart.Series(col).IsVisibleInLegend = True
            PredictedMeasuredChart.Series(col).MarkerStyle = DataVisualization.Charting.MarkerStyle.Square
            PredictedMeasuredChart.Series(col).MarkerSize = 8

            For row = 1 To (ActStudy.NumberTimePoints - 1)
                ' Time points with zero survivors are left out, as are intervals whose time does
                ' not increase. Row 0 is never plotted because it is the denominator.
                If ActStudy.SurvivalNumberData(row, col) > 0 Then
                    If ActStudy.MeasuredTime(row) - ActStudy.MeasuredTime(row - 1) > 0 Then
                        ' The prediction is looked up at 24 times the measured time, so a measured
                        ' time of 2.5 reads index CInt(60) = 60. The measured fraction, for
                        ' example 15 survivors out of 20 at start, gives 0.75.
                        PredictedMeasuredChart.Series(col).Points.AddXY(ActStudy.PredictedSurvivalProbability(CInt(24 * ActStudy.MeasuredTime(row)), 4, col), ActStudy.SurvivalNumberData(row, col) / ActStudy.SurvivalNumberData(0, col))
                    End If
                End If

            Next
        Next

        Dim LineOfIdentity As New Series("Line of Identity")
        Dim init As Double
        init = 0

        ' Accumulating 0.1 in floating point ends just below 1 after ten steps. The loop therefore
        ' adds 11 points, from 0 to about 0.9999999999999999, before init exceeds 1.
        Do
            LineOfIdentity.Points.AddXY(init, init)
            init = init + 0.1
        Loop Until init > 1
        PredictedMeasuredChart.Series.Add(LineOfIdentity)
        PredictedMeasuredChart.ChartAreas(0).AxisY.Maximum = 1
        PredictedMeasuredChart.ChartAreas(0).AxisX.Maximum = 1

        ' Copies colours from ResultChart by index, so the treatment colours match the main chart.
        ' ResultChart needs at least NumberTreatments series for this to work.
        For col = 0 To (ActStudy.NumberTreatments - 1)
            PredictedMeasuredChart.Series(col).Color = ResultChart.Series(col).Color
        Next

        LineOfIdentity.Color = Color.Black
        LineOfIdentity.BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dash

        LineOfIdentity.BorderWidth = 2
        LineOfIdentity.ChartType = SeriesChartType.Line

    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Draws the LC50 curve only when Calibration is set; otherwise the chart is cleared and only
    ''' its axes are set up. With CI2CheckBox checked, it adds dotted lower and upper bound series
    ''' that are hidden from the legend.
    ''' </summary>
    Public Sub DrawLCChart(ByVal ActStudy As Study)

        LCChart.ChartAreas.Clear()
        LCChart.ChartAreas.Add("0")
        LCChart.Series.Clear()
        LCChart.Titles.Clear()

        With LCChart
            .ChartAreas(0).AxisX.Minimum = 0
            .ChartAreas(0).AxisY.Minimum = 0
        End With

        LCChart.ChartAreas(0).AxisX.Title = "Time(d)"

        Dim myFont As New Font("Arial", 16)

        LCChart.ChartAreas(0).AxisX.TitleFont = myFont
        LCChart.ChartAreas(0).AxisY.TitleFont = myFont

        LCChart.ChartAreas(0).AxisX.LabelStyle.Font = New Font("Thahoma", 12, FontStyle.Regular)
        LCChart.ChartAreas(0).AxisY.LabelStyle.Font = New Font("Thahoma", 12, FontStyle.Regular)


        If Calibration Then

            LCChart.ChartAreas(0).AxisY.Title = "LC50 (" & ActStudy.CextUnit & ")"
            If CI2CheckBox.Checked Then
                LCChart.Titles.Add("Predicted LC50 in Time" & vbCrLf & _
                   "95% Intervals of Model Predictions from Sample of Posterior")
            Else
                LCChart.Titles.Add("Predicted LC50 in Time")
            End If

            LCChart.Titles(0).Font = New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold)

            LCChart.Series.Add(New Series("LC50"))
            LCChart.Series(0).ChartType = SeriesChartType.Spline
            LCChart.Series(0).BorderWidth = 3
            LCChart.Series(0).IsVisibleInLegend = True
            LCChart.Series(0).MarkerStyle = DataVisualization.Charting.MarkerStyle.None
            LCChart.Series(0).Color = Color.Black
            ' timeP steps by 1 from 24 up to 24 times the last measured time. A last time of 4
            ' gives 73 points from 24 to 96, and a last time below 1 gives none. X comes from
            ' PredictedSurvivalProbability(timeP, 0, 0) and Y from LCXVector at the same index.
            For timeP As Double = 24 To 24 * ActStudy.MeasuredTime(ActStudy.NumberTimePoints - 1)
                LCChart.Series(0).Points.AddXY(ActStudy.PredictedSurvivalProbability(CInt(timeP), 0, 0), LCXVector(CInt(timeP)))
            Next

            If CI2CheckBox.Checked Then
                LCChart.Series.Add(New Series("LC50 lb"))
                LCChart.Series.Add(New Series("LC50 ub"))
                ' Series 1 and 2 are the lower and upper bounds, and they share one style.
                For LC = 1 To 2
                    LCChart.Series(LC).ChartType = SeriesChartType.Line
                    LCChart.Series(LC).BorderWidth = 3
                    LCChart.Series(LC).IsVisibleInLegend = False
                    LCChart.Series(LC).MarkerStyle = DataVisualization.Charting.MarkerStyle.None
                    LCChart.Series(LC).Color = Color.Black
                    LCChart.Series(LC).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
                Next


                For timeP As Double = 24 To 24 * ActStudy.MeasuredTime(ActStudy.NumberTimePoints - 1)
                    ' The bounds use the same X values as the LC50 curve so the three lines line
                    ' up point for point.
                    LCChart.Series(1).Points.AddXY(ActStudy.PredictedSurvivalProbability(CInt(timeP), 0, 0), PostLCXLBVector(CInt(timeP)))
                    LCChart.Series(2).Points.AddXY(ActStudy.PredictedSurvivalProbability(CInt(timeP), 0, 0), PostLCXUBVector(CInt(timeP)))
                Next

            End If
        End If

    End Sub


    #Region "Chart aktualisieren"

    ''' <summary>
    ''' Resets the treatment colours to the defaults and redraws ResultChart for the study chosen in
    ''' StudyComboBox, which is 1-based in Studys. It uses the selected diagram number
    ''' (SelectedIndex + 1) and the study's last measured time, and CICheckBox decides whether
    ''' PostLBMatrix and PostUBMatrix bounds are included.
    ''' </summary>
    Private Sub DiagrammComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiagrammComboBox.SelectedIndexChanged
        PaintDefaultColors(Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments)
        ' Copying the defaults into ColorVector before DrawChart means the redraw starts from
        ' default colours for every treatment of this study.
        For ii As Integer = 0 To (Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1)
            ColorVector(ii) = DefaultColorVector(ii)
        Next
        DrawChart(ResultChart, Studys(StudyComboBox.SelectedIndex + 1).PredictedSurvivalProbability, DiagrammComboBox.SelectedIndex + 1, Studys(StudyComboBox.SelectedIndex + 1).NumberTreatments - 1, Studys(StudyComboBox.SelectedIndex + 1).MeasuredTime(Studys(StudyComboBox.SelectedIndex + 1).NumberTimePoints - 1), 24, DiagrammComboBox.Text, True, CICheckBox.Checked, PostLBMatrix, PostUBMatrix, StudyComboBox.SelectedIndex + 1)

    End Sub


    #End Region


    #Region "Chart und Tabelle speichern"

    ''' <summary>
    ''' Writes the whole ReportRTB text to the chosen .txt file and then opens that file through
    ''' OpenWithDesktopProgram using its full path. The default name depends on Calibration.
    ''' </summary>
    Private Sub ReportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportButton.Click
        'Datei speichern unter   
        Dim ReportSpeichernUnterDialog As New SaveFileDialog
        ReportSpeichernUnterDialog.Filter = "txt files (*.txt)|*.txt"

        If Calibration Then
            ReportSpeichernUnterDialog.FileName = "CalibrationReport.txt"
        Else
            ReportSpeichernUnterDialog.FileName = "ValidationReport.txt"
        End If

        If ReportSpeichernUnterDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Calibration Then
                File.WriteAllText(ReportSpeichernUnterDialog.FileName, ReportRTB.Text)
            Else
                File.WriteAllText(ReportSpeichernUnterDialog.FileName, ReportRTB.Text)
            End If
            ' The file is opened only after a successful save; cancelling the dialog writes and
            ' opens nothing.
            OpenWithDesktopProgram(Path.GetFullPath(ReportSpeichernUnterDialog.FileName))
        End If

    End Sub

    ''' <summary>
    ''' Saves ResultChart as a picture whose suggested name is the selected diagram name passed
    ''' through ReplaceSpaces.
    ''' </summary>
    Private Sub SpeichernToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernToolStripButton.Click
        'Datei speichern unter   
        Dim SpeichernUnterDialog As New SaveFileDialog
        SpeichernUnterDialog.Filter = "jpeg files (*.jpeg)|*.jpeg"
        SpeichernUnterDialog.FilterIndex = 2

        SpeichernUnterDialog.FileName = ReplaceSpaces(DiagrammComboBox.SelectedItem.ToString())

        If SpeichernUnterDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chart is first rendered as JPEG into memory, then reloaded as a Bitmap that
            ' writes the file. Both Using blocks release the stream and the bitmap even if saving
            ' fails.
            Using myStream As New MemoryStream()
                ResultChart.SaveImage(myStream, ChartImageFormat.Jpeg)

                Using myBitmap As New Bitmap(myStream)
                    myBitmap.Save(SpeichernUnterDialog.FileName)
                End Using
            End Using

            ' The folder is remembered only after a confirmed save.
            RememberMyLastPath = Path.GetDirectoryName(SpeichernUnterDialog.FileName)
        End If
    End Sub

    #End Region

End Class
