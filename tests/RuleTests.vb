''' <summary>The model runs and statistics that the jobs rest on.</summary>
Public Class RuleTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Module1.ExactSolution = False
    End Sub

    ''' <summary>Survival at day 4 of a constant exposure, in column 1 (column 0 is unexposed).</summary>
    Private Shared Function Day4(model As Object, concentration As Double, exact As Boolean) As Double
        Module1.ExactSolution = exact
        Dim exposure(1, 1) As Double
        exposure(0, 1) = concentration
        exposure(1, 1) = concentration
        Return model.Run(1 / 24, 4, 1, {0.0, 5.0}, exposure, True, 0.1, 0.001, 1)(96, 4, 1)
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub GutsSDKillsOnlyAboveTheThreshold(exact As Boolean)
        Dim model As New GUTS_SD("", "", 0.5, 0.5, 0.2, 2, 0.01, "")
        ' The internal concentration 1.9 * (1 - exp(-2)) stays below the threshold 2.
        Assert.Equal(Math.Exp(-0.04), Day4(model, 1.9, exact), 6)
        Assert.InRange(Day4(model, 8, exact), 0.05, 0.5)
    End Sub

    <Fact>
    Public Sub GutsSDApproximateSolutionFollowsTheExactOne()
        Dim model As New GUTS_SD("", "", 0.5, 0.5, 0.2, 2, 0.01, "")
        Assert.Equal(Day4(model, 8, True), Day4(model, 8, False), 2)
    End Sub

    <Fact>
    Public Sub GutsITSurvivalIsTheShareAboveTheThresholdDistribution()
        Dim model As New GUTS_IT("", "", 0.5, 0.5, 5, 3, 0.01, "")
        Dim internal = 8 * (1 - Math.Exp(-0.5 * 4))
        ' hb acts up to the row's own time, as in GUTS-SD.
        Dim expected = (1 - 1 / (1 + (internal / 5) ^ -3)) * Math.Exp(-0.01 * 4)
        Assert.Equal(expected, Day4(model, 8, True), 6)
        Assert.Equal(expected, Day4(model, 8, False), 2)
        ' A small relative-change bound stops refining at the sub-step limit, as in GUTS-SD.
        Dim exposure(1, 1) As Double
        exposure(0, 1) = 8
        exposure(1, 1) = 8
        Assert.Equal(Day4(model, 8, False), model.Run(1 / 24, 4, 1, {0.0, 5.0}, exposure, True, 0.000001, 0.001, 1)(96, 4, 1), 2)
    End Sub

    <Fact>
    Public Sub MultinomialLikelihoodWeighsDeathsAndSurvivors()
        Dim stats As New Statisics({10, 8, 5}, {1, 0.8, 0.5}, 2)
        Assert.Equal(2 * Math.Log(0.2) + 3 * Math.Log(0.3) + 5 * Math.Log(0.5), stats.MultinomialLogLikelihood(stats.Observed, stats.Calculated, 2), 9)
        ' The likelihood is largest where the predicted probabilities match the observed shares.
        Assert.True(stats.MultinomialLogLikelihood({10, 8, 5}, {1, 0.8, 0.5}, 2) > stats.MultinomialLogLikelihood({10, 8, 5}, {1, 0.9, 0.7}, 2))
    End Sub

    <Fact>
    Public Sub GoodnessOfFitIsPerfectForEqualSeries()
        Dim stats As New Statisics({20, 15, 9, 4}, {20, 15, 9, 4}, 4)
        Assert.Equal(0.0, stats.QuadraticDeviation(stats.Observed, stats.Calculated, 4))
        Assert.Equal(1.0, stats.RSquare(), 9)
        Assert.Equal(1.0, stats.ModelEfficiency(), 9)
        Assert.Equal(0.0, stats.ChiSquareModelError(2))
        Dim off As New Statisics({20, 15, 9, 4}, {19, 16, 8, 5}, 4)
        ' Model error: 100 / mean * sqrt(squared residuals / chi-square 95% quantile for 2 df).
        Assert.Equal(100 / 12 * Math.Sqrt(4 / 5.99146455), off.ChiSquareModelError(2), 6)
        ' The normal log likelihood: n / 2 times the log of the squared residuals, once.
        Assert.Equal(2 * Math.Log(4), off.NormalLogLikelihood(off.Observed, off.Calculated, 4), 9)
    End Sub

    <Fact>
    Public Sub InterpolatedQuantilesBoundTheSample()
        ' The confidence intervals place the sample from index 1; index 0 holds 0.
        Dim sample() As Double = {0, 7, 1, 9, 3, 5, 2, 8, 4, 10, 6}
        Assert.Equal(5.5, BerechneInterpoliertesQuantil(sample, 10, 0.5), 9)
        Assert.Equal(1.45, BerechneInterpoliertesQuantil(sample, 10, 0.05), 9)
        Assert.Equal(9.55, BerechneInterpoliertesQuantil(sample, 10, 0.95), 9)
        Assert.Equal({7, 1, 9}, sample.Skip(1).Take(3).ToArray())
    End Sub
End Class
