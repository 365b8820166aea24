' Derives starting values for a model fit from the study chosen in StudyComboBox2 and writes them
' to column 2 of TKDataGrid and FitDataGrid. The main handler first estimates a rate from the
' positive survival counts of treatment column 0, by the method chosen in CalhbComboBox. It then
' fits two parameters to final mortality against each treatment's peak ExtKonzData value, and
' finally fits one more parameter with those results held fixed. Each step reads grid cells
' written by the step before, so the order matters. The shared Solution field is overwritten by
' each NelderMeadSolver run, and Studys is indexed as selection index plus one.
Imports Microsoft.SolverFoundation.Services
Imports Microsoft.SolverFoundation.Solvers

Partial Public Class CaliValiForm
    Inherits System.Windows.Forms.Form

    Private Sub HbButton_Click(sender As Object, e As EventArgs) Handles HbButton.Click
        ' Die TK- und Gesamtüberlebensrate werden berechnet
        Dim Timezaehler As Integer
        ' ReDim gives upper bound NumberTimePoints, so these arrays hold one slot more than
        ' needed; only the first Timezaehler+1 entries are filled.
        Dim ConReferenzdaten As Double() = Nothing
        Dim TimeReferenzdaten As Double() = Nothing
        Dim AusgleichsgeradeErgebnis As Double()
        Dim ExpoFitErgebnis As Double()
        Dim MaximumTK As Double() = Nothing
        Dim BinaryFitErgebnis As Double()
        Dim LogDistFittErgebnis As Double()
        Dim logQuotient As Double(,)
        Dim TKGrowthFitErgebnis As Double()
        ' Every later step indexes Studys through the combo box, so no study means nothing can be
        ' computed.
        If NumberStudies = 0 Then
            MsgBox("Please add at least one study.", MsgBoxStyle.Question)
        Else
            ' TK-Fit
            ReDim ConReferenzdaten(Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints)
            ReDim TimeReferenzdaten(Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints)
            ' Timezaehler ends as the last filled index. For column-0 counts 10, 8, 0, 5, the zero
            ' is skipped, Timezaehler ends at 2 and three points are passed on.
            Timezaehler = -1
            For i = 0 To Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints - 1
                If Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(i, 0) > 0 Then
                    Timezaehler = Timezaehler + 1
                    ConReferenzdaten(Timezaehler) = Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(i, 0)
                    TimeReferenzdaten(Timezaehler) = Studys(StudyComboBox2.SelectedIndex + 1).MeasuredTime(i)
                End If
            Next
            ' TK-Fit (spontanes Wachstum)
            If CalhbComboBox.SelectedIndex = 0 Then
                Dim TKStudy As New Statisics(TimeReferenzdaten, ConReferenzdaten, Timezaehler + 1)
                ' The growth rate is negated before it goes to the last TK row.
                TKDataGrid.Item(2, TKDataGrid.Rows.Count - 1).Value = -1 * TKStudy.GrowthRate(0, Timezaehler, TimeReferenzdaten, ConReferenzdaten)
            End If
            ' Kontroll-TK-Fit
            If CalhbComboBox.SelectedIndex = 1 Then
                ReDim AusgleichsgeradeErgebnis(1)
                ' The positive-only filtering above keeps the logarithm defined for this
                ' straight-line fit on log counts; the first result element is negated.
                AusgleichsgeradeErgebnis = Ausgleichsgerade(TimeReferenzdaten, LogVector(ConReferenzdaten, Timezaehler + 1), Timezaehler + 1)
                TKDataGrid.Item(2, TKDataGrid.Rows.Count - 1).Value = -AusgleichsgeradeErgebnis(0)
            End If
            If CalhbComboBox.SelectedIndex = 2 Then
                ' Lower and upper bounds of the first parameter both equal the first count, which
                ' pins it, so only the second varies, from 0.01 within 0 to 1000.
                Solution = NelderMeadSolver.Solve(Function(x) ExpoFit(TimeReferenzdaten, ConReferenzdaten, Timezaehler + 1, x), New Double() {ConReferenzdaten(0), 0.01}, New Double() {ConReferenzdaten(0), 0.0}, New Double() {ConReferenzdaten(0), 1000.0})
                ReDim ExpoFitErgebnis(3)
                ' The array holds the result code, the goal value, then the two parameter values.
                ExpoFitErgebnis(0) = CInt(Solution.Result)
                ExpoFitErgebnis(1) = Solution.GetSolutionValue(0)
                ExpoFitErgebnis(2) = Solution.GetValue(1)
                ExpoFitErgebnis(3) = Solution.GetValue(2)
                TKDataGrid.Item(2, TKDataGrid.Rows.Count - 1).Value = ExpoFitErgebnis(3)
            End If
            ' A CalhbComboBox index outside 0 to 2 leaves the TK cell unchanged, and that value is
            ' copied here anyway.
            FitDataGrid.Item(2, FitDataGrid.Rows.Count - 1).Value = TKDataGrid.Item(2, TKDataGrid.Rows.Count - 1).Value
            ' TK-Fit -Values
            Timezaehler = 0
            ' One slot per treatment after column 0, which is skipped.
            ReDim MaximumTK(Studys(StudyComboBox2.SelectedIndex + 1).NumberTreatments - 1)
            Dim MeasuredDataOfMax As Double()
            ' This buffer is reused and overwritten for each treatment.
            ReDim MeasuredDataOfMax(Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints)
            For j = 1 To Studys(StudyComboBox2.SelectedIndex + 1).NumberTreatments - 1
                For i = 0 To Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints - 1
                    MeasuredDataOfMax(i) = Studys(StudyComboBox2.SelectedIndex + 1).ExtKonzData(i, j)

                Next
                MaximumTK(j - 1) = BerechneMaximum(MeasuredDataOfMax, Studys(StudyComboBox2.SelectedIndex + 1).NumberTimepoints - 1)
            Next


            ' Binaerer Fit
            ReDim BinaryFitErgebnis(Studys(StudyComboBox2.SelectedIndex + 1).NumberTreatments - 1)

            ' Treatments whose initial count is zero are dropped, and the survivors are packed to
            ' the front. Timezaehler never exceeds k, so each shifted read is taken before its
            ' slot is overwritten. With k = 1..3 and k = 2 empty, slot 0 keeps k = 1 and slot 1
            ' takes k = 3.
            For k = 1 To Studys(StudyComboBox2.SelectedIndex + 1).NumberTreatments - 1
                If Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(0, k) > 0 Then
                    Timezaehler = Timezaehler + 1
                    MaximumTK(Timezaehler - 1) = MaximumTK(k - 1)
                    ' Final mortality fraction: 20 at the start and 5 at the last time gives 1 -
                    ' 5/20 = 0.75.
                    BinaryFitErgebnis(Timezaehler - 1) = 1 - (Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints - 1, k)) / (Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(0, k))
                End If
            Next
            ' This Statisics instance is used only for Mean, which gives the first start value;
            ' both parameters are bounded to 0.0001 to 1000.
            Dim LogVectorValues = New Statisics(MaximumTK, MaximumTK, Timezaehler)
            Solution = NelderMeadSolver.Solve(Function(x) LogDistFit(MaximumTK, BinaryFitErgebnis, Timezaehler, x), New Double() {LogVectorValues.Mean(MaximumTK, Timezaehler), 1}, New Double() {0.0001, 0.0001}, New Double() {1000, 1000})
            ReDim LogDistFittErgebnis(3)
            LogDistFittErgebnis(0) = CInt(Solution.Result)
            LogDistFittErgebnis(1) = Solution.GetSolutionValue(0)
            LogDistFittErgebnis(2) = Solution.GetValue(1)
            LogDistFittErgebnis(3) = Solution.GetValue(2)
            ' The two fitted parameters go to the third- and second-to-last rows of both grids.
            TKDataGrid.Item(2, TKDataGrid.Rows.Count - 3).Value = LogDistFittErgebnis(2)
            TKDataGrid.Item(2, TKDataGrid.Rows.Count - 2).Value = LogDistFittErgebnis(3)
            FitDataGrid.Item(2, FitDataGrid.Rows.Count - 2).Value = TKDataGrid.Item(2, TKDataGrid.Rows.Count - 2).Value
            FitDataGrid.Item(2, FitDataGrid.Rows.Count - 3).Value = TKDataGrid.Item(2, TKDataGrid.Rows.Count - 3).Value

            'Profiling


            FitDataGrid.Item(2, 3).Value = FitDataGrid.Item(2, FitDataGrid.Rows.Count - 3).Value
            ' Row 3 also receives the first parameter of this fit.
            TKDataGrid.Item(2, 3).Value = FitDataGrid.Item(2, 3).Value

            ' Gesamtüberlebensrate
            Timezaehler = 0
            ' Holds each count divided by the same treatment's initial count; zero counts keep the
            ' default 0.
            ReDim logQuotient(Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints, Studys(StudyComboBox2.SelectedIndex + 1).NumberTreatments - 1)
            For i = 0 To Studys(StudyComboBox2.SelectedIndex + 1).NumberTreatments - 1
                For j = 0 To Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints - 1
                    If Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(j, i) > 0 Then
                        logQuotient(j, i) = Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(j, i) / Studys(StudyComboBox2.SelectedIndex + 1).SurvivalNumberData(0, i)
                    End If
                Next
            Next
            ' Only the first parameter is free, starting at 0.1 within 1e-9 to 1000. The other two
            ' are pinned to the first parameter of the previous fit and to the rate in
            ' FitDataGrid's last row, so the earlier steps must have filled those cells.
            Solution = NelderMeadSolver.Solve(Function(x) KillingRateFit(TimeReferenzdaten, logQuotient, Studys(StudyComboBox2.SelectedIndex + 1).NumberTimePoints, MaximumTK, Studys(StudyComboBox2.SelectedIndex + 1).NumberTreatments - 1, x), New Double() {0.1, LogDistFittErgebnis(2), CDbl(FitDataGrid.Item(2, FitDataGrid.Rows.Count - 1).Value)}, New Double() {0.000000001, LogDistFittErgebnis(2), CDbl(FitDataGrid.Item(2, FitDataGrid.Rows.Count - 1).Value)}, New Double() {1000, LogDistFittErgebnis(2), CDbl(FitDataGrid.Item(2, FitDataGrid.Rows.Count - 1).Value)})
            ReDim TKGrowthFitErgebnis(4)
            TKGrowthFitErgebnis(0) = CInt(Solution.Result)
            TKGrowthFitErgebnis(1) = Solution.GetSolutionValue(0)
            TKGrowthFitErgebnis(2) = Solution.GetValue(1)
            TKGrowthFitErgebnis(3) = Solution.GetValue(2)
            TKGrowthFitErgebnis(4) = Solution.GetValue(3)
            ' The single free parameter is written to row 2 of both grids.
            FitDataGrid.Item(2, 2).Value = TKGrowthFitErgebnis(2)
            TKDataGrid.Item(2, 2).Value = FitDataGrid.Item(2, 2).Value
            TKInitials.Show()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Opens the data input form with this form as owner.
        TKTDDataEinlesenForm.Show(Me)
    End Sub


    ''' <summary>
    ''' Copies column 2 of every TKDataGrid row into FitDataGrid, so FitDataGrid needs at least as
    ''' many rows.
    ''' </summary>
    Public Sub DatenAustausch()
        For i As Integer = 0 To TKDataGrid.RowCount() - 1
            FitDataGrid.Item(2, i).Value = TKDataGrid.Item(2, i).Value
        Next
    End Sub

    Private Sub hbButtonMenuStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles hbButtonMenuStrip.Opening

    End Sub

    Private Sub CalhbComboBox_Click(sender As Object, e As EventArgs) Handles CalhbComboBox.Click

    End Sub

    Private Sub GUTS_ITRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles GUTS_ITRadioButton.CheckedChanged

    End Sub


    Private Sub InterPolCextComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles InterPolCextComboBox.SelectedIndexChanged

    End Sub
End Class
