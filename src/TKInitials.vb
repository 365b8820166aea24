' The form turns a log Kow value into a bioconcentration factor, an uptake rate and an elimination
' rate, using per-species regression coefficients. These coefficients are read from the
' TKRegression table of a SQLite file in the executable's Data folder. On load, the rows fill a
' shared DataTable and a combo box in the same order, so the combo box's SelectedIndex picks the
' coefficient row. WriteResult passes columns a, b, x and y to a TKRegression object and calls
' LinearRegression. It then prints the inputs and results, and copies both rates into
' CaliValiForm's FitDataGrid.
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms
Imports System.Math

Public Class TKInitials

    ''' <summary>
    ''' Column order follows the SELECT: 0 Species, 1 to 4 the coefficients a, b, x, y, and 5
    ''' Reference.
    ''' </summary>
    Dim myRegressionData As New DataTable

    Private Sub CalculateButton_Click(sender As Object, e As EventArgs) Handles CalculateButton.Click
        WriteResult()
    End Sub

    Public Sub WriteResult()

        ' The log Kow text converts implicitly to Double, so empty or non-numeric text is refused
        ' before anything is written.
        If Not IsNumeric(LogKOWTextBox.Text) Then
            MsgBox("Please enter a number for log Kow.", MsgBoxStyle.Question)
            Exit Sub
        End If
        Dim myTKRegressionModule As New TKRegression(LogKOWTextBox.Text, RegressionComboBox.Text, ReferenceTextBox.Text)
        Dim myRegressionValues(3) As Double

        ' The offset of one skips the Species column, so array slots 0 to 3 hold a, b, x, y in the
        ' order LinearRegression expects; each cell is converted implicitly to Double.
        For i = 0 To 3
            myRegressionValues(i) = myRegressionData.Rows(RegressionComboBox.SelectedIndex).ItemArray(i + 1)
        Next
        myTKRegressionModule.LinearRegression(myRegressionValues(0), myRegressionValues(1), myRegressionValues(2), myRegressionValues(3))

        ResultRTB.Text = ""
        ResultRTB.Text = "Estimation of uptake and elimnation rate based on regression concerning " & RegressionComboBox.Text & " found in " & ReferenceTextBox.Text & vbCr
        ResultRTB.AppendText(vbCr)
        ResultRTB.AppendText("BCF = 10 ^ (a * logKow + b)" & vbCr)
        ResultRTB.AppendText("kout = 1 / (10 ^ (x * logKow + y))" & vbCr)
        ResultRTB.AppendText("kin = 10 ^ ((a - x) * logKow + (b - y)" & vbCr)
        ResultRTB.AppendText(vbCr)
        ResultRTB.AppendText("Logkow " & vbTab & LogKOWTextBox.Text & vbCr)
        ResultRTB.AppendText("a " & vbTab & myRegressionData.Rows(RegressionComboBox.SelectedIndex).ItemArray(1).ToString & vbCr)
        ResultRTB.AppendText("b " & vbTab & myRegressionData.Rows(RegressionComboBox.SelectedIndex).ItemArray(2).ToString & vbCr)
        ResultRTB.AppendText("x " & vbTab & myRegressionData.Rows(RegressionComboBox.SelectedIndex).ItemArray(3).ToString & vbCr)
        ResultRTB.AppendText("y " & vbTab & myRegressionData.Rows(RegressionComboBox.SelectedIndex).ItemArray(4).ToString & vbCr)
        ResultRTB.AppendText(vbCr)
        ResultRTB.AppendText("Result" & vbCr)
        ResultRTB.AppendText("BCF" & vbTab & myTKRegressionModule.BCF.ToString & vbCr)
        ResultRTB.AppendText("kin" & vbTab & myTKRegressionModule.k_in.ToString & vbCr)
        ResultRTB.AppendText("kout" & vbTab & myTKRegressionModule.k_out.ToString & vbCr)

        'Pass results to FitDataGrid
        CaliValiForm.FitDataGrid(2, 0).Value = (myTKRegressionModule.k_in.ToString)
        CaliValiForm.FitDataGrid(2, 1).Value = (myTKRegressionModule.k_out.ToString)
        ' Rows 4 and 5 of column 2 get the same k_in and k_out as rows 0 and 1; the grid indexer
        ' takes the column first, then the row, and the rates are stored as text.
        CaliValiForm.FitDataGrid(2, 4).Value = (myTKRegressionModule.k_in.ToString)
        CaliValiForm.FitDataGrid(2, 5).Value = (myTKRegressionModule.k_out.ToString)


    End Sub

    Private Sub AbrButton_Click(sender As Object, e As EventArgs) Handles AbrButton.Click
        Me.Close()

    End Sub

    Private Sub TKInitials_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'This Sub loads the existing TKRegression Data into the ComboBox

        Dim selectcmd As String
        Dim myAdapter As SQLite.SQLiteDataAdapter
        ' The database is found relative to the running executable, not the working directory.
        Dim dbfile As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"
        Dim myBindingSource As New BindingSource
        Dim mySQLCommand As New SQLite.SQLiteCommand
        Dim myConnection As SQLite.SQLiteConnection

        myConnection = New SQLite.SQLiteConnection("Data Source=" & dbfile)
        myAdapter = New SQLite.SQLiteDataAdapter

        selectcmd = "SELECT Species,a,b,x,y, Reference FROM TKRegression"
        ' Fill appends to existing rows, so clearing first keeps a single copy of the query result
        ' in the table.
        myRegressionData.Clear()

        'Read data to source
        myConnection.Open()
        mySQLCommand = New SQLite.SQLiteCommand(selectcmd, myConnection)
        myAdapter.SelectCommand = mySQLCommand
        myAdapter.Fill(myRegressionData)
        myBindingSource.DataSource = (myRegressionData)
        mySQLCommand.Dispose()
        myConnection.Close()

        ' Items are added in DataTable row order, which keeps combo index i pointing at row i for
        ' WriteResult and the reference lookup.
        For i = 0 To (myRegressionData.Rows.Count - 1)
            RegressionComboBox.Items.Add(myRegressionData.Rows(i).ItemArray(0).ToString)
        Next
        ' Setting the index raises SelectedIndexChanged, which fills the reference box; this needs
        ' at least one row in TKRegression.
        RegressionComboBox.SelectedIndex = 0

    End Sub

    Private Sub RegressionComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RegressionComboBox.SelectedIndexChanged
        ' An index of -1 means no selection, and there is no row to read then.
        If RegressionComboBox.SelectedIndex > -1 Then
            ReferenceTextBox.Text = myRegressionData.Rows(RegressionComboBox.SelectedIndex).ItemArray(5).ToString
        End If
    End Sub
