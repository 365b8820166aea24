' Compares observed with model-predicted survival at three levels: each treatment of each study,
' each study pooled over its treatments from index 1 upward, and all studies pooled together. Each
' level gets nine goodness-of-fit values, stored in StatisticResultArray,
' StatisticStudyResultArray and StatisticAllArray. For each treatment, measured counts lose
' negative or repeated-time points and are paired with predictions read from
' PredictedSurvivalProbability. They then feed growth rates, lose their first time point and go to
' a Statisics object. Cleaned points are appended to per-study buffers, which are appended to
' data-set buffers, so each level reuses the level below. Each Statisics object appends its
' DataToString text to StatisticData in that order.
Partial Public Class ResultForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects Studys, NumberStudies, numparam and the result and growth-rate arrays to be sized
    ''' for the indices used here; StatisticData is replaced by a new builder on each call, so
    ''' earlier export text is dropped.
    ''' </summary>
    Sub CalculatingStatistics()
        ' linear array for saving data to below detection limit
        Dim LinA As New LinA
        Dim index As Integer
        Dim Index1 As Integer
        Dim indexDBL As Integer
        Dim NumberData As Integer
        'this is the measured survival data
        Dim MSurvData(Studys(1).NumberTimePoints - 1) As Double
        Dim MSurvData1(Studys(1).NumberTimePoints - 1) As Double
        Dim CalSurvData As Double()
        ReDim CalSurvData(Studys(1).NumberTimePoints - 1)
        Dim CalSurvData1 As Double()
        ReDim CalSurvData1(Studys(1).NumberTimePoints - 1)
        Dim MTimed() As Double

        Dim RTime(Studys(1).NumberTimePoints - 1) As Double
        Dim YTimeDatatoExport() As Double
        Dim ONetoExport() As Double
        Dim oSURVtoExport() As Double
        Dim CalSurvtoExport() As Double

        Dim TimeDatatoExport() As Double


        Dim MUE() As Double
        Dim SUE() As Double
        Dim RES() As Double
        Dim DI() As Double


        Dim statobject As Statisics

        ' The study buffers are dimensioned again at the start of each study, so only MUE, SUE,
        ' RES, DI and MTimed keep this starting size for the data-set pooling.
        ReDim YTimeDatatoExport(NumberStudies)
        ReDim ONetoExport(NumberStudies)
        ReDim oSURVtoExport(NumberStudies)
        ReDim CalSurvtoExport(NumberStudies)
        ReDim TimeDatatoExport(NumberStudies)
        ReDim MUE(NumberStudies)
        ReDim SUE(NumberStudies)
        ReDim RES(NumberStudies)
        ReDim DI(NumberStudies)
        ReDim MTimed(NumberStudies)


        NumberData = 0
        index = 0
        indexDBL = 0
        Index1 = 0

        'Collecting results to export
        StatisticData = New System.Text.StringBuilder


        'Calculation of statistic values

        For jj = 1 To NumberStudies
            ' Reset per study so pooled study statistics hold only this study's points; indexDBL
            ' restarts with them.
            ReDim YTimeDatatoExport(NumberStudies)
            ReDim ONetoExport(NumberStudies)
            ReDim oSURVtoExport(NumberStudies)
            ReDim CalSurvtoExport(NumberStudies)
            ReDim RTime(NumberStudies)
            indexDBL = 0

            For cc = 0 To (Studys(jj).NumberTreatments - 1)
                ReDim MSurvData(Studys(jj).NumberTimePoints - 1)
                ReDim MSurvData1(Studys(jj).NumberTimePoints - 1)
                ReDim CalSurvData(Studys(jj).NumberTimePoints - 1)
                ReDim CalSurvData1(Studys(jj).NumberTimePoints - 1)
                ReDim RTime(Studys(jj).NumberTimePoints - 1)
                ' index counts the entries removed from this treatment's arrays, so
                ' NumberTimePoints - index is the number still valid.
                index = 0

                'for loop

                For AA = 0 To Studys(jj).NumberTimePoints - 1
                    RTime(AA) = Studys(jj).MeasuredTime(AA)
                    MSurvData(AA) = Studys(jj).SurvivalNumberData(AA, cc) 'survival number
                    ' Probability is each count divided by the count at the first time point, so
                    ' the first entry is 1 when that count is nonzero.
                    MSurvData1(AA) = Studys(jj).SurvivalNumberData(AA, cc) / Studys(jj).SurvivalNumberData(0, cc) 'survival probability
                Next

                For A1 = 1 To (Studys(jj).NumberTimePoints - 1)

                    ' The tests read the unshrunk study data at original positions A1 and A1-1, so
                    ' in a run of equal times only the first is kept, and the first time point is
                    ' never dropped here.
                    If Studys(jj).SurvivalNumberData(A1, cc) < 0 Or Studys(jj).MeasuredTime(A1) = Studys(jj).MeasuredTime(A1 - 1) Then

                        ' A1 - index maps the original position onto the shrunk array: with 5 time
                        ' points and invalid points 2 and 3, the calls get (4, 2) then (3, 2),
                        ' since point 3 has moved into slot 2. The calculated arrays are still
                        ' zero but are trimmed too, so all five series stay aligned.
                        MSurvData = LinA.DeleteEntry(MSurvData, Studys(jj).NumberTimePoints - index - 1, A1 - index)
                        MSurvData1 = LinA.DeleteEntry(MSurvData1, Studys(jj).NumberTimePoints - index - 1, A1 - index)
                        RTime = LinA.DeleteEntry(RTime, Studys(jj).NumberTimePoints - index - 1, A1 - index)
                        CalSurvData = LinA.DeleteEntry(CalSurvData, Studys(jj).NumberTimePoints - index - 1, A1 - index)
                        CalSurvData1 = LinA.DeleteEntry(CalSurvData1, Studys(jj).NumberTimePoints - index - 1, A1 - index)

                        index = index + 1

                    End If

                Next

                'Calculation of the calculated number of alive organisms

                For A2 = 0 To Studys(jj).NumberTimePoints - index - 1
                    ' The prediction is looked up at the integer nearest 24 times the time (time
                    ' 1.5 gives 36) with a fixed second index of 4; multiplying by the initial
                    ' count turns the probability into a survivor count.
                    CalSurvData(A2) = Studys(jj).PredictedSurvivalProbability(CInt(24 * RTime(A2)), 4, cc) * Studys(jj).SurvivalNumberData(0, cc) 'calculated number of survivors (not in %!!)
                    CalSurvData1(A2) = Studys(jj).PredictedSurvivalProbability(CInt(24 * RTime(A2)), 4, cc) 'calculated survival probab
                Next

                'Calculation of the growth rates
                Dim StatGrowth As New Statisics(MSurvData, CalSurvData, Studys(jj).NumberTimePoints - index)

                ' Growth rates use consecutive pairs of cleaned points, first time point included,
                ' giving one fewer rate than points.
                For A3 = 0 To Studys(jj).NumberTimePoints - index - 2
                    GrowthRatesArrayObs(A3, cc, jj) = StatGrowth.GrowthRate(A3, A3 + 1, RTime, MSurvData)
                    GrowthRatesArrayPred(A3, cc, jj) = StatGrowth.GrowthRate(A3, A3 + 1, RTime, CalSurvData)
                Next

                ' Number of cleaned points that remain once the first time point is dropped below.
                NumObs(jj) = Studys(jj).NumberTimePoints - index - 1

                'Removing the first time point
                MSurvData = LinA.DeleteEntry(MSurvData, Studys(jj).NumberTimePoints - index - 1, 0)
                MSurvData1 = LinA.DeleteEntry(MSurvData1, Studys(jj).NumberTimePoints - index - 1, 0)
                RTime = LinA.DeleteEntry(RTime, Studys(jj).NumberTimePoints - index - 1, 0)
                CalSurvData = LinA.DeleteEntry(CalSurvData, Studys(jj).NumberTimePoints - index - 1, 0)
                CalSurvData1 = LinA.DeleteEntry(CalSurvData1, Studys(jj).NumberTimePoints - index - 1, 0)
                ' The first time point is removed only after the growth rates, so the fit
                ' statistics exclude it; index grows to count this removal.
                index = index + 1

                ' NumberData is the last valid index, not a count: with 5 points and none invalid,
                ' index becomes 1 and NumberData 3, so four points go to Statisics.
                NumberData = Studys(jj).NumberTimePoints - index - 1

                'Calculation of Statistic Function
                Dim StatA As New Statisics(MSurvData, CalSurvData, NumberData + 1)

                'Observed and calulated survival probability for export
                If SDataComboBox.SelectedIndex = 1 Then
                    ' With selection 1 the counts still go to the constructor, but the probability
                    ' series replace Observed and Calculated, which the deviation calls below
                    ' read.
                    StatA.Observed = MSurvData1
                    StatA.Calculated = CalSurvData1
                End If

                'Data name
                StatA.DataName = "Study " & jj.ToString & " - Conc " & cc.ToString
                StatA.TimeData = RTime


                'Calculation of the different Statistic values and saving in the array
                StatisticResultArray(0, cc, jj) = StatA.ChiSquare
                ' Degrees of freedom are the point count minus numparam.
                StatisticResultArray(1, cc, jj) = StatA.ChiSquareModelError(NumberData + 1 - numparam)
                StatisticResultArray(2, cc, jj) = StatA.RSquare
                StatisticResultArray(3, cc, jj) = StatA.ModelEfficiency
                StatisticResultArray(4, cc, jj) = StatA.AbsoluteDeviation(StatA.Observed, StatA.Calculated, StatA.Number)
                StatisticResultArray(5, cc, jj) = StatA.QuadraticDeviation(StatA.Observed, StatA.Calculated, StatA.Number)
                StatisticResultArray(6, cc, jj) = StatA.ScaledRootMeanSquaredError
                StatisticResultArray(7, cc, jj) = StatA.ScaledTotalError
                ' Slot 8 holds the negated multinomial log-likelihood of observed counts against
                ' predicted probabilities, passed NumberData rather than the count; the study and
                ' data-set levels sum this slot instead of recomputing it.
                StatisticResultArray(8, cc, jj) = (-StatA.MultinomialLogLikelihood(MSurvData, CalSurvData1, NumberData))

                'Data to export
                StatisticData = StatisticData.Append(StatA.DataToString)

                ' Data to export for all concentrations

                If cc > 0 Then

                    ' Only treatments with cc > 0 are pooled into the study buffers; treatment 0
                    ' still gets its own statistics above. Each point advances indexDBL, which
                    ' ends as the pooled count.
                    For ii = 0 To NumberData
                        YTimeDatatoExport = LinA.AddEntry(YTimeDatatoExport, YTimeDatatoExport.Length, indexDBL, MSurvData(ii))
                        ONetoExport = LinA.AddEntry(ONetoExport, ONetoExport.Length, indexDBL, MSurvData1(ii))
                        oSURVtoExport = LinA.AddEntry(oSURVtoExport, oSURVtoExport.Length, indexDBL, CalSurvData(ii))
                        CalSurvtoExport = LinA.AddEntry(CalSurvtoExport, CalSurvtoExport.Length, indexDBL, CalSurvData1(ii))
                        TimeDatatoExport = LinA.AddEntry(TimeDatatoExport, TimeDatatoExport.Length, indexDBL, RTime(ii))
                        indexDBL = indexDBL + 1
                    Next
                End If
            Next

            'Calculate Statistic function over data of all concentrations
            Dim StatStudy As New Statisics(YTimeDatatoExport, oSURVtoExport, indexDBL)

            'Observed and calculated Survival probability for export
            If SDataComboBox.SelectedIndex = 1 Then
                ' Same switch to probabilities as for single treatments.
                StatStudy.Observed = ONetoExport
                StatStudy.Calculated = CalSurvtoExport
            End If

            'Data name
            StatStudy.DataName = "Study " & jj.ToString()
            StatStudy.TimeData = TimeDatatoExport

            'Calculation of the different Statistic values and saving in the array for the entire study
            StatisticStudyResultArray(0, jj) = StatStudy.ChiSquare
            StatisticStudyResultArray(1, jj) = StatStudy.ChiSquareModelError(indexDBL - numparam)
            StatisticStudyResultArray(2, jj) = StatStudy.RSquare
            StatisticStudyResultArray(3, jj) = StatStudy.ModelEfficiency
            StatisticStudyResultArray(4, jj) = StatStudy.AbsoluteDeviation(StatStudy.Observed, StatStudy.Calculated, StatStudy.Number)
            StatisticStudyResultArray(5, jj) = StatStudy.QuadraticDeviation(StatStudy.Observed, StatStudy.Calculated, StatStudy.Number)
            StatisticStudyResultArray(6, jj) = StatStudy.ScaledRootMeanSquaredError
            StatisticStudyResultArray(7, jj) = StatStudy.ScaledTotalError
            ' The study likelihood is the sum over treatments 1 onward, matching the treatments
            ' pooled into the buffers.
            StatisticStudyResultArray(8, jj) = 0

            For cc = 1 To Studys(jj).NumberTreatments - 1
                StatisticStudyResultArray(8, jj) = StatisticStudyResultArray(8, jj) + StatisticResultArray(8, cc, jj)
            Next

            ' Data to Export
            StatisticData = StatisticData.Append(StatStudy.DataToString)

            'Values of statistic array for entire data set 
            For AA = 0 To indexDBL - 1
                ' Index1 is never reset, so each study's pooled points follow those of earlier
                ' studies in the data-set buffers.
                MUE = LinA.AddEntry(MUE, MUE.Length, Index1, YTimeDatatoExport(AA))
                SUE = LinA.AddEntry(SUE, SUE.Length, Index1, ONetoExport(AA))
                RES = LinA.AddEntry(RES, RES.Length, Index1, oSURVtoExport(AA))
                DI = LinA.AddEntry(DI, DI.Length, Index1, CalSurvtoExport(AA))
                MTimed = LinA.AddEntry(MTimed, MTimed.Length, Index1, TimeDatatoExport(AA))
                Index1 = Index1 + 1
            Next

        Next

        'Calculate Statistic function over data set over all studies
        statobject = New Statisics(MUE, RES, Index1)

        'Observed and calculated Survival probability for export
        If SDataComboBox.SelectedIndex = 1 Then
            statobject.Observed = SUE
            statobject.Calculated = DI
        End If

        'Data name
        statobject.DataName = "All"
        statobject.TimeData = MTimed

        'Calculation of the different Statistic values and saving in the array
        StatisticAllArray(0) = statobject.ChiSquare
        ' The overall fit uses every pooled point from all studies, with numparam subtracted for
        ' the degrees of freedom.
        StatisticAllArray(1) = statobject.ChiSquareModelError(Index1 - numparam)
        StatisticAllArray(2) = statobject.RSquare
        StatisticAllArray(3) = statobject.ModelEfficiency
        StatisticAllArray(4) = statobject.AbsoluteDeviation(statobject.Observed, statobject.Calculated, statobject.Number)
        StatisticAllArray(5) = statobject.QuadraticDeviation(statobject.Observed, statobject.Calculated, statobject.Number)
        StatisticAllArray(6) = statobject.ScaledRootMeanSquaredError
        StatisticAllArray(7) = statobject.ScaledTotalError
        StatisticAllArray(8) = 0


        ' The overall likelihood sums the per-study sums, so treatment 0 of each study is again
        ' left out.
        For kk As Integer = 1 To NumberStudies

            StatisticAllArray(8) = StatisticAllArray(8) + StatisticStudyResultArray(8, kk)
        Next

        'Data to export
        StatisticData = StatisticData.Append(statobject.DataToString)

    End Sub
End Class
