Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' LCx over time under constant exposure: for each day, the concentration at which the predicted
''' survival over the survival at concentration 0 equals 1 - x/100.
''' </summary>
Public Class LCCalculator

    Private Sub LCCalculator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The 9 parameters from the same table and columns as PredictionForm's grid.
        Dim DASASAM_Pfad As String = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"
        Dim sqlDatenbank As New DataTable
        Using MyConnection As New SQLiteConnection("Data Source=" & DASASAM_Pfad)
            MyConnection.Open()
            Dim MyDataAdapter As New SQLiteDataAdapter(New SQLiteCommand("SELECT Model,Parameter, Value, Unit, Description FROM TKTDParameter", MyConnection))
            MyDataAdapter.Fill(sqlDatenbank)
        End Using
        TKDataGrid.DataSource = sqlDatenbank
        TKDataGrid.Columns(0).ReadOnly = True
        TKDataGrid.Columns(1).ReadOnly = True
        TKDataGrid.Columns(3).ReadOnly = True
        TKDataGrid.Columns(2).DefaultCellStyle.ForeColor = Color.Red
        TKDataGrid.Columns(4).Visible = False
    End Sub

    Private Sub DataBaseButton_Click(sender As Object, e As EventArgs) Handles DataBaseButton.Click
        TKTDDataEinlesenForm.Show(Me)
    End Sub

    ''' <summary>
    ''' Survival at the end of Day under constant exposure Conc, over the control's survival, minus
    ''' 1 - x/100 (Statisics.CalcLCx): positive below the LCx, negative above it.
    ''' </summary>
    Function LCxCriterion(Parameter() As Double, Conc As Double, Day As Integer, Xval As Integer) As Double
        Dim ExposureTime() As Double = {0.0, Day + 1.0}
        Dim Exposure(1, 1) As Double
        Exposure(0, 1) = Conc
        Exposure(1, 1) = Conc
        Dim output(,,) As Double
        If GUTS_SDRadioButton.Checked Then
            output = New GUTS_SD("", "", Parameter(0), Parameter(1), Parameter(2), Parameter(3), Parameter(8), "").Run(1 / 24, Day, 1, ExposureTime, Exposure, True, 0.1, 0.001, 1)
        Else
            output = New GUTS_IT("", "", Parameter(4), Parameter(5), Parameter(6), Parameter(7), Parameter(8), "").Run(1 / 24, Day, 1, ExposureTime, Exposure, True, 0.1, 0.001, 1)
        End If
        Dim Statisticscontrol As New Statisics(New Double() {0}, New Double() {0}, 0)
        Return Statisticscontrol.CalcLCx(output(24 * Day, 4, 0), output(24 * Day, 4, 1), Xval)
    End Function

    ''' <summary>
    ''' LCx at Day by bisection; NaN when even a very high concentration leaves the effect below x.
    ''' </summary>
    Function CalculatingLCx(Parameter() As Double, Day As Integer, Xval As Integer) As Double
        Dim lower As Double = 0.0
        Dim upper As Double = 1.0
        ' The upper bound is raised until the criterion changes sign.
        While LCxCriterion(Parameter, upper, Day, Xval) > 0
            lower = upper
            upper = 10 * upper
            If upper > 1.0E+15 Then Return Double.NaN
        End While
        For m = 1 To 100
            Dim middle As Double = (lower + upper) / 2
            If LCxCriterion(Parameter, middle, Day, Xval) > 0 Then lower = middle Else upper = middle
            If upper - lower < 0.000001 * upper Then Exit For
        Next
        Return (lower + upper) / 2
    End Function

    Private Sub CalculateButton_Click(sender As Object, e As EventArgs) Handles CalculateButton.Click
        Dim Parameter(TKDataGrid.RowCount - 1) As Double
        For i = 0 To TKDataGrid.RowCount - 1
            Parameter(i) = CDbl(TKDataGrid.Item(2, i).Value)
        Next
        Dim Xval As Integer = CInt(EffectTextBox.Text)
        ResultDataGrid.Rows.Clear()
        For Day = 1 To CInt(DaysTextBox.Text)
            Dim LCx As Double = CalculatingLCx(Parameter, Day, Xval)
            ResultDataGrid.Rows.Add(Day, If(Double.IsNaN(LCx), "-", LCx.ToString("0.0000")))
        Next
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub
End Class