End Class


Public Class TKRegression
    'This class represents a TKREgression and holds its main properties


#Region "Declarations"

    Dim RefName As String
    Dim SpeciesName As String

    Dim k_invalue As Double
    Dim k_outvalue As Double
    Dim logKowvalue As Double
    Dim BCFvalue As Double

#End Region


    Public Property Species As String
        Get
            Return SpeciesName
        End Get
        Set(ByVal Value As String)
            SpeciesName = Value
        End Set
    End Property

    Public Property Reference As String
        Get
            Return RefName
        End Get
        Set(ByVal Value As String)
            RefName = Value
        End Set
    End Property

    Public Property logKow As Double
        Get
            Return logKowvalue
        End Get
        Set(ByVal Value As Double)
            logKowvalue = Value
        End Set
    End Property

    Public Property k_in As Double
        Get
            Return k_invalue
        End Get
        Set(ByVal Value As Double)
            k_invalue = Value
        End Set
    End Property


    Public Property k_out As Double
        Get
            Return k_outvalue
        End Get
        Set(ByVal Value As Double)
            k_outvalue = Value
        End Set
    End Property

    Public Property BCF As Double
        Get
            Return BCFvalue
        End Get
        Set(ByVal Value As Double)
            BCFvalue = Value
        End Set
    End Property

    ''' <summary>
    ''' BCF, k_in and k_out stay 0 until LinearRegression is called.
    ''' </summary>
    Public Sub New(ByVal LogKow As Double, ByVal Species As String, ByVal Ref As String)
        Me.logKow = LogKow
        Me.Species = Species
        Me.Reference = Ref
    End Sub


    ''' <summary>
    ''' The three results are consistent by construction: k_in equals BCF times k_out, because the
    ''' exponents subtract. Example with a 0.85, b -0.7, x 0.5, y -1 and logKow 4: BCF is 10^2.7,
    ''' about 501; k_out is 1/10^1, which is 0.1; k_in is 10^1.7, about 50.1.
    ''' </summary>
    Public Sub LinearRegression(ByVal a As Double, ByVal b As Double, ByVal x As Double, ByVal y As Double)
        Dim myBCF As Double = 0
        Dim myk_in As Double = 0
        Dim myk_out As Double = 0

        myBCF = 10 ^ (a * logKowvalue + b)
        myk_in = 10 ^ ((a - x) * logKowvalue + (b - y))
        ' ^ binds tighter than /, so this is 1 divided by the whole power of ten.
        myk_out = 1 / 10 ^ (x * logKowvalue + y)
        'Return values to the object
        BCFvalue = myBCF
        k_invalue = myk_in
        k_outvalue = myk_out
    End Sub
End Class
