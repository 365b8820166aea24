''' <summary>
''' Checks the start screen against a freshly copied database: the main window shows its version,
''' the Calibration button opens the calibration form in calibration mode with nine rows in both
''' parameter grids and h_b last, and About fills its version, release notes and contact boxes. Each
''' test closes all open forms itself at its end.
''' </summary>
Public Class StartTests
    Public Sub New()
        FreshDatabase()
    End Sub

    <Fact>
    Public Sub MainWindowShowsVersionAndOpensCalibrationWithTheNineParameters()
        Dim main = Forms.Infoscreen
        main.Show()
        Assert.Contains("1.01", main.Version.Text)
        main.CalibrationButton.PerformClick()
        Dim cali = Forms.CaliValiForm
        Assert.True(Module1.Calibration)
        Assert.Equal("Start Calibration", cali.StartButton.Text)
        Assert.Equal(9, cali.TKDataGrid.RowCount)
        Assert.Equal(9, cali.FitDataGrid.RowCount)
        Assert.Equal("h_b", cali.FitDataGrid.Item(1, 8).Value)
        CloseForms()
    End Sub

    <Fact>
    Public Sub AboutShowsContactAndReleaseNotes()
        Dim main = Forms.Infoscreen
        main.Show()
        main.AboutButton.PerformClick()
        Dim about = Forms.AboutForm
        Assert.Contains("1.01", about.Version.Text)
        Assert.Contains("first release", about.ReleaseRichTextBox.Text)
        Assert.Contains("Dr. Jane Doe", about.ContactRichTextBox.Text)
        CloseForms()
    End Sub
End Class
