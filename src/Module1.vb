' Holds the program-wide state shared by the forms and supplies the helpers they call: fitting
' objectives, curve plotting, text reports, descriptive statistics and random samplers. Study data
' reaches DrawChart and WriteCaliValiReport through the late-bound Studys array, while
' WriteCalculationReport reads the shared ResultMatrix instead. The two report builders also read
' form controls directly, so those controls must already hold a model choice, a selected
' interpolation item and filled grids when a report is written. DrawChart takes its series colours
' from ColorVector, which this module never writes; PaintDefaultColors fills only
' DefaultColorVector. Every sampler draws from Rnd(), either directly or through Uniform and
' Marsaglia.
Imports Microsoft.SolverFoundation.Solvers
Imports Microsoft.SolverFoundation.Common
Imports System.Windows.Forms.Application
Imports System.Windows.Forms.DataVisualization
Imports System.Linq

Module Module1

    'Commomly used procedures and functions 

    Public ResultMatrix(10000, 4, 1) As Double ' (Zeit,Conz, minus_rate und davon Conz. sind Dummys, Overall_survival, hazard), calibration and validation
    Public RememberMyLastPath As String = ""
    ''' <summary>
    ''' Twelve slots. WriteCaliValiReport prints calisol(i + 2) for FitDataGrid row i, so grid row 0
    ''' maps to slot 2, and a grid of more than ten rows would index past slot 11.
    ''' </summary>
    Public calisol(11) As Double

    Public Calibration As Boolean = True ' we start with the calibration page ('Kalibrieren')

    ''' <summary>
    ''' Declared As Object, so members such as ExtKonzData, MeasuredTime and
    ''' PredictedSurvivalProbability are bound at run time, and a missing member fails only when
    ''' that line runs.
    ''' </summary>
    Public Studys(10) As Object ' For (up to) 5 studies studys dim'ed as clsStudy with associated CinV, IntKonz, and Kalibrationsdlg
    Public NumberStudies As Integer = 0
    Public time(1000000) As Double
    Public ExactSolution As Boolean = False
    ''' <summary>
    ''' Eleven entries, matching the largest case of PaintDefaultColors. DrawChart reads
    ''' ColorVector(0) through ColorVector(NumOfConc), so NumOfConc must stay at 10 or below.
    ''' </summary>
    Public DefaultColorVector(10) As Color
    Public ColorVector(10) As Color

    Public UntereGrenzen(10), Startwerte(10), ObereGrenzen(10) As Double
    Public CILCx(1) As Double
    Public solution As Microsoft.SolverFoundation.Services.INonlinearSolution
    Public zaehler As Integer
    Public numparam As Integer
    Public LinInt As Boolean

    'Version Control
    Public Update_Link As String = ""
    Public CurrentAvailableVersion As String = ""
    Public VersionDateID As Integer
    Public currentAvailableVersionDate As String = ""

    ' General numerical tools to improve calibration success

    Function LINT(ByVal X As Array, ByVal Y As Array, ByVal xWert As Double) As Double
        ' Es wird eine lineare Interpolation zwischen benachbarten Wertepaaren durchgeführt
        LINT = (Y(1) - Y(0)) / (X(1) - X(0)) * xWert + Y(0) - (Y(1) - Y(0)) / (X(1) - X(0)) * X(0)
    End Function

    ''' <summary>
    ''' Fits a least-squares straight line to the first AnzahlWerte pairs and returns {slope,
    ''' intercept}. With x = 0,1,2 and y = 1,3,5 the sums are 3, 5, 9 and 13, giving slope
    ''' (39-27)/(15-9) = 2 and intercept 3 - 2*1 = 1.
    ''' </summary>
    Function Ausgleichsgerade(ByVal Xwerte() As Double, ByVal Ywerte() As Double, ByVal AnzahlWerte As Integer) As Double()

        Dim SUMx As Double = 0
        Dim SUMxx As Double = 0
        Dim SUMy As Double = 0
        Dim SUMxy As Double = 0
        Dim N As Integer

        Dim MW_x As Double = 0
        Dim MW_y As Double = 0
        Dim Steigung As Double = 0
        Dim y_Achsenabstand As Double = 0

        ' Summenmaße bilden
        SUMx = 0
        SUMxx = 0
        SUMy = 0
        SUMxy = 0

        ' Single pass that builds the four sums the closed-form slope needs: Σx, Σx², Σy and Σxy.
        For N = 0 To AnzahlWerte - 1
            SUMx = SUMx + Xwerte(N)
            SUMxx = SUMxx + Xwerte(N) ^ 2
            SUMy = SUMy + Ywerte(N)
            SUMxy = SUMxy + Xwerte(N) * Ywerte(N)
        Next

        ' Mittelwerte bilden

        MW_x = SUMx / AnzahlWerte
        MW_y = SUMy / AnzahlWerte

        'Steigung und y-Achsenabschnitt berechnen

        Steigung = (AnzahlWerte * SUMxy - SUMx * SUMy) / (AnzahlWerte * SUMxx - SUMx ^ 2)
        y_Achsenabstand = MW_y - Steigung * MW_x

        Dim Result() As Double = {Steigung, y_Achsenabstand}
        Return Result
    End Function

    ''' <summary>
    ''' Returns the natural logs of Data(0) through Data(Datalen-1) in an array of Datalen+1 slots,
    ''' so the last slot stays 0. A zero input gives negative infinity and a negative input gives
    ''' NaN.
    ''' </summary>
    Function LogVector(ByVal Data() As Double, ByVal Datalen As Integer) As Double()
        Dim n As Double
        Dim LogData(Datalen) As Double

        ' n is the last index read, so the loop touches exactly Datalen entries.
        n = Datalen - 1
        For i = 0 To n
            LogData(i) = Math.Log(Data(i))
        Next
        Return LogData
    End Function

    ''' <summary>
    ''' Objective for a decay fit: the sum of squared residuals between Y and
    ''' Parameters(0)*exp(-Parameters(1)*x), smaller meaning a closer fit. For x = 1, y = 0.5 and
    ''' parameters (1, ln 2), the model gives 0.5 and the residual is 0.
    ''' </summary>
    Function ExpoFit(ByVal Xwerte() As Double, ByVal Ywerte() As Double, ByVal AnzahlWerte As Integer, ByVal Parameters() As Double) As Double
        'Parameters(0) = init_C
        'Parameters(1) = killingrate
        Dim Summe = 0.0
        For j = 0 To AnzahlWerte - 1
            Summe = Summe + (Ywerte(j) - Parameters(0) * Math.Exp(-1.0 * Parameters(1) * Xwerte(j))) ^ 2
        Next
        Return Summe
    End Function

    ''' <summary>
    ''' Objective over a time-by-concentration grid, with Ywerte indexed (time, concentration). A
    ''' concentration above Parameters(1) adds a kill term proportional to the excess; all
    ''' concentrations carry the background term Parameters(2)*t. Returns the summed squared
    ''' residuals.
    ''' </summary>
    Function KillingRateFit(ByVal Xwerte() As Double, ByVal Ywerte(,) As Double, ByVal AnzahlWerte As Integer, ByVal KonzWerte() As Double, ByVal AnzahlKonz As Integer, ByVal Parameters() As Double) As Double
        'Parameters(0) = killingrate
        'Parameters(1) = NEC
        'Parameters(2) = Background-mortality
        Dim Summe = 0.0
        Dim model(AnzahlWerte, AnzahlKonz) As Double
        For i = 0 To AnzahlKonz - 1 'Concentration
            For j = 0 To AnzahlWerte - 1 'Time
                ' Example with parameters (0.1, 2, 0.01), c = 4 and t = 5: the exponent is -(2 -
                ' 1) - 0.05 = -1.05, so the model is about 0.35. At c equal to Parameters(1) the
                ' else branch gives the same value, so the model is continuous at the threshold.
                If KonzWerte(i) > Parameters(1) Then
                    model(j, i) = Math.Exp(-1.0 * (Parameters(0) * Xwerte(j) * KonzWerte(i) - Parameters(0) * Xwerte(j) * Parameters(1)) - Parameters(2) * Xwerte(j))
                Else
                    model(j, i) = Math.Exp(-1.0 * Parameters(2) * Xwerte(j))
                End If
            Next
        Next
        For i = 0 To AnzahlKonz - 1 'Concentration
            For j = 0 To AnzahlWerte - 1 'Time
                Summe = Summe + (Ywerte(j, i) - model(j, i)) ^ 2
            Next
        Next
        Return Summe
    End Function

    ''' <summary>
    ''' Objective for a log-logistic curve, model = 1/(1+(x/Parameters(0))^(-Parameters(1))),
    ''' returned as summed squared residuals.
    ''' </summary>
    Function LogDistFit(ByVal Xwerte() As Double, ByVal Ywerte() As Double, ByVal AnzahlWerte As Integer, ByVal Parameters() As Double) As Double
        'Parameters(0) = ec50
        'Parameters(1) = superior_ec50
        Dim Summe = 0.0
        Dim model(AnzahlWerte) As Double
        For j = 0 To AnzahlWerte - 1
            ' At x = Parameters(0) the model is exactly 0.5. At x = 0 with a positive slope, the
            ' power is +Infinity and the model becomes 0.
            model(j) = (1.0 + ((Xwerte(j) / Parameters(0)) ^ (-1.0 * Parameters(1)))) ^ (-1.0)
        Next
        For j = 0 To AnzahlWerte - 1
            Summe = Summe + (Ywerte(j) - model(j)) ^ 2
        Next
        Return Summe
    End Function

    ''' <summary>
    ''' Colours ListView rows alternately for readability. The BeginUpdate/EndUpdate pair brackets
    ''' every change, so the control repaints once at the end.
    ''' </summary>
    Sub DesignListview(ByVal LSV As ListView)
        'Dies sorgt dafür, daß die Listview-Darstellung kein flackern in der Darstel- lung produziert
        LSV.BeginUpdate()

        Dim dasItem As ListViewItem = Nothing
        Dim dieFarbe As Color
        ' r is 1-based, so odd r (items 0, 2, 4, and so on) get LightBlue and even r get the
        ' window colour. This matches DesignDataGridView, whose first row is also LightBlue.
        For r As Integer = 1 To LSV.Items.Count
            dieFarbe = Color.LightBlue
            If (r Mod 2 = 0) Then dieFarbe = Color.FromKnownColor(KnownColor.Window)

            dasItem = LSV.Items(r - 1)
            dasItem.BackColor = dieFarbe

            ' Starts at 1 because subitem 0 is the item itself, whose colour the BackColor
            ' assignment above already set.
            For c As Integer = 1 To dasItem.SubItems.Count - 1
                dasItem.SubItems(c).BackColor = dieFarbe
            Next
        Next

        dasItem = Nothing
        LSV.EndUpdate()
    End Sub

    ''' <summary>
    ''' Same alternating scheme as DesignListview, set through default cell styles so that rows
    ''' added later follow it without another call.
    ''' </summary>
    Sub DesignDataGridView(ByVal DGV As DataGridView)
        With DGV
            .RowsDefaultCellStyle.BackColor = Color.LightBlue
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.Window)
        End With
    End Sub

    Function ExpoINT(ByVal X As Array, ByVal Y As Array, ByVal xWert As Double) As Double
        Dim Exponent As Double = 0
        ' X and Y are passed ByVal, but only the array reference is copied, so the zero
        ' substitutions below write into the caller's array.
        ExpoINT = 0

        ' Es wird eine exponentielle Interpolation zwischen benachbarten
        ' Wertepaaren durchgeführt
        ' Überprüfen auf Wertegleichheit
        If (Y(0) = 0) Then
            Y(0) = 0.000000001
        End If
        If (Y(1) = 0) Then
            Y(1) = 0.000000001
        End If

        ' Zeros are first replaced by 1e-9 so that both logarithms are finite. The rate k = (ln Y1
        ' - ln Y0)/(X1 - X0) then gives Y0*exp(k*(x - X0)); for X = {0,2}, Y = {8,2} and x = 1, k
        ' = -ln 2 and the result is 4. Negative Y values still give NaN.
        Exponent = (Math.Log(Y(1)) - Math.Log(Y(0))) / (X(1) - X(0))

        ExpoINT = Y(0) * Math.Exp(Exponent * (xWert - X(0)))
        Return ExpoINT
    End Function

    ''' <summary>
    ''' Converts a value to a number, accepting both comma and point as decimal mark. Because it
    ''' returns Object, callers get a boxed Double.
    ''' </summary>
    Function zahl(ByVal s)
        ' Komma in Punkt verwandeln
        Dim z As String = CStr(s) : Dim k As Integer
        ' Replaces commas one at a time until none remain, so "1,234,5" becomes "1.234.5". Mid
        ' keeps at most 1000 characters after each comma.
        While InStr(z, ",") > 0
            k = InStr(z, ",")
            z = Mid(z, 1, k - 1) & "." & Mid(z, k + 1, 1000)
        End While
        ' Val reads only the leading numeric part with a point as decimal mark, so "1.234.5" gives
        ' 1.234, "1.5" gives 1.5 and text without a leading number gives 0.
        Return Val(z)
    End Function

    ' Function to paint the default colors to a series
    Public Sub PaintDefaultColors(ByVal NumofSeries As Integer)

        ' Writes the first NumofSeries entries, always Black first and, from two series up, Red
        ' last, with intermediate hues added as the count grows. Values outside 1 to 11 change
        ' nothing, and entries beyond NumofSeries keep whatever they held before.
        Select Case NumofSeries
            Case 1
                DefaultColorVector(0) = Color.Black
            Case 2
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.Red

            Case 3
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.Green
                DefaultColorVector(2) = Color.Red
            Case 4
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.Blue
                DefaultColorVector(2) = Color.Green
                DefaultColorVector(3) = Color.Red
            Case 5
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.DarkViolet
                DefaultColorVector(2) = Color.Blue
                DefaultColorVector(3) = Color.Green
                DefaultColorVector(4) = Color.Red
            Case 6
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.DarkViolet
                DefaultColorVector(2) = Color.Blue
                DefaultColorVector(3) = Color.Green
                DefaultColorVector(4) = Color.Orange
                DefaultColorVector(5) = Color.Red
            Case 7
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.DarkViolet
                DefaultColorVector(2) = Color.Blue
                DefaultColorVector(3) = Color.Green
                DefaultColorVector(4) = Color.YellowGreen
                DefaultColorVector(5) = Color.Orange
                DefaultColorVector(6) = Color.Red
            Case 8
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.DarkViolet
                DefaultColorVector(2) = Color.Blue
                DefaultColorVector(3) = Color.SteelBlue
                DefaultColorVector(4) = Color.Green
                DefaultColorVector(5) = Color.YellowGreen
                DefaultColorVector(6) = Color.Orange
                DefaultColorVector(7) = Color.Red
            Case 9
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.DarkViolet
                DefaultColorVector(2) = Color.MidnightBlue
                DefaultColorVector(3) = Color.Blue
                DefaultColorVector(4) = Color.SteelBlue
                DefaultColorVector(5) = Color.Green
                DefaultColorVector(6) = Color.YellowGreen
                DefaultColorVector(7) = Color.Orange
                DefaultColorVector(8) = Color.Red
            Case 10
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.DarkViolet
                DefaultColorVector(2) = Color.MidnightBlue
                DefaultColorVector(3) = Color.Blue
                DefaultColorVector(4) = Color.SteelBlue
                DefaultColorVector(5) = Color.Olive
                DefaultColorVector(6) = Color.Green
                DefaultColorVector(7) = Color.YellowGreen
                DefaultColorVector(8) = Color.Orange
                DefaultColorVector(9) = Color.Red
            Case 11
                DefaultColorVector(0) = Color.Black
                DefaultColorVector(1) = Color.DarkViolet
                DefaultColorVector(2) = Color.MidnightBlue
                DefaultColorVector(3) = Color.Blue
                DefaultColorVector(4) = Color.SteelBlue
                DefaultColorVector(5) = Color.Olive
                DefaultColorVector(6) = Color.Green
                DefaultColorVector(7) = Color.YellowGreen
                DefaultColorVector(8) = Color.Orange
                DefaultColorVector(9) = Color.DarkOrange
                DefaultColorVector(10) = Color.Red
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the chart from scratch. DataMatrix is indexed (row, column, series), with column 0
    ''' as the time axis and series 0 through NumOfConc, so NumOfConc+1 lines are drawn. When
    ''' ExpData and CI are both set, the series come in four blocks of NumOfConc+1: model lines,
    ''' measured points, lower bounds and upper bounds, which is why the offsets NumOfConc+1,
    ''' 2*(NumOfConc+1) and 3*(NumOfConc+1) appear below.
    ''' </summary>
    Public Sub DrawChart(ByVal TheChart As DataVisualization.Charting.Chart, ByVal DataMatrix(,,) As Double, ByVal ColIndex As Integer, ByVal NumOfConc As Integer, ByVal NumOfDays As Integer, ByVal ValueFormat As Integer, ByVal TitleName As String, ByVal ExpData As Boolean, ByVal CI As Boolean, ByVal LBMatrix(,,) As Double, ByVal UBMatrix(,,) As Double, ByVal StudyIndex As Integer)

        Dim unit As String = ""
        Dim distance As Integer
        Dim Scale As Integer

        ' Columns 0 to 2 carry the concentration unit; higher columns are dimensionless.
        If ColIndex <= 2 Then
            unit = "µg/L"
        Else
            unit = "-"
        End If

        ' take the chart TheChart and start painting out data matrix DataMatrix
        With TheChart
            'Preparing the chart
            If .Series.Count > 0 Then
                .Series.Clear()
            End If
            If .Titles.Count > 0 Then
                .Titles.Clear()
            End If
            ' Clearing and re-adding the single area "0" resets every axis setting left over from
            ' an earlier call.
            .ChartAreas.Clear()
            .ChartAreas.Add("0")
            .ChartAreas(0).AxisX.Minimum = 0
            .ChartAreas(0).AxisY.Minimum = 0

            'AXIX-x
            distance = 0
            ' The tick spacing aims at weekly marks. For 14 days, distance is 7; for exactly 7
            ' days, 1. For 10 days, distance holds 10/7+1 rounded to the Integer 2, and the
            ' maximum is padded to 14. For 100 days, distance is 15 and the maximum is 105.
            If NumOfDays Mod 7 = 0 Then
                If NumOfDays = 7 Then distance = 1 Else distance = 7
            Else
                distance = NumOfDays / 7 + 1
                .ChartAreas(0).AxisX.Maximum = NumOfDays + (7 - NumOfDays Mod 7)
            End If

            ' Keeps the number of ticks to about ten: for 140 days, Scale = 20, so distance
            ' becomes CInt(2*7) = 14.
            Scale = CInt(NumOfDays / distance)
            If Scale > 10 Then distance = CInt(Scale / 10 * distance)
            .ChartAreas(0).AxisX.Interval = distance
            ' For runs under seven days, the axis maximum is set back to NumOfDays, replacing the
            ' rounded-up week.
            If NumOfDays < 7 Then
                distance = 1
                .ChartAreas(0).AxisX.Maximum = NumOfDays
            End If

            .ChartAreas(0).AxisX.Title = "Time (d)"
            Dim theFontX As Font = New Font("Arial", 12)
            .ChartAreas(0).AxisX.TitleFont = theFontX

            .ChartAreas(0).AxisY.TitleFont = theFontX
            .ChartAreas(0).AxisY.Title = TitleName & " (" & unit & ")"

            ' The second title line about the posterior intervals is added only for CI plots of
            ' columns above 1.
            If CI And ColIndex > 1 Then
                TitleName = TitleName & " (" & unit & ")" & vbCrLf & "95% Intervals of Model Predictions from Sample of Posterior"
            End If

            .Titles.Add(TitleName)
            .Titles(0).Font = New System.Drawing.Font(Drawing.FontFamily.GenericSansSerif, 12, Drawing.FontStyle.Bold)
            'The series in the chart
            Dim sIndex As Integer

            ' Each line has ValueFormat*NumOfDays+1 points, and its legend name uses the
            ' concentration in row 0 of column 1.
            For sIndex = 0 To NumOfConc
                .Series.Add("Conc" & sIndex & " " & DataMatrix(0, 1, sIndex).ToString & " (µg/L)")
                .Series(sIndex).ChartType = DataVisualization.Charting.SeriesChartType.Line
                .Series(sIndex).BorderWidth = 3
                .Series(sIndex).IsVisibleInLegend = True
                ' DataMatrix must hold at least ValueFormat*NumOfDays+1 rows for every series.
                For rIndex = 0 To ValueFormat * NumOfDays
                    .Series(sIndex).Points.AddXY(DataMatrix(rIndex, 0, sIndex), DataMatrix(rIndex, ColIndex, sIndex))
                Next

            Next

            'The expermiental data series if ExpData ist true
            If ExpData Then
                ' Converts the study's measurements into the quantity of the plotted column:
                ' column 1 uses the external concentration, column 2 the internal one, and column
                ' 4 the survival fraction. Other columns leave the grid at zero, which produces no
                ' markers.
                Dim ExperimentalMatrix(Studys(StudyIndex).NumberTimePoints, Studys(StudyIndex).NumberTreatments) As Double

                For i = 0 To NumOfConc
                    For j = 0 To Studys(StudyIndex).NumberTimePoints - 1
                        If ColIndex = 1 Then ExperimentalMatrix(j, i) = Studys(StudyIndex).ExtKonzData(j, i)
                        If ColIndex = 2 Then ExperimentalMatrix(j, i) = Studys(StudyIndex).IntKonzData(j, i)
                        'Berechnung der Überlebenswahrscheinlichkeiten
                        If ColIndex = 4 Then
                            ' Survival is divided by the count at the first time point of the same
                            ' treatment, so 15 survivors of an initial 20 plot as 0.75.
                            ExperimentalMatrix(j, i) = Studys(StudyIndex).SurvivalNumberData(j, i) / Studys(StudyIndex).SurvivalNumberData(0, i)
                        End If
                    Next j
                Next i

                For sIndex = 0 To NumOfConc
                    .Series.Add("Exp" & CStr(sIndex) & " " & Studys(StudyIndex).ExtKonzData(0, sIndex) & " (µg/L)")
                    .Series(NumOfConc + 1 + sIndex).ChartType = DataVisualization.Charting.SeriesChartType.Point
                    .Series(NumOfConc + 1 + sIndex).BorderWidth = 10
                    .Series(NumOfConc + 1 + sIndex).MarkerStyle = DataVisualization.Charting.MarkerStyle.Square
                    .Series(NumOfConc + 1 + sIndex).MarkerSize = 7

                    .Series(NumOfConc + 1 + sIndex).IsVisibleInLegend = True
                    For rIndex = 0 To Studys(StudyIndex).NumberTimePoints - 1
                        ' Only strictly positive values get a marker, so negative entries (which
                        ' the reports print as "-") and exact zeros, including zero survivors, are
                        ' skipped.
                        If ExperimentalMatrix(rIndex, sIndex) > 0 Then
                            .Series(NumOfConc + 1 + sIndex).Points.AddXY(Studys(StudyIndex).MeasuredTime(rIndex), ExperimentalMatrix(rIndex, sIndex))
                        End If
                    Next
                Next
            End If

            'AXIX-y
            If ColIndex = 4 Then
                ' Survival is a probability, so its axis is fixed at 1.
                .ChartAreas(0).AxisY.Maximum = 1
            Else
                ' The other columns are copied into a 2-D grid and scaled from the value
                ' linreg.FindMax returns for it.
                Dim exp As Integer = 0
                Dim Values(ValueFormat * NumOfDays, NumOfConc) As Double
                Dim linreg As New LinA

                For depth = 0 To ValueFormat * NumOfDays
                    For width = 0 To NumOfConc
                        Values(depth, width) = DataMatrix(depth, ColIndex, width)
                    Next
                Next
                Dim MaximumValue As Double = linreg.FindMax(Values, New Integer() {ValueFormat * NumOfDays + 1, NumOfConc + 1})
                If MaximumValue > 0 Then
                    ' exp is an Integer, so log10(max)+1 is rounded. For max 250 it is 3; for max
                    ' 0.0034 it is -1.
                    exp = Math.Log10(MaximumValue) + 1
                    Dim LabelFormat As String = ""
                    ' For a negative exponent, labels get |exp|+2 decimals: -1 gives the format
                    ' "0.000", and the axis ends exactly at the maximum.
                    If exp < 0 Then
                        LabelFormat = "0."
                        For i = 0 To Math.Abs(exp) + 1
                            LabelFormat = LabelFormat & "0"
                        Next i
                        .ChartAreas(0).AxisY.LabelStyle.Format = "{0:" & LabelFormat & "}"
                        .ChartAreas(0).AxisY.Maximum = MaximumValue
                    Else
                        ' Otherwise the maximum is rounded to exp decimal places: 12.3456 with exp
                        ' 2 gives 12.35.
                        .ChartAreas(0).AxisY.Maximum = Math.Round(MaximumValue, exp)
                    End If
                Else
                    .ChartAreas(0).AxisY.Maximum = 1
                End If

                ' A zero-height axis, as when the data are all zero, falls back to a maximum of 1.
                If .ChartAreas(0).AxisY.Maximum = .ChartAreas(0).AxisY.Minimum Then .ChartAreas(0).AxisY.Maximum = 1
            End If

            'Using the default color
            For sIndex = 0 To NumOfConc
                ' Colours come from ColorVector by series index. Blocks added later copy from
                ' these lines, so this assignment must come before them.
                .Series(sIndex).Color = ColorVector(sIndex)
            Next

            'The expermiental data series if ExpData ist true
            If ExpData Then
                For sIndex = 0 To NumOfConc
                    ' Measured points share the colour of the model line for the same treatment.
                    .Series(NumOfConc + 1 + sIndex).MarkerColor = .Series(sIndex).Color
                Next
            End If

            'Adding the the interval of min and max of linear prediction of the cons-profile
            If CI Then
                ' The lower and upper bounds are drawn as dotted lines in the treatment's colour
                ' and are kept out of the legend. The bound matrices use the same (row, column,
                ' series) layout as DataMatrix.
                For sIndex = 0 To NumOfConc
                    .Series.Add("LB Conc" & sIndex & " " & Studys(StudyIndex).ExtKonzData(0, sIndex) & " (µg/L)")
                    .Series(2 * (NumOfConc + 1) + sIndex).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    .Series(2 * (NumOfConc + 1) + sIndex).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
                    .Series(2 * (NumOfConc + 1) + sIndex).BorderWidth = 3
                    .Series(2 * (NumOfConc + 1) + sIndex).IsVisibleInLegend = False
                    For rIndex = 0 To ValueFormat * NumOfDays
                        .Series(2 * (NumOfConc + 1) + sIndex).Points.AddXY(DataMatrix(rIndex, 0, sIndex), LBMatrix(rIndex, ColIndex, sIndex))
                    Next rIndex
                Next
                For sIndex = 0 To NumOfConc
                    .Series.Add("UB Conc" & sIndex & " " & Studys(StudyIndex).ExtKonzData(0, sIndex) & " (µg/L)")
                    .Series(3 * (NumOfConc + 1) + sIndex).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    .Series(3 * (NumOfConc + 1) + sIndex).BorderWidth = 3
                    .Series(3 * (NumOfConc + 1) + sIndex).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
                    .Series(3 * (NumOfConc + 1) + sIndex).IsVisibleInLegend = False
                    For rIndex = 0 To ValueFormat * NumOfDays
                        .Series(3 * (NumOfConc + 1) + sIndex).Points.AddXY(DataMatrix(rIndex, 0, sIndex), UBMatrix(rIndex, ColIndex, sIndex))
                    Next rIndex
                Next
                For sIndex = 0 To NumOfConc
                    .Series(2 * (NumOfConc + 1) + sIndex).Color = .Series(sIndex).Color
                Next
                For sIndex = 0 To NumOfConc
                    .Series(3 * (NumOfConc + 1) + sIndex).Color = .Series(sIndex).Color
                Next
            End If

        End With
    End Sub

    ''' <summary>
    ''' Builds a tab-separated report for study StudyIndex. Fall = 0 selects the calibration title
    ''' and any other value the verification title. The parameter section follows the Calibration
    ''' flag: fitted values from FitDataGrid and calisol when it is set, and TKDataGrid values
    ''' otherwise. The data and prediction tables come from the study object.
    ''' </summary>
    Function WriteCaliValiReport(ByVal Fall As Integer, ByVal ValueFormat As Integer, ByVal StudyIndex As Integer) As Text.StringBuilder

        Dim str As New System.Text.StringBuilder

        ' A numeric format with seven fixed decimals: 0.5 prints as "0.5000000".
        Dim LowerLimit As String = "0.0000000"

        str.AppendLine("-------------------------------------------------------------------------")

        ' The title depends on Fall, while the parameter block below depends on the global
        ' Calibration; the two are chosen independently.
        If Fall = 0 Then
            str.AppendLine("                   GUTS: Calibration Results                             ")
        Else
            str.AppendLine("                   GUTS: Verification Results                             ")
        End If
        str.AppendLine("               Version:" & Infoscreen.Version.Text)
        str.AppendLine("-------------------------------------------------------------------------")
        str.AppendLine()
        ' The date is printed day/month/year; the time uses the current culture's short form.
        str.AppendLine("Date" & vbTab & Date.Today.ToString("dd/MM/yyyy") & vbTab & Now().ToShortTimeString)
        str.AppendLine()
        str.AppendLine()
        str.AppendLine("Study" + vbTab + Studys(StudyIndex).Name)
        str.AppendLine()
        str.AppendLine("Comment" + vbTab + Studys(StudyIndex).Comment)
        str.AppendLine()
        str.AppendLine("PARAMETERS")
        str.AppendLine("==========")
        str.AppendLine()

        ' Row i of TKDataGrid decides whether row i of FitDataGrid is printed, so the two grids
        ' must list parameters in the same order, and TKDataGrid needs at least as many rows. In
        ' the IT branch, rows tagged "SD" are skipped.
        If Calibration Then
            If CaliValiForm.GUTS_ITRadioButton.Checked Then
                str.AppendLine("GUTS-IT")
                str.AppendLine("Model" & vbTab & "Parameter" & vbTab & "Initials" & vbTab & "Lowers" & vbTab & "Uppers" & vbTab & "Fit" & vbTab & "Result Value")
                For i = 0 To CaliValiForm.FitDataGrid.Rows.Count - 1
                    If CaliValiForm.TKDataGrid(0, i).Value <> "SD" Then
                        For j = 0 To 4
                            str.Append(CaliValiForm.FitDataGrid(j, i).Value.ToString & vbTab)
                        Next
                        ' Column 5 holds the fit flag, printed as yes or no.
                        If CaliValiForm.FitDataGrid(5, i).Value = False Then
                            str.Append("no" & vbTab)
                        Else
                            str.Append("yes" & vbTab)
                        End If
                        ' The fitted value for grid row i sits in calisol(i + 2).
                        str.AppendLine(calisol(i + 2).ToString)
                    End If
                Next
            Else
                str.AppendLine("GUTS-SD")
                str.AppendLine("Model" & vbTab & "Parameter" & vbTab & "Initials" & vbTab & "Lowers" & vbTab & "Uppers" & vbTab & "Fit" & vbTab & "Result Value")
                For i = 0 To CaliValiForm.FitDataGrid.Rows.Count - 1
                    If CaliValiForm.TKDataGrid(0, i).Value <> "IT" Then
                        For j = 0 To 4
                            str.Append(CaliValiForm.FitDataGrid(j, i).Value.ToString & vbTab)
                        Next
                        If CaliValiForm.FitDataGrid(5, i).Value = False Then
                            str.Append("no" & vbTab)
                        Else
                            str.Append("yes" & vbTab)
                        End If
                        str.AppendLine(calisol(i + 2).ToString)
                    End If
                Next
            End If
            str.AppendLine()

            If CaliValiForm.DominantRateCheckBox.Checked Then str.AppendLine("Dominant rate constant used (k_in = k_out).")

            str.AppendLine()
            str.Append("As objective ")
            ' Requires at least one checked objective; with none, CheckedItems(0) throws.
            str.Append(CaliValiForm.ObjCheckedListBox.CheckedItems(0).ToString)
            str.Append(" was used.")

        Else 'Validation
            ' In validation the report lists TKDataGrid columns 1 onward. Column 0 holds the model
            ' tag used to filter, here skipping rows tagged "IT".
            If CaliValiForm.GUTS_SDRadioButton.Checked Then
                str.AppendLine("GUTS-SD")
                str.AppendLine("Parameter" & vbTab & "Value" & vbTab & "Unit" & vbTab & "Description")
                For i = 0 To CaliValiForm.TKDataGrid.RowCount - 1
                    If CaliValiForm.TKDataGrid(0, i).Value <> "IT" Then
                        For j = 1 To CaliValiForm.TKDataGrid.ColumnCount - 1
                            str.Append(CaliValiForm.TKDataGrid(j, i).Value.ToString & vbTab)
                        Next
                        str.AppendLine()
                    End If
                Next
                str.AppendLine()

            Else
                str.AppendLine("GUTS-IT")
                str.AppendLine("Parameter" & vbTab & "Value" & vbTab & "Unit" & vbTab & "Description")
                For i = 0 To CaliValiForm.TKDataGrid.RowCount - 1
                    If CaliValiForm.TKDataGrid(0, i).Value <> "SD" Then
                        For j = 1 To CaliValiForm.TKDataGrid.ColumnCount - 1
                            str.Append(CaliValiForm.TKDataGrid(j, i).Value.ToString & vbTab)
                        Next
                        str.AppendLine()
                    End If
                Next
                str.AppendLine()
            End If
            str.AppendLine()
        End If
        str.AppendLine()
        str.Append("The external concentration data is ")
        ' Requires a selected interpolation item; the same text is reused as the heading of the
        ' extrapolated table.
        str.Append(CaliValiForm.InterPolCextComboBox.SelectedItem.ToString)
        str.Append(" interpolated.")
        str.AppendLine()
        ' ExactSolution only chooses which sentence is printed here.
        If ExactSolution = False Then
            str.AppendLine("The ordinary differential equations are solved approximately.")
        Else
            str.AppendLine("The ordinary differential equations are solved exactly.")
        End If
        str.AppendLine()
        str.AppendLine()
        str.AppendLine("Experimental Data")
        str.AppendLine("=================")
        str.AppendLine()
        str.AppendLine("Concentration Data" + "- treatments, time in days, conc in " + Studys(StudyIndex).CextUnit)
        str.Append("Time(d)" & vbTab)
        For treat = 0 To Studys(StudyIndex).NumberTreatments - 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        ' The three measured tables share this layout: one row per measured time, one column per
        ' treatment, and "-" for negative entries.
        For rIndex = 0 To Studys(StudyIndex).NumberTimePoints - 1
            str.Append(Studys(StudyIndex).MeasuredTime(rIndex).ToString & vbTab)
            For cIndex = 0 To Studys(StudyIndex).NumberTreatments - 1
                If Studys(StudyIndex).ExtKonzData(rIndex, cIndex) >= 0 Then
                    str.Append(Studys(StudyIndex).ExtKonzData(rIndex, cIndex).ToString & vbTab)
                Else
                    str.Append("-" & vbTab)
                End If
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        str.AppendLine("Internal Concentration Data" + "- measured internal concentration, time in days, conc in " + Studys(StudyIndex).CextUnit)
        str.Append("Time(d)" & vbTab)
        For treat = 0 To Studys(StudyIndex).NumberTreatments - 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For rIndex = 0 To Studys(StudyIndex).NumberTimePoints - 1
            str.Append(Studys(StudyIndex).MeasuredTime(rIndex).ToString & vbTab)
            For cIndex = 0 To Studys(StudyIndex).NumberTreatments - 1
                If Studys(StudyIndex).IntKonzData(rIndex, cIndex) >= 0 Then
                    str.Append(Studys(StudyIndex).IntKonzData(rIndex, cIndex).ToString & vbTab)
                Else
                    str.Append("-" & vbTab)
                End If
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        str.AppendLine("Survival Data" + "- observed number of survival, time in days, conc in " + Studys(StudyIndex).CextUnit)
        str.Append("Time(d)" & vbTab)
        For treat = 0 To Studys(StudyIndex).NumberTreatments - 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For rIndex = 0 To Studys(StudyIndex).NumberTimePoints - 1
            str.Append(Studys(StudyIndex).MeasuredTime(rIndex).ToString & vbTab)
            For cIndex = 0 To Studys(StudyIndex).NumberTreatments - 1
                If Studys(StudyIndex).SurvivalNumberData(rIndex, cIndex) >= 0 Then
                    str.Append(Studys(StudyIndex).SurvivalNumberData(rIndex, cIndex).ToString & vbTab)
                Else
                    str.Append("-" & vbTab)
                End If
            Next
            str.AppendLine()
        Next
        str.AppendLine()

        'Extrapolated external concentration
        str.Append(CaliValiForm.InterPolCextComboBox.SelectedItem.ToString)
        str.Append(" Extrapolated External Concentration (" + Studys(StudyIndex).CextUnit + ")")
        str.AppendLine()
        str.Append("time(d)" & vbTab)
        For treat = 0 To Studys(StudyIndex).NumberTreatments - 1
            str.Append("Conc " & treat.ToString & vbTab)
        Next
        str.AppendLine()
        ' Prediction tables run from row 0 to ValueFormat times the last measured time; with
        ' ValueFormat 10 and a last time of 4, that is rows 0 to 40. PredictedSurvivalProbability
        ' uses the column layout of ResultMatrix: 0 time, 1 external, 2 internal, 3 hazard or
        ' distribution, 4 survival.
        For i = 0 To CInt(ValueFormat * Studys(StudyIndex).MeasuredTime(CInt(Studys(StudyIndex).NumberTimePoints - 1)))
            'Das für Schleife für die Konzentrationen
            str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 0, 0)).ToString(LowerLimit) & vbTab)
            For j = 0 To CInt(Studys(StudyIndex).NumberTreatments - 1)
                str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 1, j)).ToString(LowerLimit) & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        str.AppendLine()

        'Internal concentration
        str.AppendLine("Internal Concentration (" + Studys(StudyIndex).CextUnit + ")")
        str.Append("Time(d)" & vbTab)
        For treat = 0 To Studys(StudyIndex).NumberTreatments - 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For i = 0 To CInt(ValueFormat * Studys(StudyIndex).MeasuredTime(CInt(Studys(StudyIndex).NumberTimePoints - 1)))
            'Das erste Element ist die Zeit-Spalte und beide Teile des Arrays (Conc-Parameter, Folge)  dürfen nicht groesser als 0 sein
            str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 0, 0)).ToString(LowerLimit) & vbTab)
            For j = 0 To Studys(StudyIndex).NumberTreatments - 1
                str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 2, j)).ToString(LowerLimit) & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()

        'Distribution- or hazard function
        If CaliValiForm.GUTS_SDRadioButton.Checked Then
            ' The heading follows the SD radio button, matching column 3's meaning for the chosen
            ' model.
            str.AppendLine("Hazard Function")
        Else
            str.AppendLine("Distribution Function")
        End If
        str.Append("Time(d)" & vbTab)
        For treat = 0 To Studys(StudyIndex).NumberTreatments - 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For i = 0 To CInt(ValueFormat * Studys(StudyIndex).MeasuredTime(CInt(Studys(StudyIndex).NumberTimePoints - 1)))
            str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 0, 0)).ToString(LowerLimit) & vbTab)
            For j = 0 To Studys(StudyIndex).NumberTreatments - 1
                str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 3, j)).ToString(LowerLimit) & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()

        'Survival probability
        str.AppendLine("Survival Probability")
        str.Append("Time(d)" & vbTab)
        For treat = 0 To Studys(StudyIndex).NumberTreatments - 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For i = 0 To CInt(ValueFormat * Studys(StudyIndex).MeasuredTime(CInt(Studys(StudyIndex).NumberTimePoints - 1)))
            str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 0, 0)).ToString(LowerLimit) & vbTab)
            For j = 0 To Studys(StudyIndex).NumberTreatments - 1
                str.Append(CDbl(Studys(StudyIndex).PredictedSurvivalProbability(i, 4, j)).ToString(LowerLimit) & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()

        Return str
    End Function

    ''' <summary>
    ''' Builds the prediction report from PredictionForm and ResultMatrix. It lists the parameters
    ''' of the selected model, writes one full five-column table for slice 1, and then one table per
    ''' quantity with slices 0 and 1 side by side.
    ''' </summary>
    Public Function WriteCalculationReport(ByVal ValueFormat As Integer) As Text.StringBuilder
        Dim str As New System.Text.StringBuilder

        str.AppendLine("-------------------------------------------------------------------------")
        str.AppendLine("                   TKTD: Calculation Results                             ")
        str.AppendLine("               Version:" & Infoscreen.Version.Text)
        str.AppendLine("-------------------------------------------------------------------------")
        str.AppendLine()
        str.AppendLine("Date" & vbTab & Date.Today.ToString("dd/MM/yyyy") & vbTab & Now().ToShortTimeString)
        str.AppendLine()
        str.AppendLine("PARAMETERS")
        str.AppendLine("==========")
        str.AppendLine()
        ' As in the validation branch above, rows tagged with the other model are skipped and
        ' columns 1 onward are printed.
        If PredictionForm.GUTS_SDRadioButton.Checked Then
            str.AppendLine("GUTS-SD")
            str.AppendLine("Parameter" & vbTab & "Value" & vbTab & "Unit")
            For i = 0 To PredictionForm.TKDataGrid.RowCount - 1
                If PredictionForm.TKDataGrid(0, i).Value <> "IT" Then
                    For j = 1 To PredictionForm.TKDataGrid.ColumnCount - 1
                        str.Append(PredictionForm.TKDataGrid(j, i).Value.ToString & vbTab)
                    Next
                    str.AppendLine()
                End If
            Next
            str.AppendLine()
        Else
            str.AppendLine("GUTS-IT")
            str.AppendLine("Parameter" & vbTab & "Value" & vbTab & "Unit")
            For i = 0 To PredictionForm.TKDataGrid.RowCount - 1
                If PredictionForm.TKDataGrid(0, i).Value <> "SD" Then
                    For j = 1 To PredictionForm.TKDataGrid.ColumnCount - 1
                        str.Append(PredictionForm.TKDataGrid(j, i).Value.ToString & vbTab)
                    Next
                    str.AppendLine()
                End If
            Next
            str.AppendLine()
        End If
        str.AppendLine()

        ' Runs once, for slice 1 only.
        For col = 1 To 1
            str.AppendLine("Concentration" & col.ToString)
            If PredictionForm.GUTS_SDRadioButton.Checked Then
                str.AppendLine("Time(d)" & vbTab & "External Concentration " & vbTab & "Scaled Internal Concentration " & vbTab & "Hazard Rate" & vbTab & "Survival probability")

            Else
                str.AppendLine("Time (d)" & vbTab & "External Concentration " & vbTab & "Scaled Internal Concentration " & vbTab & "Distribution Function" & vbTab & "Survival probability")
            End If
            ' The row count follows the days combo box: index 0 means one day, so index 6 with
            ' ValueFormat 10 gives rows 0 to 70. Values print with three decimals.
            For row = 0 To ValueFormat * (PredictionForm.DaysComboBox.SelectedIndex + 1)
                For colp = 0 To 4
                    str.Append(ResultMatrix(row, colp, col).ToString("0.000") & vbTab)
                Next
                str.AppendLine()
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        str.AppendLine("External Concentration")
        str.Append("Time(d)" & vbTab)
        For treat = 0 To 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For row = 0 To ValueFormat * (PredictionForm.DaysComboBox.SelectedIndex + 1)
            ' Time is taken from slice 0, column 0, for every table below.
            str.Append(ResultMatrix(row, 0, 0).ToString("0.000") & vbTab)
            For col = 0 To 1
                str.Append(ResultMatrix(row, 1, col).ToString("0.000") & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        str.AppendLine("Internal Concentration")
        str.Append("Time(d)" & vbTab)
        For treat = 0 To 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For row = 0 To ValueFormat * (PredictionForm.DaysComboBox.SelectedIndex + 1)
            str.Append(ResultMatrix(row, 0, 0).ToString("0.000") & vbTab)
            For col = 0 To 1
                str.Append(ResultMatrix(row, 2, col).ToString("0.000") & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        If PredictionForm.GUTS_SDRadioButton.Checked Then
            str.AppendLine("Hazard function")
        Else
            str.AppendLine("Distribution function")
        End If
        str.Append("Time(d)" & vbTab)
        For treat = 0 To 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For row = 0 To ValueFormat * (PredictionForm.DaysComboBox.SelectedIndex + 1)
            str.Append(ResultMatrix(row, 0, 0).ToString("0.000") & vbTab)
            For col = 0 To 1
                str.Append(ResultMatrix(row, 3, col).ToString("0.000") & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        str.AppendLine("Survival Probability")
        str.Append("Time(d)" & vbTab)
        For treat = 0 To 1
            str.Append("Conc" & treat.ToString & vbTab)
        Next
        str.AppendLine()
        For row = 0 To ValueFormat * (PredictionForm.DaysComboBox.SelectedIndex + 1)
            str.Append(ResultMatrix(row, 0, 0).ToString("0.000") & vbTab)
            For col = 0 To 1
                str.Append(ResultMatrix(row, 4, col).ToString("0.000") & vbTab)
            Next
            str.AppendLine()
        Next
        str.AppendLine()
        Return str
    End Function

    ''' <summary>
    ''' Scans Daten(0) through Daten(AnzahlWerte) inclusive and returns the first index of the
    ''' smallest value. The test is strict, so for {3,1,1} with AnzahlWerte 2 the result is 1.
    ''' </summary>
    Public Function BerechneMinimumIndex(ByVal Daten() As Double, ByVal AnzahlWerte As Integer) As Integer

        Dim Laufvariable As Integer
        Dim Minimum As Double
        Dim IndexMinimum As Integer = 0

        Minimum = Daten(0)
        ' The bound is inclusive, so the array needs AnzahlWerte+1 entries.
        For Laufvariable = 0 To AnzahlWerte
            If Minimum > Daten(Laufvariable) Then
                Minimum = Daten(Laufvariable)
                IndexMinimum = Laufvariable
            End If
        Next Laufvariable

        Return IndexMinimum
    End Function

    ''' <summary>
    ''' Averages Daten(1) through Daten(AnzahlWerte); index 0 is not read. For {9,2,4} with
    ''' AnzahlWerte 2 the result is 3. With AnzahlWerte 0 the result is NaN.
    ''' </summary>
    Public Function BerechneErwartungswert(ByVal Daten() As Double, ByVal AnzahlWerte As Integer) As Double

        Dim Laufvariable As Integer
        Dim Erwartungswert As Double
        Dim Summe_Daten_xi As Double = 0.0

        ' The 1-based loop also underlies BerechneVarianz, BerechneMinimum, BerechneMaximum and
        ' BerechneHaufigkeiten.
        For Laufvariable = 1 To AnzahlWerte
            Summe_Daten_xi = Summe_Daten_xi + Daten(Laufvariable)
        Next Laufvariable
        Erwartungswert = 1 / AnzahlWerte * Summe_Daten_xi

        Return Erwartungswert
    End Function

    ''' <summary>
    ''' Population variance of Daten(1) through Daten(AnzahlWerte), dividing by AnzahlWerte: {_,2,4}
    ''' gives a mean of 3 and variance (1+1)/2 = 1.
    ''' </summary>
    Public Function BerechneVarianz(ByVal Daten() As Double, ByVal AnzahlWerte As Integer) As Double

        Dim Laufvariable As Integer
        Dim Varianz As Double = 0.0

        For Laufvariable = 1 To AnzahlWerte
            ' The mean is recomputed inside each iteration, so the cost grows with the square of
            ' AnzahlWerte.
            Varianz = Varianz + (1 / AnzahlWerte * ((Daten(Laufvariable) -
            BerechneErwartungswert(Daten, AnzahlWerte)) ^ 2))
        Next Laufvariable

        Return Varianz
    End Function

    ''' <summary>
    ''' Smallest of Daten(1) through Daten(AnzahlWerte), or 0.0 when AnzahlWerte is below 1.
    ''' </summary>
    Public Function BerechneMinimum(ByVal Daten() As Double, ByVal AnzahlWerte As Integer) As Double

        Dim Laufvariable As Integer
        Dim Minimum As Double

        If AnzahlWerte < 1 Then
            Minimum = 0.0
        Else
            ' Seeding from Daten(1) keeps index 0 out of the result.
            Minimum = Daten(1)
            For Laufvariable = 1 To AnzahlWerte
                If Minimum > Daten(Laufvariable) Then Minimum = Daten(Laufvariable)
            Next Laufvariable
        End If

        Return Minimum
    End Function

    ''' <summary>
    ''' Largest of Daten(1) through Daten(AnzahlWerte), or 0.0 when AnzahlWerte is below 1.
    ''' </summary>
    Public Function BerechneMaximum(ByVal Daten() As Double, ByVal AnzahlWerte As Integer) As Double

        Dim Laufvariable As Integer
        Dim Maximum As Double

        If AnzahlWerte < 1 Then
            Maximum = 0.0
        Else
            Maximum = Daten(1)
            For Laufvariable = 1 To AnzahlWerte
                If Maximum < Daten(Laufvariable) Then Maximum = Daten(Laufvariable)
            Next Laufvariable
        End If

        Return Maximum
    End Function


    ''' <summary>
    ''' Histogram of Daten(1) through Daten(AnzahlWerte) over AnzahlKlassen equal classes, counted
    ''' in slots 1 to AnzahlKlassen; slot 0 stays 0.
    ''' </summary>
    Public Function BerechneHaufigkeiten(ByVal Daten() As Double, ByVal AnzahlWerte As Integer, ByVal AnzahlKlassen As Integer) As Integer()

        Dim Laufvariable1, Laufvariable2 As Integer
        Dim Maximum, Minimum, Klassenbreite As Double
        Dim Haefigkeiten(AnzahlKlassen) As Integer
        Minimum = BerechneMinimum(Daten, AnzahlWerte)
        ' Rounds the minimum to two decimals through a Format/CDbl round trip, which uses the
        ' current culture both ways, then truncates it to hundredths with CInt.
        Minimum = CDbl(Format(100 * Minimum, "0.00")) / 100
        Minimum = Minimum * 100
        Minimum = CInt(Minimum) / 100
        ' The maximum is rounded to two decimals, shifted up by 0.005, and rounded to two decimals
        ' again.
        Maximum = BerechneMaximum(Daten, AnzahlWerte)
        Maximum = CDbl(Format(100 * Maximum, " 0.00 ")) / 100
        Maximum = Maximum + 0.005
        Maximum = CDbl(Format(Maximum, " 0.00 "))
        ' With Minimum 0, Maximum 1 and four classes, the width is 0.25 and the upper bounds are
        ' 0.25, 0.5, 0.75 and 1.0.
        Klassenbreite = (Maximum - Minimum) / AnzahlKlassen
        Dim Klassengrenze(AnzahlKlassen) As Object

        ' Festsetzung der Klassengrenzen
        For Laufvariable1 = 1 To AnzahlKlassen
            Klassengrenze(Laufvariable1) = Laufvariable1 * Klassenbreite + Minimum
        Next Laufvariable1
        ' Klasseneinteilung auf den Datensatz anwenden
        For Laufvariable1 = 1 To AnzahlWerte
            For Laufvariable2 = 1 To AnzahlKlassen
                ' Each value goes to the first class whose upper bound is strictly greater, so 0.5
                ' lands in class 3. Values at or above the last bound are not counted.
                If Daten(Laufvariable1) < Klassengrenze(Laufvariable2) Then
                    Haefigkeiten(Laufvariable2) = Haefigkeiten(Laufvariable2) + 1
                    Exit For
                End If
            Next Laufvariable2
        Next Laufvariable1

        Return Haefigkeiten
    End Function

    ''' <summary>
    ''' Empirical p-quantile of the AnzahlWerte+1 values Daten(0) through Daten(AnzahlWerte), taken
    ''' from a sorted copy so the caller's array keeps its order.
    ''' </summary>
    Public Function BerechneEmpirischesQuantil(ByVal Daten() As Double, ByVal AnzahlWerte As Integer, ByVal p As Double) As Double

        Dim Laufvariable As Integer
        Dim Quantil As Double
        Dim pn As Double 'Produkt aus p * n
        Dim Datenkopie(AnzahlWerte) As Double

        ' In einem ersten Schritt wird eine Kopie der Daten erstellt
        For Laufvariable = 0 To AnzahlWerte
            ' Copies first because Array.Sort sorts in place.
            Datenkopie(Laufvariable) = Daten(Laufvariable)
        Next Laufvariable
        ' Die Kopie wird der Größe nach sortiert
        Array.Sort(Datenkopie)

        'Esmuß zunächst geprüft werden, ob pn eine ganze Zahl ist:
        pn = AnzahlWerte * p
        ' The Double Mod test tells whether pn is whole. If it is, the result averages sorted
        ' entries pn and pn+1; otherwise the Double index pn+0.5 converts to Integer, giving the
        ' next index up. Sorted {1,2,3,4,5} with AnzahlWerte 4 gives 3.5 for p = 0.5 and 3 for p =
        ' 0.3. Entry pn+1 must exist, which excludes p = 1.
        If (10 * pn) Mod 10 = 0 Then
            'pn ist eine ganze Zahl
            Quantil = 0.5 * (Datenkopie(pn) + Datenkopie(pn + 1))
        Else
            'pn ist keine ganze Zahl
            Quantil = Datenkopie(pn + 0.5)
        End If

        Return Quantil
    End Function

    ''' <summary>
    ''' Interpolated p-quantile of a sorted copy of Daten(0) through Daten(AnzahlWerte), placing p
    ''' between neighbouring sorted entries.
    ''' </summary>
    Public Function BerechneInterpoliertesQuantil(ByVal Daten() As Double, ByVal AnzahlWerte As Integer, ByVal p As Double) As Double

        Dim Laufvariable As Integer
        Dim Quantil As Double
        Dim np As Double 'Produkt aus n * p+1
        Dim Datenkopie(AnzahlWerte) As Double

        ' In einem ersten Schritt wird eine Kopie der Daten erstellt
        For Laufvariable = 0 To AnzahlWerte
            Datenkopie(Laufvariable) = Daten(Laufvariable)
        Next Laufvariable
        ' Die Kopie wird der Größe nach sortiert
        Array.Sort(Datenkopie)

        ' Maps p onto the sorted index scale: AnzahlWerte 4 and p = 0.5 give np = 2.5.
        np = (AnzahlWerte - 1) * p + 1

        ' k = CInt(np-0.5) is the lower neighbour, and the fractional distance np-k blends toward
        ' entry k+1. Sorted {1,2,3,4,5} gives 3 + 0.5*1 = 3.5 for p = 0.5 and 2 + 0.75*1 = 2.75
        ' for p = 0.25.
        Quantil = (Datenkopie(np - 0.5) + (np - CInt(np - 0.5)) * (Datenkopie(CInt(np - 0.5) + 1) - Datenkopie(np - 0.5)))

        Return Quantil
    End Function

    Public Sub CopyChart(ByVal TheChart As DataVisualization.Charting.Chart)
        ' The chart is rendered as JPEG into memory and decoded again, so the clipboard receives a
        ' plain bitmap of that rendering.
        Using stream As New System.IO.MemoryStream

            TheChart.SaveImage(stream, DataVisualization.Charting.ChartImageFormat.Jpeg)

            Using bm As New Bitmap(stream)
                ' Mono's clipboard reads the image only when it is asked for, so it gets a copy
                ' that outlives this block.
                Clipboard.SetImage(New Bitmap(bm))

            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Draws the chart as JPEG at the page origin. The image goes straight to the page: under Mono
    ''' the clipboard gives no image back.
    ''' </summary>
    Public Sub PrintChart(ByVal TheChart As DataVisualization.Charting.Chart, ByVal e As Drawing.Printing.PrintPageEventArgs)
        Using stream As New System.IO.MemoryStream

            TheChart.SaveImage(stream, DataVisualization.Charting.ChartImageFormat.Jpeg)

            Using bm As New Bitmap(stream)
                e.Graphics.DrawImage(bm, 0, 0)
            End Using

        End Using
    End Sub

    ''' <summary>
    ''' Writes the chart as a JPEG file; FileMode.Create replaces any existing file with that name.
    ''' </summary>
    Public Sub SaveChart(ByVal TheChart As DataVisualization.Charting.Chart, ByVal Filename As String)
        Using stream As New System.IO.MemoryStream

            TheChart.SaveImage(stream, DataVisualization.Charting.ChartImageFormat.Jpeg)

            ' bm.RawFormat of a bitmap decoded from JPEG is JPEG, so the file is JPEG whatever
            ' extension Filename has.
            Using bm As New Bitmap(stream), file As New IO.FileStream(Filename, IO.FileMode.Create)
                ' Through a FileStream, which maps the backslashes of the path under Mono.
                bm.Save(file, bm.RawFormat)

            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Upper bound first. Rnd() lies in [0,1), so the result lies in [lowerbound, upperbound).
    ''' </summary>
    Public Function Uniform(ByVal upperbound As Double, lowerbound As Double) As Double
        Uniform = (upperbound - lowerbound) * Rnd() + lowerbound
    End Function

    ''' <summary>
    ''' Opens a saved file with the desktop's program for it. Mono 6.8 refuses to hand a document
    ''' on ("Access denied"): the file stays saved and the refusal is shown.
    ''' </summary>
    Public Sub OpenWithDesktopProgram(ByVal FileName As String)
        ' Only Win32Exception is caught and shown; any other exception from Process.Start reaches
        ' the caller.
        Try
            Process.Start(FileName)
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox(ex.Message & vbNewLine & FileName, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the space character; tabs and other whitespace stay.
    ''' </summary>
    Public Function ReplaceSpaces(ByVal a As String) As String
        Return a.Replace(" ", "")
    End Function

    ''' <summary>
    ''' Rejection sampling of a normal density with candidates taken uniformly from lower to upper,
    ''' so every result lies within the bounds.
    ''' </summary>
    Public Function Rnd_Gauss(ByVal Erwartungswert As Double, Varianz As Double, lower As Double, upper As Double) As Double
        Dim Xtest As Double
        Dim Ytest As Double
        Dim FXtest As Double
        Dim Marker As Boolean

        Marker = True

        ' Repeats until a candidate is accepted. With mean 0 and variance 1, a candidate at 0 has
        ' density 0.399 and is accepted with that probability, and candidates far from the mean
        ' rarely are, so bounds lying far from the mean mean many passes.
        Do Until Marker = False
            Xtest = Uniform(upper, lower)
            Ytest = Rnd()
            ' The normal density at Xtest, compared with a uniform draw Ytest.
            FXtest = (Math.Sqrt(2 * Math.PI * Varianz)) ^ (-1) * Math.Exp(-1 * ((Xtest - Erwartungswert) ^ 2 / (2 * Varianz)))
            If Ytest < FXtest Then
                Rnd_Gauss = Xtest
                Marker = False
            End If
        Loop
        Return Rnd_Gauss
    End Function

    ''' <summary>
    ''' Returns mu + sqrt(Varianz)*N with N from one Box-Muller pair. Each call draws fresh u1 and
    ''' u2, and Sim's parity picks the sine or cosine member. With u1 = e^-2, u2 = 0.25 and an even
    ''' Sim, N = 2*sin(π/2) = 2.
    ''' </summary>
    Public Function BOXMULLER(ByVal mu As Double, ByVal Varianz As Double, Sim As Integer) As Double
        Dim u1 As Double
        Dim u2 As Double
        Dim N As Double

        u1 = Rnd()
        u2 = Rnd()
        ' Even Sim takes the sine member, odd Sim the cosine member.
        If (Sim Mod 2 = 0) Then ' even
            N = (-2.0 * Math.Log(u1)) ^ 0.5 * Math.Sin(2.0 * Math.PI * u2)
        Else ' not even -> odd
            N = (-2.0 * Math.Log(u1)) ^ 0.5 * Math.Cos(2.0 * Math.PI * u2)
        End If
        BOXMULLER = mu + Math.Sqrt(Varianz) * N ' standard normal distribution
    End Function

    ''' <summary>
    ''' Polar method: draws points in the square [-1,1)², keeps the first one strictly inside the
    ''' unit circle and not at its centre, and scales it to a normal deviate. Sim's parity selects
    ''' the V1 or V2 coordinate.
    ''' </summary>
    Public Function Marsaglia(ByVal mu As Double, ByVal Varianz As Double, Sim As Integer) As Double
        Dim Marker As Integer
        Dim u1 As Double
        Dim u2 As Double
        Dim V1 As Double
        Dim V2 As Double
        Dim S As Double
        Dim Wert As Double
        Marker = 10

        ' Marker 10 means still searching and 5 means accepted; about π/4 of the draws are
        ' accepted.
        Do Until Marker = 5
            u1 = Rnd()
            u2 = Rnd()
            V1 = 2 * u1 - 1
            V2 = 2 * u2 - 1
            S = V1 ^ 2 + V2 ^ 2

            ' S must be below 1 and nonzero, so that Log(S) is negative and finite.
            If S < 1 And S <> 0 Then
                Marker = 5

                ' With V1 = 0.6 and V2 = 0, S = 0.36 and Wert ≈ 2.382, so an even Sim returns mu +
                ' 1.429*sqrt(Varianz).
                Wert = (-2 * Math.Log(S) / S) ^ 0.5

                If Sim Mod 2 = 0 Then ' even
                    Marsaglia = mu + Math.Sqrt(Varianz) * V1 * Wert
                Else ' not even -> odd
                    Marsaglia = mu + Math.Sqrt(Varianz) * V2 * Wert
                End If
            End If
        Loop
    End Function

    ''' <summary>
    ''' Returns exp(ln(Erwartungswert) + Varianz*Z) with Z from Marsaglia(0, 1, 1). The median is
    ''' therefore Erwartungswert, and Varianz multiplies Z directly as a scale on the log level.
    ''' Erwartungswert must be positive for the log to be finite.
    ''' </summary>
    Public Function LogNormal(ByVal Erwartungswert As Double, Varianz As Double) As Double
        LogNormal = Varianz * Marsaglia(0.0, 1.0, 1) + Math.Log(Erwartungswert)
        LogNormal = Math.Exp(LogNormal)
    End Function

    ''' <summary>
    ''' Each column takes every stratum [s / n, (s + 1) / n) once, in its own random order, and
    ''' scales it to [Lowers, Uppers). With n = 4, stratum 2 and bounds 1 and 5, the value lies in
    ''' [3, 4). Row NumofIterations and column dimension stay 0.
    ''' </summary>
    Function LatinHyperCube(ByVal Intitials() As Double, Lowers() As Double, Uppers() As Double, ByVal dimension As Integer, ByVal NumofIterations As Integer) As Double(,)
        Dim Druckpunkt(NumofIterations, dimension) As Double
        Dim Druckpunkterng(NumofIterations, dimension) As Double
        Dim x As Double = 0.0
        ' Width of one stratum on the unit scale: 0.25 for four iterations.
        Dim w As Double = 1.0 / NumofIterations
        ' For each dimension, sorting 0 to NumofIterations-1 by random keys gives an independent
        ' random permutation, so each stratum is used exactly once per column.
        Dim Strata = Enumerable.Range(0, dimension).Select(Function(r) Enumerable.Range(0, NumofIterations).OrderBy(Function(s) Rnd()).ToArray()).ToArray()

        For q = 0 To NumofIterations - 1
            For r = 0 To dimension - 1
                x = Strata(r)(q) * w
                ' Jitters uniformly inside the chosen stratum: stratum 2 with w = 0.25 lands in
                ' [0.5, 0.75).
                Druckpunkt(q, r) = x + Rnd() * w
                ' Maps the unit value linearly onto [Lowers(r), Uppers(r)), so both arrays need at
                ' least dimension entries.
                Druckpunkterng(q, r) = Druckpunkt(q, r) * (Uppers(r) - Lowers(r)) + Lowers(r)
            Next
        Next

        Return Druckpunkterng
    End Function

    ''' <summary>
    ''' Rejection sampling of a triangular density with mode Erwartungswert over [lowerbound,
    ''' upperbound). Candidates come from Uniform, so one of the three density branches always
    ''' applies. For bounds 0 and 4 with mode 2, the density peaks at 0.5 and is 0.25 at x = 1.
    ''' </summary>
    Public Function Triangular(ByVal Erwartungswert As Double, upperbound As Double, lowerbound As Double) As Double
        Dim Xtest As Double
        Dim Ytest As Double
        Dim FXtest As Double
        Dim Marker As Boolean

        Marker = True

        Do Until Marker = False
            Xtest = Uniform(upperbound, lowerbound)
            Ytest = Rnd()
            ' Rising edge left of the mode, a point value at the mode, and a falling edge right of
            ' it.
            If Xtest < Erwartungswert And Xtest >= lowerbound Then
                FXtest = 2 * (Xtest - lowerbound) / ((upperbound - lowerbound) * (Erwartungswert - lowerbound))
            End If
            If Xtest = Erwartungswert Then
                FXtest = 2 / (upperbound - lowerbound)
            End If
            If Xtest > Erwartungswert And Xtest <= upperbound Then
                FXtest = 2 * (upperbound - Xtest) / ((upperbound - lowerbound) * (upperbound - Erwartungswert))
            End If
            ' A uniform Ytest below the density accepts the candidate; otherwise the loop draws
            ' again.
            If Ytest < FXtest Then
                Triangular = Xtest
                Marker = False
            End If
        Loop
        Return Triangular
    End Function

    ''' <summary>
    ''' Samples the triangular distribution directly by inverting its cumulative distribution, using
    ''' one Rnd() per call and no rejection loop.
    ''' </summary>
    Public Function Triangular2(ByVal peak As Double, upperbound As Double, lowerbound As Double) As Double
        Dim Test As Double
        Test = Rnd()
        ' The threshold is the probability mass left of the peak. For bounds 0 and 4 with peak 2
        ' it is 0.5: Test = 0.125 gives sqrt(8*0.125) = 1, and Test = 0.875 gives 4 - 1 = 3.
        If Test < (peak - lowerbound) / (upperbound - lowerbound) Then
            Triangular2 = lowerbound + Math.Sqrt((upperbound - lowerbound) * (peak - lowerbound) * Test)
        Else
            Triangular2 = upperbound - Math.Sqrt((upperbound - lowerbound) * (upperbound - peak) * (1 - Test))
        End If
    End Function
End Module
