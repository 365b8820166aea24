' Sets up the result window when it loads and provides an hour-by-hour bisection search for LCx
' exposure values. The load handler fills the chart and study selectors and builds the calibration
' or validation report for each study into CaliValiForm.ReportTextBox. It then draws the
' predicted-measured chart for the first study and, after a calibration, copies the fitted
' parameters into Module1.Startwerte. CalculatingLCx later reads those parameters to build a
' GUTS_SD or GUTS_IT model, chosen by the same radio button that labels the fourth chart entry.
Imports System.Data.Sqlite
Imports Microsoft.SolverFoundation.Solvers
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math

Partial Public Class ResultForm
    Inherits System.Windows.Forms.Form

    Private Sub ResultForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim k As Integer

        DiagrammComboBox.Items.Clear()
        DiagrammComboBox.Items.Add("External Concentration Profile")
        DiagrammComboBox.Items.Add("Internal Concentration Profile")
        ' The fourth chart entry's label follows the model type selected on CaliValiForm.
        If CaliValiForm.GUTS_SDRadioButton.Checked Then
            DiagrammComboBox.Items.Add("Hazard Function")
        Else
            DiagrammComboBox.Items.Add("Distribution Function")
        End If
        DiagrammComboBox.Items.Add("Survival Probability")
        For i = 1 To NumberStudies Step 1
            StudyComboBox.Items.Add("Study " & CStr(i))
        Next
        ' The study selector is only shown when there is more than one study to choose from.
        If NumberStudies > 1 Then
            StudyComboBox.Visible = True
        End If
        StudyComboBox.SelectedIndex = 0
        DiagrammComboBox.SelectedIndex = 0
        TabControl1.TabPages(0).Text = "Chart"
        TabControl1.TabPages(1).Text = "Predicted-Measured Chart"
        TabControl1.TabPages(2).Text = "Statistics"
        TabControl1.TabPages(3).Text = "Report"
        TabControl1.TabPages(4).Text = "LC50"
        ' Twelve evenly spaced tab stops, 100 pixels apart, for the report's tab-separated
        ' columns.
        ReportRTB.SelectionTabs = {100, 200, 300, 400, 500, 600, 700, 800, 900, 1000, 1100, 1200}
        ' The first argument to WriteCaliValiReport is 0 for calibration and 1 for validation; the
        ' second is 1 for the first format entry and 24 otherwise. Each report is prepended, so
        ' with two studies the text reads study 2, then study 1, then whatever the box already
        ' held.
        If CaliValiForm.FormatComboBox.SelectedIndex = 0 Then
            If Calibration Then
                For i = 1 To NumberStudies Step 1
                    CaliValiForm.ReportTextBox.Text = WriteCaliValiReport(0, 1, i).ToString() & CaliValiForm.ReportTextBox.Text
                Next
            Else
                For i = 1 To NumberStudies Step 1
                    CaliValiForm.ReportTextBox.Text = WriteCaliValiReport(1, 1, i).ToString() & CaliValiForm.ReportTextBox.Text
                Next
            End If
        Else
            If Calibration Then
                For i = 1 To NumberStudies Step 1
                    CaliValiForm.ReportTextBox.Text = WriteCaliValiReport(0, 24, i).ToString() & CaliValiForm.ReportTextBox.Text
                Next
            Else
                For i = 1 To NumberStudies Step 1
                    CaliValiForm.ReportTextBox.Text = WriteCaliValiReport(1, 24, i).ToString() & CaliValiForm.ReportTextBox.Text
                Next
            End If
        End If
        ReportRTB.Text = CaliValiForm.ReportTextBox.Text
        ' Studys is indexed from 1, so this is the first study.
        DrawPredictedMeasuredChart(Studys(1))
        SDataComboBox.SelectedIndex = 0
        StudyNameTextBox.Text = Studys(1).Name
        ' calisol elements 2 through 10 become Module1.Startwerte 0 through 8. CalculatingLCx
        ' reads indices 0 to 3 for GUTS_SD, 4 to 7 for GUTS_IT, and 8 for both.
        If Calibration Then
            For k = 0 To 8 Step 1
                Startwerte(k) = calisol(k + 2)
            Next
        End If
        ' The confidence-interval, insert, fitting and LC50 controls are only offered after a
        ' calibration.
        CIGroupBox.Visible = Calibration
        InsertButton.Visible = Calibration
        CIButton.Visible = Calibration
        FittingLLCheckbox.Visible = Calibration
        LC50CheckBox.Visible = Calibration
        CIModelPredCheckBox.Visible = Calibration
        ' The font is applied after the text is loaded, so the whole report uses a fixed-width
        ' face.
        ReportRTB.SelectAll()
        ReportRTB.SelectionFont = New Drawing.Font("Courier New", 10, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' For each hour k up to 24*Day, bisects on the exposure value until CalcLCx, comparing
    ''' ControlVector(k) with the model output at hour k for level Xval, changes sign inside a
    ''' two-ended bracket. The hourly results are returned in elements 1 through 24*Day, and element
    ''' 0 stays 0.
    ''' </summary>
    Public Function CalculatingLCx(actStudy As Study, Xval As Integer, Day As Integer, ControlVector() As Double, InitialGuess As Double) As Double()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim d As Double
        Dim m As Integer
        Dim NZvorher As Double
        Dim NZnachher As Double
        Dim Statisticscontrol As Statisics
        Dim solvec1() As Double
        ' This local Startwerte shadows the module array, which is why model parameters below are
        ' read through Module1.Startwerte. Only column 1 of these 2x2 arrays is used, and rows 0
        ' and 1 are always set together to the same value.
        Dim Startwerte(1, 1) As Double
        Dim Startvorher(1, 1) As Double
        Dim Startnachher(1, 1) As Double
        Dim solvecB(1) As Double
        Dim output(24 * Day + 1, 4, 1) As Double 'model calculation output
        Dim zaehler As Integer
        Dim maxiterationen As Integer

        ReDim solvec1(24 * Day + 1)

        maxiterationen = 100

        'set start value

        d = 0.5
        NZnachher = 0.0
        NZvorher = 0.0

        Statisticscontrol = New Statisics(ControlVector, ControlVector, 24 * Day)

        'Initial range
        Startvorher(0, 1) = InitialGuess
        Startvorher(1, 1) = Startvorher(0, 1)

        solvecB(0) = 0.0
        solvecB(1) = Day

        'start survival calc
        zaehler = 1
        ' zaehler counts days, capped at Day. With Day = 2, hours 1 to 23 use 1 and hours 24 to 47
        ' use 2; hour 48 would reach 3 but is held at 2.
        For k = 1 To 24 * Day Step 1
            If k Mod 24 = 0 Then
                zaehler = zaehler + 1
            End If

            If zaehler > Day Then
                zaehler = Day
            End If

            ' After the first hour, the Startvorher end restarts from the previous hour's result
            ' instead of InitialGuess.
            If k > 1 Then
                For i = 0 To 1 Step 1
                    Startvorher(i, 1) = solvec1(k - 1)
                Next
            End If

            ' Setting m to maxiterationen ends this loop after the current pass, because Next then
            ' moves m past the limit.
            For m = 1 To maxiterationen Step 1
                'calculate control LCx value
                If m = 1 Then
                    d = 0.5
                    For j = 0 To 1 Step 1
                        Startnachher(j, 1) = 0.0
                    Next
                Else
                    If CaliValiForm.GUTS_SDRadioButton.Checked Then
                        Dim control As GUTS_SD
                        control = New GUTS_SD("", actStudy.Species, Module1.Startwerte(0), Module1.Startwerte(1), Module1.Startwerte(2), Module1.Startwerte(3), Module1.Startwerte(8), actStudy.FileName)
                        output = control.Run(1 / 24, zaehler, 1, solvecB, Startnachher, True, 0.1, 0.001, 1)
                    Else
                        Dim control As GUTS_IT
                        control = New GUTS_IT("", actStudy.Species, Module1.Startwerte(4), Module1.Startwerte(5), Module1.Startwerte(6), Module1.Startwerte(7), Module1.Startwerte(8), actStudy.FileName)
                        output = control.Run(1 / 24, zaehler, 1, solvecB, Startnachher, True, 0.1, 0.001, 1)
                    End If
                    d = Statisticscontrol.CalcLCx(ControlVector(k), output(k, 4, 1), Xval)
                End If

                'model calc with starting values
                If CaliValiForm.GUTS_SDRadioButton.Checked Then
                    Dim model As GUTS_SD
                    model = New GUTS_SD("", actStudy.Species, Module1.Startwerte(0), Module1.Startwerte(1), Module1.Startwerte(2), Module1.Startwerte(3), Module1.Startwerte(8), actStudy.FileName)
                    output = model.Run(1 / 24, zaehler, 1, solvecB, Startvorher, True, 0.1, 0.001, 1)
                Else
                    Dim model As GUTS_IT
                    model = New GUTS_IT("", actStudy.Species, Module1.Startwerte(4), Module1.Startwerte(5), Module1.Startwerte(6), Module1.Startwerte(7), Module1.Startwerte(8), actStudy.FileName)
                    output = model.Run(1 / 24, zaehler, 1, solvecB, Startvorher, True, 0.1, 0.001, 1)
                End If
                NZvorher = Statisticscontrol.CalcLCx(ControlVector(k), output(k, 4, 1), Xval)

                ' Matching signs at both ends means no crossing lies between them, so the
                ' Startvorher end is taken as the hour's value and the search stops.
                If d * NZvorher > 0.0 Then
                    solvec1(k) = Startvorher(0, 1)
                    m = maxiterationen
                Else
                    'calculate lower and upper bounds for search
                    For i = 0 To 1 Step 1
                        ' This is the bracket midpoint: for example, ends 10 and 0 give 5. If the
                        ' iteration limit is reached, solvec1(k) keeps the latest midpoint.
                        Startwerte(i, 1) = (Startnachher(i, 1) + Startvorher(i, 1)) / 2.0
                    Next
                    solvec1(k) = Startwerte(0, 1)

                    'calculate model at lower and upper bounds for serach
                    If CaliValiForm.GUTS_SDRadioButton.Checked Then
                        Dim model As GUTS_SD
                        model = New GUTS_SD("", actStudy.Species, Module1.Startwerte(0), Module1.Startwerte(1), Module1.Startwerte(2), Module1.Startwerte(3), Module1.Startwerte(8), actStudy.FileName)
                        output = model.Run(1 / 24, zaehler, 1, solvecB, Startwerte, True, 0.1, 0.001, 1)
                    Else
                        Dim model As GUTS_IT
                        model = New GUTS_IT("", actStudy.Species, Module1.Startwerte(4), Module1.Startwerte(5), Module1.Startwerte(6), Module1.Startwerte(7), Module1.Startwerte(8), actStudy.FileName)
                        output = model.Run(1 / 24, zaehler, 1, solvecB, Startwerte, True, 0.1, 0.001, 1)
                    End If
                    NZnachher = Statisticscontrol.CalcLCx(ControlVector(k), output(k, 4, 1), Xval)

                    ' The midpoint replaces whichever end shares its sign, which keeps a sign
                    ' change inside the bracket. With ends 10 and 0 and a midpoint of 5 whose sign
                    ' is opposite to d, 5 becomes the new Startvorher end and the next midpoint is
                    ' 2.5.
                    If d * NZnachher < 0.0 Then
                        For j = 0 To 1 Step 1
                            Startvorher(j, 1) = Startwerte(j, 1)
                        Next
                    End If

                    If NZvorher * NZnachher < 0.0 Then
                        For j = 0 To 1 Step 1
                            Startnachher(j, 1) = Startwerte(j, 1)
                        Next
                    End If

                    ' Stops once the midpoint's CalcLCx value is within 0.001 of zero, or once
                    ' Startvorher exceeds Startnachher by less than 0.0001.
                    If Abs(NZnachher) < 0.001 Then
                        m = maxiterationen
                    End If
                    If Startvorher(0, 1) - Startnachher(0, 1) < 0.0001 Then
                        m = maxiterationen
                    End If

                End If

            Next m
        Next k
        Return solvec1
    End Function

End Class
