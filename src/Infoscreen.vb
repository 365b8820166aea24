''' <summary>
''' The main window: shows the version and opens the calibration, verification, prediction and
''' about screens.
''' </summary>
Public Class Infoscreen

    Private Sub CalibrationButton_Click(sender As Object, e As EventArgs) Handles CalibrationButton.Click
        ' CaliValiForm reads the flag in its Load, so it is set before the form is shown.
        Calibration = True
        CaliValiForm.Show()
    End Sub

    Private Sub VerificationButton_Click(sender As Object, e As EventArgs) Handles VerificationButton.Click
        Calibration = False
        CaliValiForm.Show()
    End Sub

    Private Sub PredictionButton_Click(sender As Object, e As EventArgs) Handles PredictionButton.Click
        PredictionForm.Show()
    End Sub

    Private Sub AboutButton_Click(sender As Object, e As EventArgs) Handles AboutButton.Click
        AboutForm.Show()
    End Sub
End Class
