''' <summary>
''' On load, the form fills its version label, a contact box and a release-notes box with fixed
''' text, then scrolls the release notes to their end.
''' </summary>
Public Class AboutForm

    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ContactRichTextBox.TextChanged

    End Sub

    Private Sub AboutForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Version.Text = "Version 1.01 (13.02.2019)"

        With Me.ContactRichTextBox
            .BackColor = Color.White
            .Text = "Dr. Jane Doe" & vbNewLine
            ' The colour is applied while the box holds only its first line, before the remaining
            ' lines are appended.
            .SelectAll()
            .SelectionColor = Color.FromArgb(57, 142, 196)
            .DeselectAll()
            .Text += "Example Research Institute" & vbNewLine
            .Text += "Sample Street 1" & vbNewLine
            .Text += "12345 Sampletown, Germany" & vbNewLine
            .Text += "Phone +49 0000 000-000" & vbNewLine
            .Text += "jane.doe@institute.example"
        End With

        With Me.ReleaseRichTextBox
            ' Each release entry starts with a separator line and is appended to whatever text the
            ' box already holds.
            .Text += "________________________" & vbNewLine
            .Text += "GUTS-3S 1.0 (21.06.2018)" & vbNewLine
            .Text += "first release" & vbNewLine
            .Text += "________________________" & vbNewLine
            .Text += "GUTS-3S 1.01 (13.02.2019)" & vbNewLine
            .Text += "Repair of index error in calculation of confidence intervals (fit Likelihood). Adding form containing contact and release information." & vbNewLine

        End With

        ReleaseRichTextBox.DeselectAll()
        ' Putting the caret at Text.Length, after the last character, lets ScrollToCaret bring the
        ' newest entry into view.
        ReleaseRichTextBox.Select(ReleaseRichTextBox.Text.Length, 1)
        ReleaseRichTextBox.ScrollToCaret()
        ReleaseRichTextBox.Update()

    End Sub
End Class
