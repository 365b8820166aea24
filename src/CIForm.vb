''' <summary>
''' Lets the user pick a diagram and closes on cancel. On load it lists four diagram names and
''' selects the first; the third is "Hazard Function" when GUTS_SDRadioButton on CaliValiForm is
''' checked and "Distribution Function" otherwise.
''' </summary>
Public Class CIForm

    Private Sub AbbrechenButton_Click(sender As Object, e As EventArgs) Handles AbbrechenButton.Click
        Close()
    End Sub

    Private Sub DiagrammComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DiagrammComboBox.SelectedIndexChanged

    End Sub

    Private Sub CIForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DiagrammComboBox.Items.Clear()
        DiagrammComboBox.Items.Add("External Concentration Profile")
        DiagrammComboBox.Items.Add("Internal Concentration Profile")
        If CaliValiForm.GUTS_SDRadioButton.Checked = True Then
            DiagrammComboBox.Items.Add("Hazard Function")
        Else : DiagrammComboBox.Items.Add("Distribution Function")
        End If
        DiagrammComboBox.Items.Add("Survival Probability")
        DiagrammComboBox.SelectedIndex = 0
    End Sub
End Class
