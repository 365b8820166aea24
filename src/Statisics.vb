''' <summary>
''' Computes goodness-of-fit measures that compare an observed series with a calculated one, plus
''' helpers for a growth rate, a product of survival ratios and an LCx condition. The constructor
''' stores the observed and calculated arrays and a count. The measures with no parameters read
''' those fields, while the other functions take their arrays and count as arguments. Composite
''' measures are built from the basic ones: Mean calls Sum, RootMeanSquare calls
''' MeanQuadraticDeviation, and the scaled errors call QuadraticDeviation, TotalSumSquares and Mean.
''' Most loops run over a passed count rather than array lengths, so each array must hold at least
''' that many entries.
''' </summary>
Public Class Statisics
    ''' <summary>
    ''' The arrays are kept as the references passed in, and the instance measures read only their
    ''' first NumberValue entries.
    ''' </summary>
    Private TimeDataValue(), ObservedValue(), CalculatedValue() As Double
    ''' <summary>
    ''' The count of paired entries the instance measures use. It is not checked against array
    ''' lengths, so a larger value raises IndexOutOfRangeException.
    ''' </summary>
    Private NumberValue As Integer
    Private DataNameValue As String
    Property TimeData() As Double()
        Get
            Return TimeDataValue
        End Get
        Set(ByVal value As Double())
            TimeDataValue = value
        End Set
    End Property
    Property Observed() As Double()
        Get
            Return ObservedValue
        End Get
        Set(ByVal value As Double())
            ObservedValue = value
        End Set
    End Property
    Property Calculated() As Double()
        Get
            Return CalculatedValue
        End Get
        Set(ByVal value As Double())
            CalculatedValue = value
        End Set
    End Property
    Property Number() As Integer
        Get
            Return NumberValue
        End Get
        Set(ByVal value As Integer)
            NumberValue = value
        End Set
    End Property
    Property DataName() As String
        Get
            Return DataNameValue
        End Get
        Set(ByVal value As String)
            DataNameValue = value
        End Set
    End Property

    ''' <summary>
    ''' Sets only the observed values, the calculated values and the count. TimeData and DataName
    ''' stay Nothing until assigned through their properties, and DataToString needs TimeData.
    ''' </summary>
    Sub New(ByVal ObservedValues As Double(), ByVal CalculatedValues As Double(), ByVal NumberValues As Integer)
        ObservedValue = ObservedValues
        CalculatedValue = CalculatedValues
        NumberValue = NumberValues
    End Sub

    ''' <summary>
    ''' With NumberData 0 this is 0 / 0, which gives NaN rather than an exception because Double
    ''' division does not throw.
    ''' </summary>
    Function Mean(ByVal Data() As Double, ByVal NumberData As Integer) As Double
        Dim MeanValue As Double = 0

        MeanValue = Sum(Data, NumberData) / NumberData

        Return MeanValue
    End Function

    ''' <summary>
    ''' Adds entries 0 to NumberData - 1, and NumberData of 0 or less skips the loop and returns 0.
    ''' </summary>
    Function Sum(ByVal Data() As Double, ByVal NumberData As Integer) As Double
        Dim SumValue As Double = 0

        For i = 0 To NumberData - 1
            SumValue += Data(i)
        Next

        Return SumValue
    End Function

    ''' <summary>
    ''' Sums the absolute differences of paired entries, e.g. 10, 20 against 12, 18 gives 2 + 2 = 4.
    ''' </summary>
    Function AbsoluteDeviation(ByVal Data1() As Double, ByVal Data2() As Double, ByVal NumberData As Integer) As Double
        Dim AbsoluteDeviationValue As Double = 0

        For i = 0 To NumberData - 1
            AbsoluteDeviationValue += Math.Abs(Data1(i) - Data2(i))
        Next

        Return AbsoluteDeviationValue
    End Function

    ''' <summary>
    ''' Scales each term by 1 / NumberData. The / operator yields Double, so the factor is not
    ''' truncated to 0, and 10, 20 against 12, 18 gives 2.
    ''' </summary>
    Function AbsoluteMeanDeviation(ByVal Data1() As Double, ByVal Data2() As Double, ByVal NumberData As Integer) As Double
        Dim AbsoluteMeanDeviationValue As Double = 0

        For i = 0 To NumberData - 1
            AbsoluteMeanDeviationValue += 1 / NumberData * Math.Abs(Data1(i) - Data2(i))
        Next

        Return AbsoluteMeanDeviationValue
    End Function

    ''' <summary>
    ''' Sums the squared differences, so the order of the two arrays does not matter, e.g. 10, 20
    ''' against 12, 18 gives 4 + 4 = 8.
    ''' </summary>
    Function QuadraticDeviation(ByVal Data1() As Double, ByVal Data2() As Double, ByVal NumberData As Integer) As Double
        Dim QuadraticDeviationValue As Double = 0

        For i = 0 To NumberData - 1
            QuadraticDeviationValue += (Data1(i) - Data2(i)) ^ 2
        Next

        Return QuadraticDeviationValue
    End Function

    Function NormalLogLikelihood(ByVal Data1() As Double, ByVal Data2() As Double, ByVal NumberData As Integer) As Double
        Dim NormalLogLikelihoodValue As Double = 0

        ' Every pass assigns the same value, so the result is NumberData / 2 ×
        ' ln(QuadraticDeviation). NumberData 0 returns 0, and a perfect fit gives ln 0, which is
        ' negative infinity.
        For i = 0 To NumberData - 1
            NormalLogLikelihoodValue = NumberData / 2 * Math.Log(QuadraticDeviation(Data1, Data2, NumberData))
        Next

        Return NormalLogLikelihoodValue
    End Function

    ''' <summary>
    ''' Reads indices 0 to NumberData, so both arrays need NumberData + 1 entries. Each drop in
    ''' count over an interval is weighted by the log of the drop in probability, e.g. counts 10, 8,
    ''' 5 with probabilities 1, 0.8, 0.5 and NumberData 2 give 2 ln 0.2 + 3 ln 0.3 + 5 ln 0.5.
    ''' </summary>
    Function MultinomialLogLikelihood(ByVal ObservedNumber() As Double, CalculatedProbability As Double(), ByVal NumberData As Integer) As Double
        ' S. 439 Aufzählförmie bei Carey
        Dim MultinomialLogLikelihoodValue As Double = 0
        For i = 1 To NumberData
            ' Raises probability drops below 1e-6, including zero or negative ones, to 1e-6 so the
            ' log stays finite.
            MultinomialLogLikelihoodValue += (ObservedNumber(i - 1) - ObservedNumber(i)) * Math.Log(Math.Max(CalculatedProbability(i - 1) - CalculatedProbability(i), 0.000001))
        Next
        ' Index NumberData holds what remains after the last interval, weighted by the log of the
        ' final probability.
        MultinomialLogLikelihoodValue += (ObservedNumber(NumberData)) * Math.Log(Math.Max(CalculatedProbability(NumberData), 0.000001))
        Return MultinomialLogLikelihoodValue
    End Function

    ''' <summary>
    ''' Product in Double, so counts above 12 do not overflow; n of zero or below returns 1.
    ''' </summary>
    Private Function Fakultät(ByVal n As Integer) As Double
        Dim ReturnValue As Double = 1
        For i = 1 To n
            ReturnValue *= i
        Next
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Unlike MultinomialLogLikelihood, this reads only indices 0 to NumberData - 1. It multiplies
    ''' p^k / k! for each interval's count drop k and probability drop p.
    ''' </summary>
    Function MultinomialLikelihood(ByVal ObservedNumber() As Double, CalculatedProbability As Double(), ByVal NumberData As Integer) As Double
        ' Poisson distribution function for dead animals
        Dim PartPoissionDistrution As Double = 1
        ' Covers the NumberData - 1 intervals between consecutive entries, and NumberData 1 skips
        ' the loop.
        For i = 1 To NumberData - 1
            ' CInt rounds counts to the nearest integer.
            PartPoissionDistrution *= (CalculatedProbability(i - 1) - CalculatedProbability(i)) ^ (ObservedNumber(i - 1) - ObservedNumber(i)) / Fakultät(CInt(ObservedNumber(i - 1) - ObservedNumber(i)))
        Next
        ' Multiplies by the factorial of the first count and by the term for the count at the last
        ' index, e.g. counts 10, 8 with probabilities 1, 0.8 give (0.2^2 / 2!) × 10! × 0.8^8 / 8!.
        PartPoissionDistrution *= Fakultät(CInt(ObservedNumber(0))) * (CalculatedProbability(NumberData - 1)) ^ (ObservedNumber(NumberData - 1)) / Fakultät(CInt(ObservedNumber(NumberData - 1)))
        ' Negated, so a larger product returns a smaller value.
        Return -1 * PartPoissionDistrution
    End Function

    ''' <summary>
    ''' Averages the squared differences, e.g. 10, 20 against 12, 18 gives (4 + 4) / 2 = 4.
    ''' </summary>
    Function MeanQuadraticDeviation(ByVal Data1() As Double, ByVal Data2() As Double, ByVal NumberData As Integer) As Double
        Dim MeanQuadraticDeviationValue As Double = 0

        For i = 0 To NumberData - 1
            MeanQuadraticDeviationValue += 1 / NumberData * (Data1(i) - Data2(i)) ^ 2
        Next

        Return MeanQuadraticDeviationValue
    End Function

    ''' <summary>
    ''' Takes the square root of MeanQuadraticDeviation, so the pair above gives 2.
    ''' </summary>
    Function RootMeanSquare(ByVal Data1() As Double, ByVal Data2() As Double, ByVal NumberData As Integer) As Double
        Dim RootMeanSquareValue As Double = 0

        RootMeanSquareValue = Math.Sqrt(MeanQuadraticDeviation(Data1, Data2, NumberData))

        Return RootMeanSquareValue
    End Function

    ''' <summary>
    ''' Divides the total absolute deviation by the observed total, e.g. observed 10, 20 and
    ''' calculated 12, 18 give 4 / 30 ≈ 0.133. An observed total of 0 yields infinity or NaN.
    ''' </summary>
    Function ScaledTotalError() As Double
        Dim ScaledtotalErrorValue As Double = 0

        ScaledtotalErrorValue = AbsoluteDeviation(ObservedValue, CalculatedValue, NumberValue) / Sum(ObservedValue, NumberValue)

        Return ScaledtotalErrorValue
    End Function

    ''' <summary>
    ''' Divides the root of the mean squared error by the observed mean, so the same pair gives √(8
    ''' / 2) / 15 = 2 / 15 ≈ 0.133.
    ''' </summary>
    Function ScaledRootMeanSquaredError() As Double
        Dim ScaledrootMeanSquareValue As Double = 0

        ScaledrootMeanSquareValue = Math.Sqrt(QuadraticDeviation(CalculatedValue, ObservedValue, NumberValue) / NumberValue) / Mean(ObservedValue, NumberValue)

        Return ScaledrootMeanSquareValue
    End Function

    ''' <summary>
    ''' Treats Data2 as the reference, so a zero in Data2 makes that term infinite or NaN.
    ''' </summary>
    Function AbsoluteRelativeDeviation(ByVal Data1() As Double, ByVal Data2() As Double, ByVal NumberData As Integer) As Double
        Dim AbsoluteRelativeDeviationValue As Double = 0

        For i = 0 To NumberData - 1
            AbsoluteRelativeDeviationValue += Math.Abs(1 - Data1(i) / Data2(i))
        Next

        Return AbsoluteRelativeDeviationValue
    End Function

    ''' <summary>
    ''' Subtracts squared error over the spread of observations around their mean from 1, so the
    ''' same pair gives 1 − 8 / 50 = 0.84. Observations that are all equal make the divisor 0.
    ''' </summary>
    Function ModelEfficiency() As Double
        Dim ModelEfficiencyValue As Double = 0

        ModelEfficiencyValue = 1 - QuadraticDeviation(CalculatedValue, ObservedValue, NumberValue) / TotalSumSquares(ObservedValue, NumberValue)

        Return ModelEfficiencyValue
    End Function

    ''' <summary>
    ''' Squares the Pearson correlation. For the same pair the cross products sum to (−5)(−3) + 5 ×
    ''' 3 = 30 and the sums of squares are 50 and 18, giving (30 / √900)² = 1.
    ''' </summary>
    Function RSquare() As Double
        Dim RSquareValue As Double = 0
        Dim ProductObservedAndCalculated As Double = 0


        For i = 0 To NumberValue - 1
            ProductObservedAndCalculated += (ObservedValue(i) - Mean(ObservedValue, NumberValue)) * (CalculatedValue(i) - Mean(CalculatedValue, NumberValue))
        Next

        RSquareValue = (ProductObservedAndCalculated / Math.Sqrt(TotalSumSquares(ObservedValue, NumberValue) * TotalSumSquares(CalculatedValue, NumberValue))) ^ 2

        Return RSquareValue
    End Function

    ''' <summary>
    ''' Sums squared deviations from the mean of the first NumberData entries, e.g. 10, 20 give 25 +
    ''' 25 = 50.
    ''' </summary>
    Function TotalSumSquares(ByVal Data() As Double, ByVal NumberData As Integer) As Double
        Dim TotalSumSquareValue As Double = 0

        For i = 0 To NumberData - 1
            TotalSumSquareValue += (Data(i) - Mean(Data, NumberData)) ^ 2
        Next

        Return TotalSumSquareValue
    End Function

    ''' <summary>
    ''' Degrees 1 to 57 return tabulated values and 0 returns −99. Any other degree matches no Case,
    ''' which leaves TableValue at its default of 0.
    ''' </summary>
    Function ChiSquareTableValue(ByVal DegreeeofFreedom As Integer) As Double
        Dim TableValue As Double
        'Values from wiki 2014 Aug 19 https://en.wikipedia.org/wiki/Chi-squared_table
        Select Case DegreeeofFreedom

            Case 0
                TableValue = -99
            Case 1
                TableValue = 3.841459149
            Case 2
                TableValue = 5.99146455
            Case 3
                TableValue = 7.81472776
            Case 4
                TableValue = 9.48772904
            Case 5
                TableValue = 11.0704978
            Case 6
                TableValue = 12.5915872
            Case 7
                TableValue = 14.0671404
            Case 8
                TableValue = 15.5073131
            Case 9
                TableValue = 16.9189776
            Case 10
                TableValue = 18.3070381
            Case 11
                TableValue = 19.6751376
            Case 12
                TableValue = 21.0260698
            Case 13
                TableValue = 22.3620325
            Case 14
                TableValue = 23.6847913
            Case 15
                TableValue = 24.9957901
            Case 16
                TableValue = 26.2962276
            Case 17
                TableValue = 27.5871116
            Case 18
                TableValue = 28.8692994
            Case 19
                TableValue = 30.1435272
            Case 20
                TableValue = 31.4104329
            Case 21
                TableValue = 32.6705733409
            Case 22
                TableValue = 33.9244384714
            Case 23
                TableValue = 35.1724616269
            Case 24
                TableValue = 36.4150285018
            Case 25
                TableValue = 37.6524841335
            Case 26
                TableValue = 38.8851386598
            Case 27
                TableValue = 40.1132720694
            Case 28
                TableValue = 41.3371381514
            Case 29
                TableValue = 42.5569678043
            Case 30
                TableValue = 43.7729718257
            Case 31
                TableValue = 44.9853432804
            Case 32
                TableValue = 46.1942595203
            Case 33
                TableValue = 47.3998839191
            Case 34
                TableValue = 48.6023673673
            Case 35
                TableValue = 49.8018495682
            Case 36
                TableValue = 50.9984601657
            Case 37
                TableValue = 52.1923197301
            Case 38
                TableValue = 53.383540623
            Case 39
                TableValue = 54.5722277589
            Case 40
                TableValue = 55.7584792789
            Case 41
                TableValue = 56.9423871468
            Case 42
                TableValue = 58.1240376809
            Case 43
                TableValue = 59.3035120269
            Case 44
                TableValue = 60.4808865823
            Case 45
                TableValue = 61.6562333763
            Case 46
                TableValue = 62.8296204114
            Case 47
                TableValue = 64.0011119722
            Case 48
                TableValue = 65.1707689036
            Case 49
                TableValue = 66.338648863
            Case 50
                TableValue = 67.5048065495
            Case 51
                TableValue = 68.6692939123
            Case 52
                TableValue = 69.8321603398
            Case 53
                TableValue = 70.9934528338
            Case 54
                TableValue = 72.153216167
            Case 55
                TableValue = 73.3114930291
            Case 56
                TableValue = 74.4683241593
            Case 57
                TableValue = 75.6237484694

        End Select
        Return TableValue
    End Function

    ''' <summary>
    ''' A zero observation yields infinity or NaN, and observed 10, 20 with calculated 12, 18 give 4
    ''' / 10 + 4 / 20 = 0.6.
    ''' </summary>
    Function ChiSquare() As Double
        Dim ChiSquareValue As Double = 0
        For i = 0 To NumberValue - 1
            ChiSquareValue += (ObservedValue(i) - CalculatedValue(i)) ^ 2 / ObservedValue(i)
        Next
        Return ChiSquareValue
    End Function

    Function ChiSquareModelError(ByVal DegreeFreedom As Integer) As Double
        Dim ChiSquareModelErrorValue As Double = 0
        ' For the pair above with 1 degree of freedom this gives 100 / 15 × √(8 / 3.841459149) ≈
        ' 9.62. A table value of 0 divides by zero, and −99 makes the root NaN.
        ChiSquareModelErrorValue = 100 / Mean(ObservedValue, NumberValue) * Math.Sqrt(1 / ChiSquareTableValue(DegreeFreedom) * QuadraticDeviation(CalculatedValue, ObservedValue, NumberValue))
        Return ChiSquareModelErrorValue
    End Function

    ''' <summary>
    ''' Builds a tab-separated table headed by DataName, with a one-based row number, time,
    ''' observation and calculation for each entry. It returns the builder itself, so callers can
    ''' append more.
    ''' </summary>
    Function DataToString() As Text.StringBuilder
        Dim GoodnessOfFitStringBuilder As New Text.StringBuilder
        GoodnessOfFitStringBuilder.AppendLine()
        GoodnessOfFitStringBuilder.AppendLine(DataNameValue)
        GoodnessOfFitStringBuilder.AppendLine()
        GoodnessOfFitStringBuilder.AppendLine("#" + vbTab + "Time" + vbTab + "Observation" + vbTab + "Calculation")

        ' One line for each of the NumberValue entries.
        For i As Integer = 0 To NumberValue - 1
            ' Only the calculated value gets a fixed three-decimal format, and the other columns
            ' use ToString with the current culture.
            GoodnessOfFitStringBuilder.AppendLine((i + 1).ToString + vbTab + TimeDataValue(i).ToString + vbTab + ObservedValue(i).ToString + vbTab + CalculatedValue(i).ToString("0.000"))
        Next

        GoodnessOfFitStringBuilder.AppendLine()
        Return GoodnessOfFitStringBuilder
    End Function

    ''' <summary>
    ''' For example, 10 at time 0 and 20 at time 2 give ln 2 / 2 ≈ 0.347, and a zero data value
    ''' gives an infinite log.
    ''' </summary>
    Function GrowthRate(ByVal a As Integer, ByVal b As Integer, ByVal TimePointData() As Double, ByVal Data As Double()) As Double
        ' defined as 1/d ln (y(t2)/y(t1)) Where d = t1-t2 dimension is [1/t]
        GrowthRate = 0
        GrowthRate = (Math.Log(Data(b)) - Math.Log(Data(a))) / (TimePointData(b) - TimePointData(a))
    End Function

    ''' <summary>
    ''' Reads Data(a − 1), so a must be at least 1. If a is greater than b the loop is skipped and 1
    ''' is returned, boxed as Object.
    ''' </summary>
    Function KaplanMaierSurivalRate(ByVal a As Integer, ByVal b As Integer, ByVal TimePointData() As Double, ByVal Data As Double()) As Object
        Dim KaplanMaier As Double = 1
        ' Each factor is the survival over one interval, for indices a to b inclusive; e.g. 10, 8,
        ' 5 with a = 1, b = 2 give 0.8 × 0.625 = 0.5.
        For i = a To b
            KaplanMaier *= Data(i) / Data(i - 1)
        Next
        KaplanMaierSurivalRate = KaplanMaier
    End Function
    Function CalcLCx(ByVal ControlSurvialValue As Double, ByVal PredictedSurvivalValue As Double, ByVal FractionEffect As Integer) As Double
        ' LCx is a constant mortality for a given internal concentration = 1- PredictedSurvive(max conzentration)/PredictedSurvive(tx,c0=0)= 1 - x/100
        Dim LCxValue As Double = 0
        ' The result is zero exactly when predicted over control survival equals 1 − x / 100, e.g.
        ' control 0.9, predicted 0.45 and x 50 give 0.5 − 0.5 = 0. The / operator yields Double,
        ' so x / 100 is not truncated.
        LCxValue = PredictedSurvivalValue / ControlSurvialValue - (1 - FractionEffect / 100)
        CalcLCx = LCxValue
    End Function
End Class
