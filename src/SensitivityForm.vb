''' <summary>
''' Sensitivity of the prediction just made: each parameter of its model is lowered and raised by
''' the variation, the prediction is run again with the same exposure, and the survival at the last
''' day is compared.
''' </summary>
Public Class SensitivityForm

    Private Sub SensitivityForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The parameters of the prediction, as PredictionForm's grid holds them.
        TKDataGrid.Rows.Clear()
        For i = 0 To PredictionForm.TKDataGrid.RowCount - 1
            TKDataGrid.Rows.Add(PredictionForm.TKDataGrid.Item(0, i).Value, PredictionForm.TKDataGrid.Item(1, i).Value, PredictionForm.TKDataGrid.Item(2, i).Value, PredictionForm.TKDataGrid.Item(3, i).Value)
        Next
    End Sub

    Private Sub DataBaseButton_Click(sender As Object, e As EventArgs) Handles DataBaseButton.Click
        TKTDDataEinlesenForm.Show(Me)
    End Sub

    ''' <summary>
    ''' Survival at the last day of the prediction's exposure, days, interpolation and model.
    ''' </summary>
    Function SurvivalAtLastDay(ByVal Parameter() As Double) As Double
        Dim Days As Integer = CInt(PredictionForm.DaysComboBox.Text)
        ' With a dominant rate the second rate takes the first one's value, as in the prediction.
        If PredictionForm.DominantRateCheckBox.Checked Then
            If PredictionForm.GUTS_SDRadioButton.Checked Then Parameter(1) = Parameter(0) Else Parameter(5) = Parameter(4)
        End If
        Dim output(,,) As Double
        If PredictionForm.GUTS_SDRadioButton.Checked Then
            output = New GUTS_SD("", "", Parameter(0), Parameter(1), Parameter(2), Parameter(3), Parameter(8), "").Run(1 / 24, Days, 1, time, PredictionForm.extConcMatrix, LinInt, 0.1, 0.001, 1)
        Else
            output = New GUTS_IT("", "", Parameter(4), Parameter(5), Parameter(6), Parameter(7), Parameter(8), "").Run(1 / 24, Days, 1, time, PredictionForm.extConcMatrix, LinInt, 0.1, 0.001, 1)
        End If
        Return output(24 * Days, 4, 1)
    End Function

    Private Sub CalculateButton_Click(sender As Object, e As EventArgs) Handles CalculateButton.Click
        Dim Variation As Double = CDbl(VariationTextBox.Text) / 100
        Dim BaseValues(TKDataGrid.RowCount - 1) As Double
        For i = 0 To TKDataGrid.RowCount - 1
            BaseValues(i) = CDbl(TKDataGrid.Item(2, i).Value)
        Next
        Dim Rows As New List(Of Integer)
        If PredictionForm.GUTS_SDRadioButton.Checked Then Rows.AddRange({0, 1, 2, 3, 8}) Else Rows.AddRange({4, 5, 6, 7, 8})

        Dim BaseSurvival As Double = SurvivalAtLastDay(CType(BaseValues.Clone(), Double()))
        ResultDataGrid.Rows.Clear()
        For Each Row In Rows
            Dim Lowered = CType(BaseValues.Clone(), Double())
            Dim Raised = CType(BaseValues.Clone(), Double())
            Lowered(Row) = BaseValues(Row) * (1 - Variation)
            Raised(Row) = BaseValues(Row) * (1 + Variation)
            Dim LoweredSurvival As Double = SurvivalAtLastDay(Lowered)
            Dim RaisedSurvival As Double = SurvivalAtLastDay(Raised)
            ' Relative change of survival per relative change of the parameter.
            Dim Sensitivity As Double = (RaisedSurvival - LoweredSurvival) / BaseSurvival / (2 * Variation)
            ResultDataGrid.Rows.Add(TKDataGrid.Item(1, Row).Value, BaseSurvival.ToString("0.0000"), LoweredSurvival.ToString("0.0000"), RaisedSurvival.ToString("0.0000"), Sensitivity.ToString("0.0000"))
        Next
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub
End Class
