' Displays the results of a GUTS prediction in three tabs: a chart whose curve is picked in a
' combo box, a time course of LC50 values, and a text report. Inputs are read from the shared
' ResultMatrix and from controls on PredictionForm: the day count, the SD/IT radio buttons and the
' TK parameter grid. On load, column 4 of ResultMatrix's first set is copied into ContVector. If
' the LC50 box is checked, CalculatingLCx turns that vector into hourly LC50 values, which
' DrawLCChart then plots. CalculatingLCx and CalculateSafetyMargin both bisect a concentration
' interval, rerunning GUTS_SD or GUTS_IT until the sign of a target difference changes.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Public Class PredictionResultForm

    ''' <summary>
    ''' Sized when the form is constructed, from the day count already on PredictionForm, so that
    ''' count must be set before this form is created. It holds one element per hour from 0 to
    ''' days*24; for example, 4 days gives 97 elements.
    ''' </summary>
    Dim ContVector(CInt(PredictionForm.DaysComboBox.Text) * 24) As Double
    ''' <summary>
    ''' Replaced by the array CalculatingLCx returns, which has 24*Day+2 elements and is read by
    ''' DrawLCChart by hourly index.
    ''' </summary>
    Dim LCXVector(CInt(PredictionForm.DaysComboBox.Text) * 24) As Double

    Private Sub PredictionResultForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        DiagrammComboBox.Items.Clear()
        DiagrammComboBox.Items.Add("External Concentration Profile")
        DiagrammComboBox.Items.Add("Internal Concentration Profile")
        ' The third item depends on the chosen model. Item order matters because the selection
        ' handler plots column SelectedIndex+1, so items 0..3 map to columns 1..4.
        If PredictionForm.GUTS_SDRadioButton.Checked = True Then DiagrammComboBox.Items.Add("Hazard Function") Else DiagrammComboBox.Items.Add("Distribution Function")
        DiagrammComboBox.Items.Add("Survival Probability")

        ' Changing the index from -1 to 0 raises SelectedIndexChanged, which draws the first chart
        ' while the form loads.
        DiagrammComboBox.SelectedIndex = 0

        Me.TabControl1.TabPages(0).Text = "Chart"
        Me.TabControl1.TabPages(1).Text = "LC50"
        Me.TabControl1.TabPages(2).Text = "Report"

        ' Tab stops every 100 pixels line up the tab-separated columns of the report.
        Me.ReportRTB.SelectionTabs = New Integer() {100, 200, 300, 400, 500, 600, 700, 800, 900, 1000, 1100, 1200}
        ReportRTB.Text = WriteCalculationReport(24).ToString()
        ' SelectAll must follow the Text assignment so the monospaced font covers the whole report
        ' just written.
        ReportRTB.SelectAll()
        ReportRTB.SelectionFont = New Font("Courier New", 10, FontStyle.Regular)

        StudyNameTextBox.Text = PredictionForm.SubstanceTextBox.Text & " - " & PredictionForm.SpeciesTextBox.Text & " - " & PredictionForm.ReferenceTextBox.Text

        ' Copies hours 0 through days*24 inclusive; with 2 days that is indices 0..48.
        For i As Integer = 0 To CInt(PredictionForm.DaysComboBox.Text) * 24

            ContVector(i) = ResultMatrix(i, 4, 0)

        Next i

        If PredictionForm.LC50CheckBox.Checked = True Then
            ' The bisection's starting upper bound is 100 times ResultMatrix(1, 1, 1), and the
            ' target effect level is 50.
            LCXVector = CalculatingLCx(50, CInt(PredictionForm.DaysComboBox.Text), ContVector, 100 * ResultMatrix(1, 1, 1))
            DrawLCChart()
        End If

    End Sub
    ''' <summary>
    ''' Clears chart areas, series and titles first, so each call rebuilds the LC50 chart rather
    ''' than adding to it.
    ''' </summary>
    Public Sub DrawLCChart()

        LCChart.ChartAreas.Clear()
        LCChart.ChartAreas.Add("0")
        LCChart.Series.Clear()
        LCChart.Titles.Clear()
        With LCChart
            .ChartAreas(0).AxisX.Minimum = 0
            .ChartAreas(0).AxisY.Minimum = 0
        End With
        LCChart.ChartAreas(0).AxisX.Title = "Time(d)"
        LCChart.ChartAreas(0).AxisY.Title = "LC50 (µg/L)"

        Dim titleFont As New Font("Arial", 16)

        LCChart.ChartAreas(0).AxisX.TitleFont = titleFont
        LCChart.ChartAreas(0).AxisY.TitleFont = titleFont

        LCChart.Titles.Add("Predicted LC50 in Time")


        LCChart.ChartAreas(0).AxisX.LabelStyle.Font = New Font("Thahoma", 12, FontStyle.Regular)
        LCChart.ChartAreas(0).AxisY.LabelStyle.Font = New Font("Thahoma", 12, FontStyle.Regular)

        LCChart.Titles(0).Font = New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold)

        LCChart.Series.Add(New DataVisualization.Charting.Series("LC50"))
        LCChart.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Spline
        LCChart.Series(0).BorderWidth = 3
        LCChart.Series(0).IsVisibleInLegend = True
        LCChart.Series(0).MarkerStyle = DataVisualization.Charting.MarkerStyle.None
        LCChart.Series(0).Color = Color.Black

        ' Plotting starts at hour 24, so the first day is left out; with 3 days, hours 24..72 give
        ' 49 points. X values come from column 0 of ResultMatrix, and Y values are the hourly LCx
        ' results.
        For i As Integer = 24 To CInt(PredictionForm.DaysComboBox.Text) * 24

            LCChart.Series(0).Points.AddXY(ResultMatrix(i, 0, 0), LCXVector(i))

        Next i

    End Sub

    ''' <summary>
    ''' On every selection, the default colours are restored and the first two ColorVector entries
    ''' reset before redrawing. The column to plot is SelectedIndex+1, and the day argument is
    ''' DaysComboBox's SelectedIndex plus one.
    ''' </summary>
    Private Sub DiagrammComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DiagrammComboBox.SelectedIndexChanged

        PaintDefaultColors(2)
        For i As Integer = 0 To 1
            ColorVector(i) = DefaultColorVector(i)
        Next i
        DrawChart(ResultChart, ResultMatrix, DiagrammComboBox.SelectedIndex + 1, 1, PredictionForm.DaysComboBox.SelectedIndex + 1, 24, DiagrammComboBox.Text, False, False, ResultMatrix, ResultMatrix, 1)

    End Sub
    ''' <summary>
    ''' For each hour j from 1 to 24*Day, bisects between IntervallMatrix (starting at 0) and
    ''' LowerIntervallMatrix (starting at InitialGuess). Each step runs the chosen model at a
    ''' constant concentration and reads column 4 at row j. statistic.CalcLCx turns that value into
    ''' a signed difference, and a sign change shows which half holds the root. Elements 0 and
    ''' 24*Day+1 of the result are never written and stay 0.
    ''' </summary>
    Public Function CalculatingLCx(Xval As Integer, Day As Integer, ControlVector() As Double, InitialGuess As Double) As Double()

        Dim MaxLoop As Integer = 100
        Dim LCx(24 * Day + 1) As Double
        Dim statistic As Statisics
        Dim IntervallMatrix(1, 1) As Double
        Dim LowerIntervallMatrix(1, 1) As Double
        Dim UpperIntervallMatrix(1, 1) As Double
        Dim Mittelwert(1) As Double
        ' Each model run replaces this array. Only element (j, 4, 1) is read, so the model must
        ' return at least j rows.
        Dim SimulationMatrix(24 * Day + 1, 4, 1) As Double
        Dim ChangeLC50 As Double = 0.5
        Dim LC501 As Double = 0
        Dim LC502 As Double = 0

        statistic = New Statisics(ControlVector, ControlVector, 24 * Day)

        ' Column 1 is the concentration. Rows 0 and 1 are paired with the two time points in
        ' Mittelwert, so equal values in both rows mean a constant exposure for the whole run.
        LowerIntervallMatrix(0, 1) = InitialGuess
        LowerIntervallMatrix(1, 1) = LowerIntervallMatrix(0, 1)

        Mittelwert(0) = 0
        ' Time points 0 and Day span the simulated period for every run below.
        Mittelwert(1) = Day

        Dim Index As Integer = 1

        For j As Integer = 1 To 24 * Day

            ' Index is the run length in days. It starts at 1, rises at each multiple of 24 and is
            ' capped at Day. With Day = 2, hours 1..23 use 1 and hours 24..48 use 2, since the cap
            ' stops 48 from raising it to 3.
            If j Mod 24 = 0 Then Index = Index + 1
            If Index > Day Then Index = Day
            ' From the second hour on, the upper bound restarts at the previous hour's result, so
            ' each search begins near the last answer.
            If j > 1 Then
                For k As Integer = 0 To 1
                    LowerIntervallMatrix(k, 1) = LCx(j - 1)
                Next k
            End If
            For M = 1 To MaxLoop
                ' On the first pass the lower bound is 0 and ChangeLC50 is the fixed positive 0.5,
                ' so the bracket test only checks whether LC501 is positive. On later passes,
                ' ChangeLC50 is the signed difference at the current lower bound.
                If M = 1 Then
                    ChangeLC50 = 0.5
                    For kn = 0 To 1
                        IntervallMatrix(kn, 1) = 0
                    Next kn
                Else
                    If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                        Dim KalibrierMitGutsSD As New GUTS_SD(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, PredictionForm.TKDataGrid.Item(2, 0).Value, PredictionForm.TKDataGrid.Item(2, 1).Value, PredictionForm.TKDataGrid.Item(2, 2).Value, PredictionForm.TKDataGrid.Item(2, 3).Value, PredictionForm.TKDataGrid.Item(2, 8).Value, PredictionForm.ReferenceTextBox.Text)
                        SimulationMatrix = KalibrierMitGutsSD.Run(1 / 24, Index, 1, Mittelwert, IntervallMatrix, True, 0.1, 0.001, 1)
                    Else
                        Dim KalibrierMitGutsIT As New GUTS_IT(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, PredictionForm.TKDataGrid.Item(2, 4).Value, PredictionForm.TKDataGrid.Item(2, 5).Value, PredictionForm.TKDataGrid.Item(2, 6).Value, PredictionForm.TKDataGrid.Item(2, 7).Value, PredictionForm.TKDataGrid.Item(2, 8).Value, PredictionForm.ReferenceTextBox.Text)
                        SimulationMatrix = KalibrierMitGutsIT.Run(1 / 24, Index, 1, Mittelwert, IntervallMatrix, True, 0.1, 0.001, 1)
                    End If
                    ' Reads the model output at this hour's row j against the control value for
                    ' the same hour.
                    ChangeLC50 = statistic.CalcLCx(ControlVector(j), SimulationMatrix(j, 4, 1), Xval)
                End If
                If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                    Dim KalibrierMitGutsSD As New GUTS_SD(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, PredictionForm.TKDataGrid.Item(2, 0).Value, PredictionForm.TKDataGrid.Item(2, 1).Value, PredictionForm.TKDataGrid.Item(2, 2).Value, PredictionForm.TKDataGrid.Item(2, 3).Value, PredictionForm.TKDataGrid.Item(2, 8).Value, PredictionForm.ReferenceTextBox.Text)
                    SimulationMatrix = KalibrierMitGutsSD.Run(1 / 24, Index, 1, Mittelwert, LowerIntervallMatrix, True, 0.1, 0.001, 1)
                Else
                    Dim KalibrierMitGutsIT As New GUTS_IT(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, PredictionForm.TKDataGrid.Item(2, 4).Value, PredictionForm.TKDataGrid.Item(2, 5).Value, PredictionForm.TKDataGrid.Item(2, 6).Value, PredictionForm.TKDataGrid.Item(2, 7).Value, PredictionForm.TKDataGrid.Item(2, 8).Value, PredictionForm.ReferenceTextBox.Text)
                    SimulationMatrix = KalibrierMitGutsIT.Run(1 / 24, Index, 1, Mittelwert, LowerIntervallMatrix, True, 0.1, 0.001, 1)
                End If
                LC501 = statistic.CalcLCx(ControlVector(j), SimulationMatrix(j, 4, 1), Xval)
                ' If the upper bound's difference has the same sign as the lower bound's, no root
                ' lies between them. The upper bound is then taken as this hour's value, and
                ' setting M to MaxLoop ends the search.
                If ChangeLC50 * LC501 > 0 Then
                    LCx(j) = LowerIntervallMatrix(0, 1)
                    M = MaxLoop
                Else
                    ' Midpoint of both rows. For example, bounds 0 and 8 give 4, which is stored
                    ' as the provisional LCx(j).
                    For k = 0 To 1
                        UpperIntervallMatrix(k, 1) = (IntervallMatrix(k, 1) + LowerIntervallMatrix(k, 1)) / 2
                    Next k
                    LCx(j) = UpperIntervallMatrix(0, 1)
                    If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                        Dim KalibrierMitGutsSD As New GUTS_SD(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, PredictionForm.TKDataGrid.Item(2, 0).Value, PredictionForm.TKDataGrid.Item(2, 1).Value, PredictionForm.TKDataGrid.Item(2, 2).Value, PredictionForm.TKDataGrid.Item(2, 3).Value, PredictionForm.TKDataGrid.Item(2, 8).Value, PredictionForm.ReferenceTextBox.Text)
                        SimulationMatrix = KalibrierMitGutsSD.Run(1 / 24, Index, 1, Mittelwert, UpperIntervallMatrix, True, 0.1, 0.001, 1)
                    Else
                        Dim KalibrierMitGutsIT As New GUTS_IT(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, PredictionForm.TKDataGrid.Item(2, 4).Value, PredictionForm.TKDataGrid.Item(2, 5).Value, PredictionForm.TKDataGrid.Item(2, 6).Value, PredictionForm.TKDataGrid.Item(2, 7).Value, PredictionForm.TKDataGrid.Item(2, 8).Value, PredictionForm.ReferenceTextBox.Text)
                        SimulationMatrix = KalibrierMitGutsIT.Run(1 / 24, Index, 1, Mittelwert, UpperIntervallMatrix, True, 0.1, 0.001, 1)
                    End If
                    LC502 = statistic.CalcLCx(ControlVector(j), SimulationMatrix(j, 4, 1), Xval)
                    ' If the midpoint's sign differs from the lower bound's, the root lies below
                    ' the midpoint, so the upper bound moves down to it. With bounds 0 and 8, the
                    ' next midpoint is 2.
                    If ChangeLC50 * LC502 < 0 Then
                        For k = 0 To 1
                            LowerIntervallMatrix(k, 1) = UpperIntervallMatrix(k, 1)
                        Next k
                    End If
                    ' If the midpoint's sign differs from the upper bound's, the root lies above
                    ' it, so the lower bound moves up to the midpoint.
                    If LC501 * LC502 < 0 Then
                        For k = 0 To 1
                            IntervallMatrix(k, 1) = UpperIntervallMatrix(k, 1)
                        Next k
                    End If
                    ' The search stops when the difference is within 0.001 of zero, or when the
                    ' bracket is narrower than 0.0001. Each pass costs up to three model runs.
                    If Math.Abs(LC502) < 0.001 Then M = MaxLoop
                    If LowerIntervallMatrix(0, 1) - IntervallMatrix(0, 1) < 0.0001 Then M = MaxLoop
                End If
            Next M
        Next j
        Return LCx
    End Function

    Private Sub ReportButton_Click(sender As Object, e As EventArgs) Handles ReportButton.Click

        Dim SaveReportFileDialog As New SaveFileDialog
        'We are looking for a text file
        SaveReportFileDialog.Filter = "txt files (*.txt)|*.txt"
        'Pre-defined filename
        SaveReportFileDialog.FileName = "PredictionReport.txt"
        'Open the action Save
        If SaveReportFileDialog.ShowDialog = DialogResult.OK Then
            ' This writes the report generated with the same argument as the Report tab text. The
            ' Using block closes the file before it is opened with its default program.
            Using ReportWriter As New StreamWriter(SaveReportFileDialog.FileName)
                ReportWriter.Write(WriteCalculationReport(24))
            End Using
            ' Called after the Using block, with the full path of the written report.
            OpenWithDesktopProgram(Path.GetFullPath(SaveReportFileDialog.FileName))
        End If
    End Sub

    Private Sub SpeichernToolStripButton_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripButton.Click

        'Create the SaveFileDialog Object
        Dim SaveFileDialog As New SaveFileDialog
        'We only want to Save .jpegs
        SaveFileDialog.Filter = "jpeg files (*.jpeg)|*.jpeg"
        'The second filter index
        SaveFileDialog.FilterIndex = 2
        'Set the filename
        SaveFileDialog.FileName = ReplaceSpaces(DiagrammComboBox.SelectedItem.ToString())
        'Open the action Save
        If SaveFileDialog.ShowDialog = DialogResult.OK Then
            ' The chart is rendered as JPEG into memory and loaded as a Bitmap. The Bitmap is
            ' disposed inside the stream's Using block because a Bitmap made from a stream needs
            ' that stream while it is in use.
            Using SaveImageFile As New MemoryStream()
                ResultChart.SaveImage(SaveImageFile, DataVisualization.Charting.ChartImageFormat.Jpeg)
                'SaveImage to fileName
                Using SaveImageBitmap As New System.Drawing.Bitmap(SaveImageFile)
                    ' Save with only a path keeps the image's raw format, which is the JPEG it was
                    ' loaded from.
                    SaveImageBitmap.Save(SaveFileDialog.FileName)
                End Using
            End Using
            ' Stored so the Save-all dialog opens in the same folder.
            RememberMyLastPath = Path.GetDirectoryName(SaveFileDialog.FileName)
        End If

    End Sub

    ''' <summary>
    ''' Selects each combo item in turn, and each change raises SelectedIndexChanged, which redraws
    ''' ResultChart before it is saved. With four items, this writes four JPEGs named from the item
    ''' texts, plus PredictionReport.txt and LC50.jpeg, then restores the original selection.
    ''' </summary>
    Private Sub SaveAllToolStripButton1_Click(sender As Object, e As EventArgs) Handles SaveAllToolStripButton1.Click

        Dim SaveAllFileDialog As New FolderBrowserDialog
        Dim SaveAllfileName As String = ""
        Dim CurrentIndex As Integer

        SaveAllFileDialog.SelectedPath = RememberMyLastPath
        CurrentIndex = DiagrammComboBox.SelectedIndex
        If SaveAllFileDialog.ShowDialog = DialogResult.OK Then
            For i As Integer = 0 To DiagrammComboBox.Items.Count - 1
                DiagrammComboBox.SelectedIndex = i
                SaveAllfileName = SaveAllFileDialog.SelectedPath & "\" & ReplaceSpaces(DiagrammComboBox.SelectedItem.ToString()) & ".jpeg"
                SaveChart(ResultChart, SaveAllfileName)
            Next
            SaveAllfileName = SaveAllFileDialog.SelectedPath & "\PredictionReport.txt"
            ' Saves the text currently shown in the Report tab.
            File.WriteAllText(SaveAllfileName, ReportRTB.Text)
            SaveAllfileName = SaveAllFileDialog.SelectedPath & "\LC50.jpeg"
            SaveChart(LCChart, SaveAllfileName)
            RememberMyLastPath = SaveAllFileDialog.SelectedPath
            DiagrammComboBox.SelectedIndex = CurrentIndex
        End If

    End Sub

    Private Sub DruckenToolStripButton_Click(sender As Object, e As EventArgs) Handles DruckenToolStripButton.Click

        ' Set before the dialog opens, so every printed page of this document uses landscape.
        PrintDocument1.DefaultPageSettings.Landscape = True
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If

    End Sub

    Private Sub KopierenToolStripButton_Click(sender As Object, e As EventArgs) Handles KopierenToolStripButton.Click

        ' What is copied depends on the open tab: 0 copies the result chart, 1 the LC50 chart, and
        ' 2 the report as plain text.
        If Me.TabControl1.SelectedIndex = 0 Then CopyChart(ResultChart)
        If Me.TabControl1.SelectedIndex = 1 Then CopyChart(LCChart)
        If Me.TabControl1.SelectedIndex = 2 Then Clipboard.SetText(ReportRTB.Text)

    End Sub

    ''' <summary>
    ''' Only ResultChart is printed, at the page origin, and HasMorePages stays False, so the job is
    ''' one page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        PrintChart(ResultChart, e)

    End Sub

    Private Sub AbbrechenButton_Click(sender As Object, e As EventArgs) Handles AbbrechenButton.Click

        ' Closing this form and showing PredictionForm returns the user to the input form.
        Me.Close()
        PredictionForm.Show()

    End Sub

    ''' <summary>
    ''' Gathers column 2 of every TK grid row into AllParameter, using the layout the model
    ''' constructors read: rows 0 to 3 for GUTS_SD, rows 4 to 7 for GUTS_IT, and row 8 for both. The
    ''' resulting factor is shown to three decimals.
    ''' </summary>
    Private Sub SaftyMarginButton_Click(sender As Object, e As EventArgs) Handles SaftyMarginButton.Click

        Dim OptimiseTK As Integer = 1
        Dim Modelparameter(OptimiseTK) As Double
        Dim AllParameter(PredictionForm.TKDataGrid.RowCount - 1) As Double

        For i As Integer = 0 To PredictionForm.TKDataGrid.RowCount - 1

            AllParameter(i) = PredictionForm.TKDataGrid.Item(2, i).Value

        Next i

        ' With the dominant-rate option checked, the second parameter of the chosen model is set
        ' equal to the first: index 1 from 0 for SD, index 5 from 4 for IT.
        If PredictionForm.DominantRateCheckBox.Checked = True Then


            If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                AllParameter(1) = AllParameter(0)
            Else
                AllParameter(5) = AllParameter(4)
            End If

        End If

        Modelparameter = CalculateSafetyMargin(AllParameter)
        FactorLabel.Text = " A factor of " & Modelparameter(1).ToString("0.000")
        FactorLabel.Visible = True

    End Sub

    ''' <summary>
    ''' Bisects for the factor applied to PredictionForm.extConcMatrix at which column 4 at the last
    ''' hour equals nTheta. Each pass runs the model at both ends and at the midpoint, logs the
    ''' tried factors in LogLikelihood, and narrows the bracket by sign. It then takes the 5% and
    ''' 95% quantiles of the logged factors, redraws the chart from the last run and returns mu.
    ''' </summary>
    Function CalculateSafetyMargin(ByVal Modelparameter() As Double) As Double()

        ' For example, EffTextbox = 50 gives nTheta = 0.5. CInt raises an exception if the box
        ' does not hold a number.
        Dim nTheta As Double = (100 - CInt(EffTextbox.Text)) / 100
        ' Only index 1 of each array is used; index 0 is left unused.
        Dim OptimiseTK As Integer = 1
        Dim C0(OptimiseTK) As Double

        Dim C01(OptimiseTK) As Double
        Dim C02(OptimiseTK) As Double
        Dim IndexVector(OptimiseTK) As Double
        Dim MaxLoop As Integer = 10000
        Dim mu(OptimiseTK) As Double
        Dim LogLikelihood(OptimiseTK, MaxLoop) As Double
        Dim days As Integer = CInt(PredictionForm.DaysComboBox.Text)
        Dim ExtConz(24 * days + 1, OptimiseTK) As Double
        Dim SimulationMatrix(24 * days + 1, 4, OptimiseTK) As Double
        Dim IntConz(24 * days + 1, OptimiseTK) As Double
        Dim IntConzPlus(24 * days + 1, OptimiseTK) As Double
        Dim IntConzMinus(24 * days + 1, OptimiseTK) As Double
        Dim betrag1i(OptimiseTK) As Double
        Dim betrag0i(OptimiseTK) As Double
        Dim betrag2i(OptimiseTK) As Double
        Dim IndexI(OptimiseTK) As Integer
        Dim Maximum As Integer
        Dim k As Integer = 0
        Dim QuantilMatrix() As Double
        Dim Quantil1(OptimiseTK) As Double
        Dim Quantil2(OptimiseTK) As Double


        For i As Integer = 1 To OptimiseTK

            ' If the current end value, for example row 96 for 4 days, is already below nTheta,
            ' the factor is bracketed by 0 and 1. Otherwise it is bracketed by 1 and 100 times the
            ' grid parameter of the chosen model.
            If ResultMatrix(24 * days, 4, i) - nTheta < 0 Then
                C01(i) = 0
                C02(i) = 1
            Else
                C01(i) = 1
                If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                    C02(i) = PredictionForm.TKDataGrid.Item(2, 3).Value * 100
                Else
                    C02(i) = PredictionForm.TKDataGrid.Item(2, 6).Value * 100
                End If
            End If
        Next i

        ' The exposure rows belong to the time points in time, which every run below is given.
        For i As Integer = 0 To 24 * days
            For j As Integer = 1 To OptimiseTK
                ExtConz(i, j) = PredictionForm.extConcMatrix(i, j)
            Next j
        Next i

        ' Every pass builds exposure by multiplying the external concentrations by a factor, then
        ' runs the model with the shared time and LinInt values.
        For n As Integer = 1 To MaxLoop

            For i As Integer = 1 To OptimiseTK
                mu(i) = C01(i)
                For j As Integer = 0 To 24 * days
                    IntConz(j, i) = mu(i) * ExtConz(j, i)
                Next j
            Next i

            If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                Dim KalibrierMitGutsSD As New GUTS_SD(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, Modelparameter(0), Modelparameter(1), Modelparameter(2), Modelparameter(3), Modelparameter(8), PredictionForm.ReferenceTextBox.Text)
                SimulationMatrix = KalibrierMitGutsSD.Run(1 / 24, days, OptimiseTK, time, IntConz, LinInt, 0.1, 0.001, 1)
            Else
                Dim KalibrierMitGutsIT As New GUTS_IT(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, Modelparameter(4), Modelparameter(5), Modelparameter(6), Modelparameter(7), Modelparameter(8), PredictionForm.ReferenceTextBox.Text)
                SimulationMatrix = KalibrierMitGutsIT.Run(1 / 24, days, OptimiseTK, time, IntConz, LinInt, 0.1, 0.001, 1)
            End If

            For i As Integer = 1 To OptimiseTK
                ' Signed distance of the end value from nTheta at the lower factor C01.
                betrag1i(i) = SimulationMatrix(24 * days, 4, i) - nTheta
            Next i

            For i As Integer = 1 To OptimiseTK
                mu(i) = C02(i)
                For j As Integer = 0 To 24 * days
                    IntConzPlus(j, i) = mu(i) * ExtConz(j, i)
                Next j
            Next i

            If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                Dim KalibrierMitGutsSD As New GUTS_SD(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, Modelparameter(0), Modelparameter(1), Modelparameter(2), Modelparameter(3), Modelparameter(8), PredictionForm.ReferenceTextBox.Text)
                SimulationMatrix = KalibrierMitGutsSD.Run(1 / 24, days, OptimiseTK, time, IntConzPlus, LinInt, 0.1, 0.001, 1)
            Else
                Dim KalibrierMitGutsIT As New GUTS_IT(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, Modelparameter(4), Modelparameter(5), Modelparameter(6), Modelparameter(7), Modelparameter(8), PredictionForm.ReferenceTextBox.Text)
                SimulationMatrix = KalibrierMitGutsIT.Run(1 / 24, days, OptimiseTK, time, IntConzPlus, LinInt, 0.1, 0.001, 1)
            End If

            For i As Integer = 1 To OptimiseTK
                betrag2i(i) = SimulationMatrix(24 * days, 4, i) - nTheta
            Next i

            For i As Integer = 1 To OptimiseTK
                ' If both ends give the same sign there is no root between them, so only C01 is
                ' logged and no midpoint is set.
                If betrag1i(i) * betrag2i(i) > 0 Then
                    IndexI(i) = 1
                    LogLikelihood(i, CInt(IndexVector(i))) = C01(i)
                    IndexVector(i) = IndexVector(i) + 1
                    i += 1
                Else
                    ' Midpoint factor; for example, bounds 1 and 20 give 10.5, which is logged and
                    ' applied to the exposure for the third run.
                    C0(i) = (C01(i) + C02(i)) / 2
                    mu(i) = C0(i)
                    For j As Integer = 0 To 24 * days
                        IntConzMinus(j, i) = mu(i) * ExtConz(j, i)
                    Next j
                    LogLikelihood(i, CInt(IndexVector(i))) = C0(i)
                    IndexVector(i) = IndexVector(i) + 1
                End If
            Next i

            If PredictionForm.GUTS_SDRadioButton.Checked = True Then
                Dim KalibrierMitGutsSD As New GUTS_SD(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, Modelparameter(0), Modelparameter(1), Modelparameter(2), Modelparameter(3), Modelparameter(8), PredictionForm.ReferenceTextBox.Text)
                SimulationMatrix = KalibrierMitGutsSD.Run(1 / 24, days, OptimiseTK, time, IntConzMinus, LinInt, 0.1, 0.001, 1)
            Else
                Dim KalibrierMitGutsIT As New GUTS_IT(PredictionForm.SubstanceTextBox.Text, PredictionForm.SpeciesTextBox.Text, Modelparameter(4), Modelparameter(5), Modelparameter(6), Modelparameter(7), Modelparameter(8), PredictionForm.ReferenceTextBox.Text)
                SimulationMatrix = KalibrierMitGutsIT.Run(1 / 24, days, OptimiseTK, time, IntConzMinus, LinInt, 0.1, 0.001, 1)
            End If

            For i As Integer = 1 To OptimiseTK
                betrag0i(i) = SimulationMatrix(24 * days, 4, i) - nTheta
            Next i

            For i As Integer = 1 To OptimiseTK
                ' A sign change between C01 and the midpoint moves the upper bound down; a change
                ' between C02 and the midpoint moves the lower bound up.
                If betrag1i(i) * betrag0i(i) < 0 Then C02(i) = C0(i)
                If betrag2i(i) * betrag0i(i) < 0 Then C01(i) = C0(i)
            Next i

            For i As Integer = 1 To OptimiseTK
                ' A factor is marked done when its end value is within 0.001 of nTheta, or when
                ' its bracket is narrower than 0.0001.
                If Math.Abs(betrag0i(i)) < 0.001 Then
                    IndexI(i) = 1
                End If
                If C02(i) - C01(i) < 0.0001 Then
                    IndexI(i) = 1
                End If

            Next i

            For i As Integer = 1 To OptimiseTK

                k += IndexI(i)

            Next i

            ' Setting n to MaxLoop ends the loop once k reaches the number of optimised factors.
            If k = OptimiseTK Then n = MaxLoop

        Next n

        Maximum = 0
        ' The largest count in IndexVector sizes QuantilMatrix, so it can hold every logged factor
        ' of any entry.
        Maximum = CInt(BerechneMaximum(IndexVector, OptimiseTK))
        ReDim QuantilMatrix(Maximum)

        For i = 1 To OptimiseTK
            For j As Integer = 1 To CInt(IndexVector(i))
                ' Copies the factors logged for entry i into positions 0 to count-1 before the
                ' quantiles are taken.
                QuantilMatrix(j - 1) = LogLikelihood(i, j - 1)
            Next j
            Quantil1(i) = BerechneInterpoliertesQuantil(QuantilMatrix, CInt(IndexVector(i)), 0.05)
            Quantil2(i) = BerechneInterpoliertesQuantil(QuantilMatrix, CInt(IndexVector(i)), 0.95)
        Next i

        ' Redraws ResultChart from the last simulation run rather than from ResultMatrix.
        DrawChart(ResultChart, SimulationMatrix, DiagrammComboBox.SelectedIndex + 1, 1, PredictionForm.DaysComboBox.SelectedIndex + 1, 24, DiagrammComboBox.Text, False, False, SimulationMatrix, SimulationMatrix, 1)

        ' mu holds the last factor set in the loop: C02 in the no-bracket case, otherwise the
        ' midpoint C0.
        Return mu
    End Function

    Private Sub SensitvityButton_Click(sender As Object, e As EventArgs) Handles SensitvityButton.Click

        ' Passing Me makes this form the owner of the sensitivity form.
        SensitivityForm.Show(Me)
    End Sub

    Private Sub LCButton_Click(sender As Object, e As EventArgs) Handles LCButton.Click

        LCCalculator.Show()

    End Sub
End Class
