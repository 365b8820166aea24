' Lets the user set model parameters and an exposure series, then runs a GUTS_SD or GUTS_IT model
' and shows the result. On load, the TKTDParameter table is read from a local SQLite file into
' TKDataGrid. The model radio buttons and the dominant-rate box then grey out and lock the grid
' rows that the chosen model does not use. The exposure is either one constant from extConcTextBox
' or a tab-separated time/concentration file read by txtDateiInput, which fills the shared time
' array and extConcMatrix. StartButton_Click rebuilds that series, applies the optional exposure
' factor, takes the parameters from grid column 2 and stores the model output in ResultMatrix
' before showing PredictionResultForm.
Imports System.Data.OleDb
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms
Imports System.Threading
Imports System.Data.SQLite
Imports System.IO
Public Class PredictionForm
    ''' <summary>
    ''' Full path of the chosen exposure file; stays Nothing until a file dialog is confirmed.
    ''' </summary>
    Private dateiname As String
    ''' <summary>
    ''' Column 1 holds the concentration for each time point; row i pairs with time(i).
    ''' </summary>
    Friend extConcMatrix(1000000, 10) As Double
    ''' <summary>
    ''' Upper row index used when refilling and scaling extConcMatrix; 2 for a constant exposure,
    ''' otherwise the file's line count including its header.
    ''' </summary>
    Private Werte As Double
    ''' <summary>
    ''' Set once a file has been chosen; Start then uses the file series instead of the constant in
    ''' extConcTextBox.
    ''' </summary>
    Private Cextvariable As Boolean = False
    ''' <summary>
    ''' The concentrations read from the file, one line per entry, kept unscaled for every Start.
    ''' </summary>
    Private txtValues() As Double
    Private Sub PredictionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'INITALIZATION
        'loading Table TK Parameter from local database on Start**********************************************

        Dim DASASAM_Pfad As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"
        Dim MyBindingSource As New BindingSource()
        Dim sqlstring As String
        Dim MyConnection As New SQLiteConnection("Data Source=" & DASASAM_Pfad)
        Dim sqlControl As New SQLiteCommand()
        Dim sqlDatenbank As New DataTable
        sqlstring = "SELECT " &
                    "Model,Parameter, " &
                    "Value, " &
                    "Unit, " &
                    "Description " &
                    " FROM TKTDParameter"

        Try
            Dim MyDataAdapter As New SQLiteDataAdapter()
            sqlDatenbank.Clear()
            MyConnection.Open()

            sqlControl = New SQLiteCommand(sqlstring, MyConnection)
            MyDataAdapter.SelectCommand = sqlControl
            MyDataAdapter.Fill(sqlDatenbank)
            MyBindingSource.DataSource = sqlDatenbank
            ' Bound once the table is filled: under Mono the grid makes its columns only then.
            TKDataGrid.DataSource = MyBindingSource
            MyConnection.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        'adjust display of data grid********************************
        TKDataGrid.Columns(0).ReadOnly = True
        ' Columns follow the SELECT order (0 Model, 1 Parameter, 2 Value, 3 Unit, 4 Description);
        ' locking Model, Parameter and Unit leaves only Value editable.
        TKDataGrid.Columns(1).ReadOnly = True
        TKDataGrid.Columns(3).ReadOnly = True

        TKDataGrid.Columns(0).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.Columns(1).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.Columns(2).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.Columns(3).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.ColumnHeadersDefaultCellStyle.BackColor = Color.White


        ' Overrides the Value font set a few lines above, so the editable column stands out from
        ' the others.
        TKDataGrid.Columns(2).DefaultCellStyle.Font = New Font("Courier", 12, FontStyle.Regular)
        TKDataGrid.Columns(2).DefaultCellStyle.ForeColor = Color.Red
        TKDataGrid.Columns(3).Visible = True

        ' Description is loaded but hidden.
        TKDataGrid.Columns(4).Visible = False


        'Laden des Auswahlfeldes mit Werten **********************************************************************************************
        For i As Integer = 1 To 485 Step 1

            ' Item i - 1 holds i days, so SelectedIndex + 1 is the day count that Start uses.
            DaysComboBox.Items.Add(i)

        Next

        DaysComboBox.SelectedItem = 485
        ' When these settings change a value, they raise the CheckedChanged handlers that lock
        ' grid rows, so they must run after the grid has its columns and rows.
        GUTS_SDRadioButton.Checked = True
        DominantRateCheckBox.Checked = True
        InterPolCextComboBox.SelectedIndex = 0

    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Me.Close()
        Infoscreen.Show()
    End Sub
    Private Sub GUTS_SDRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GUTS_SDRadioButton.CheckedChanged


        ' Rows of the unused model turn grey and lock from column 2 on; rows of the chosen model
        ' get black labels and red, editable values.
        If GUTS_SDRadioButton.Checked = True Then
            'Lock GUTS -IT Parameters from Input; Make them ElteRed
            For i As Integer = 0 To TKDataGrid.RowCount - 1 Step 1
                ' Column 0 is the Model column, so each row is sorted by the model it belongs to.
                If TKDataGrid.Item(0, i).Value = "IT" Then
                    For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Gray
                        If j >= 2 Then
                            TKDataGrid.Item(j, i).ReadOnly = True
                        End If

                    Next
                Else
                    For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Black
                        If j >= 2 Then
                            TKDataGrid.Item(j, i).Style.ForeColor = Color.Red
                            TKDataGrid.Item(j, i).ReadOnly = False
                        End If

                    Next
                End If


            Next

            'change NECX to NEC
            If DominantRateCheckBox.Checked = True Then
                ' Row 1 is locked because Start overwrites it with row 0's value while dominant
                ' rate is on.
                For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                    TKDataGrid.Item(j, 1).Style.ForeColor = Color.Gray
                    If j >= 2 Then
                        TKDataGrid.Item(j, 1).ReadOnly = True
                    End If
                Next
            End If

        Else
            'Lock GUTS -SD Parameters from Input; Make them ElteRed
            For i As Integer = 0 To TKDataGrid.RowCount - 1 Step 1
                ' The Else branch covers the IT case, since unchecking the SD button also raises
                ' this handler.
                If TKDataGrid.Item(0, i).Value = "SD" Then
                    For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Gray
                        If j >= 2 Then
                            TKDataGrid.Item(j, i).ReadOnly = True
                        End If

                    Next
                Else
                    For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                        TKDataGrid.Item(j, i).Style.ForeColor = Color.Black
                        If j >= 2 Then
                            TKDataGrid.Item(j, i).Style.ForeColor = Color.Red
                            TKDataGrid.Item(j, i).ReadOnly = False
                        End If

                    Next
                End If
            Next

            'change NEC to NECX
            If DominantRateCheckBox.Checked = True Then
                ' Row 5 is locked because Start overwrites it with row 4's value in IT mode.
                For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                    TKDataGrid.Item(j, 5).Style.ForeColor = Color.Gray
                    If j >= 2 Then
                        TKDataGrid.Item(j, 5).ReadOnly = True
                    End If
                Next
            End If
        End If

    End Sub
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click

        'INTITIALIZATION
        If extConcTextBox.Text = "" Then
            ' An empty box becomes "0" so the CDbl calls below have a number to convert.
            extConcTextBox.Text = "0"
        End If

        If Not Cextvariable Then
            ' A constant exposure is written as three time points, 0, 1 and the day count, all
            ' with the same concentration; e.g. index 9 gives time(2) = 10.
            time(0) = 0.0
            time(1) = 1.0
            time(2) = DaysComboBox.SelectedIndex + 1
            extConcMatrix(0, 1) = CDbl(extConcTextBox.Text)
            extConcMatrix(1, 1) = CDbl(extConcTextBox.Text)
            extConcMatrix(2, 1) = CDbl(extConcTextBox.Text)
            ' The exposure factor scales these three rows.
            Werte = 2
        Else
            ' The file's series is taken afresh, so the exposure factor scales it only once.
            For i As Integer = 0 To Werte Step 1
                ' Same one-row shift as in txtDateiInput; refilling from txtValues on every Start
                ' keeps earlier scaling from building up.
                extConcMatrix(i, 1) = txtValues(i + 1)
            Next
        End If

        If ExposureFactorCheckBox.Checked Then
            Dim tempFactor As Double = 1.0
            ' An empty factor box leaves the series unscaled; a non-numeric entry makes CDbl
            ' throw.
            If ExpFactorTextBox.Text = "" Then

            Else
                tempFactor = CDbl(ExpFactorTextBox.Text)

                ' Multiplies the concentrations set above in place, from row 0 through row Werte
                ' inclusive.
                For i = 0 To Werte Step 1
                    ' E.g. factor 2 turns a concentration of 3 into 6 for this run only, because
                    ' the rows are refilled at the top of each Start.
                    extConcMatrix(i, 1) = tempFactor * extConcMatrix(i, 1)
                Next
            End If
        End If

        If InterPolCextComboBox.SelectedIndex = 0 Then
            ' Index 0 of the combo selects linear interpolation of the exposure between time
            ' points.
            LinInt = True
        Else
            LinInt = False
        End If


        ' One row per hour: 10 days gives an upper bound of 241. Run's return value replaces this
        ' array afterwards.
        ResultMatrix = New Double(24 * CInt(DaysComboBox.Text) + 1, 4, 1) {}
        Dim tempParameter(TKDataGrid.RowCount - 1) As Double
        For i = 0 To TKDataGrid.RowCount - 1
            ' Grid row i supplies parameter i: rows 0–3 feed GUTS_SD, rows 4–7 feed GUTS_IT, and
            ' row 8 goes to both.
            tempParameter(i) = TKDataGrid.Item(2, i).Value

        Next
        If DominantRateCheckBox.Checked = True Then
            If GUTS_SDRadioButton.Checked = True Then
                ' With dominant rate on, the second rate takes the first one's value, matching the
                ' locked row.
                tempParameter(1) = tempParameter(0)
            Else
                tempParameter(5) = tempParameter(4)
            End If
        End If

        If GUTS_SDRadioButton.Checked = True Then
            Dim GUTS As New GUTS_SD(SubstanceTextBox.Text, SpeciesTextBox.Text, tempParameter(0), tempParameter(1), tempParameter(2), tempParameter(3), tempParameter(8), ReferenceTextBox.Text)
            ' The step of 1/24 matches the hourly rows sized above.
            ResultMatrix = GUTS.Run(1 / 24, CInt(DaysComboBox.Text), 1, time, extConcMatrix, LinInt, 0.1, 0.001, 1)
        Else
            Dim GUTS As New GUTS_IT(SubstanceTextBox.Text, SpeciesTextBox.Text, tempParameter(4), tempParameter(5), tempParameter(6), tempParameter(7), tempParameter(8), ReferenceTextBox.Text)
            ResultMatrix = GUTS.Run(1 / 24, CInt(DaysComboBox.Text), 1, time, extConcMatrix, LinInt, 0.1, 0.001, 1)
        End If

        ' The result form is shown after ResultMatrix has been filled.
        PredictionResultForm.Show()

    End Sub

    Private Sub ChooseInputFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseInputFileButton.Click
        ' Fills dateiname, time and extConcMatrix when the dialog is confirmed.
        txtDateiInput()
        ' Cancelled before any file was chosen: nothing to show.
        If dateiname Is Nothing Then Exit Sub
        Dim tempfilename As String
        Dim buffer As System.Text.StringBuilder
        Dim splitstring As String()
        splitstring = Split(dateiname, "\")
        buffer = New System.Text.StringBuilder(dateiname.Length)
        ' Only the part after the last backslash is shown, e.g. "C:\a\exp.txt" gives "exp.txt".
        tempfilename = splitstring(splitstring.Length - 1)
        extConcTextBox.Text = tempfilename
        extConcTextBox.Multiline = False
        ' From now on every Start takes its concentrations from txtValues.
        Cextvariable = True
    End Sub
    Public Sub txtDateiInput()
        Dim odlg As Windows.Forms.OpenFileDialog = New Windows.Forms.OpenFileDialog
        odlg.Filter = "txt-files (*.txt)| *.txt"
        odlg.FilterIndex = 2
        If odlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            dateiname = odlg.FileName
            ' A new, zeroed buffer for each file, so values from an earlier file do not carry
            ' over.
            ReDim txtValues(100000)
            Dim dateistrom As New FileStream(dateiname, FileMode.Open)
            Dim dateiinput As New StreamReader(dateistrom)

            ' Starts at -1 so the first line read lands at index 0.
            Dim lines As Integer = -1
            'Lesen der Messwerte aus Datei
            Dim inputstring As String
            Do While dateiinput.Peek <> -1 'solange wie Dateiende nicht erreicht wird (.Peek = -1 bedeuted DateiEnde)

                lines += 1
                inputstring = dateiinput.ReadLine
                ' Text before the first tab is the time; the text after it (up to 1000 characters)
                ' is the concentration. Both are converted by zahl.
                time(lines) = zahl(Trim(Mid(inputstring, 1, InStr(1, inputstring, Chr(9)) - 1)))
                inputstring = Mid(inputstring, InStr(1, inputstring, Chr(9)) + 1, 1000)
                txtValues(lines) = zahl(inputstring)

            Loop

            ' Line count including the header; e.g. a header plus three data lines gives 4.
            Werte = lines + 1
            dateiinput.Close()

            'Speichern in Messmatrix

            For i As Integer = 0 To Werte Step 1
                ' Shifts everything down one row to drop the header line; in the example, the data
                ' end up in rows 0–2.
                extConcMatrix(i, 1) = txtValues(i + 1)
                time(i) = time(i + 1)
            Next
            ' The last data row is Werte - 2 (the header line is skipped); item n - 1 shows n days.
            DaysComboBox.SelectedIndex = time(Werte - 2) - 1
        Else
        End If
    End Sub

    Private Sub DataBaseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataBaseButton.Click
        ' Passing Me makes this form the owner of the database form.
        TKTDDataEinlesenForm.Show(Me)
    End Sub

    Private Sub ExactCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExactCheckBox.CheckedChanged
        ' Copies the box state straight into ExactSolution.
        ExactSolution = ExactCheckBox.Checked
    End Sub

    Private Sub DominantRateCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DominantRateCheckBox.CheckedChanged
        ' The dominant-rate row is row 1 for the SD parameters and row 5 for the IT parameters.
        Dim row As Integer = 1
        If (GUTS_ITRadioButton.Checked) Then
            row = 5
        End If
        If DominantRateCheckBox.Checked = True Then


            For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                TKDataGrid.Item(j, row).Style.ForeColor = Color.Gray
                If j >= 2 Then
                    TKDataGrid.Item(j, row).ReadOnly = True
                End If
            Next

        Else
            For j As Integer = 0 To TKDataGrid.ColumnCount - 1 Step 1
                TKDataGrid.Item(j, row).Style.ForeColor = Color.Black
                If j >= 2 Then
                    TKDataGrid.Item(j, row).Style.ForeColor = Color.Red
                    TKDataGrid.Item(j, row).ReadOnly = False
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Left empty: switching models is handled in GUTS_SDRadioButton_CheckedChanged.
    ''' </summary>
    Private Sub GUTS_ITRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles GUTS_ITRadioButton.CheckedChanged
    End Sub

    Private Sub ExposureFactorCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ExposureFactorCheckBox.CheckedChanged
        ' Start reads the factor only while the box is checked, matching when the text box is
        ' visible.
        ExpFactorTextBox.Visible = ExposureFactorCheckBox.Checked
    End Sub

    
End Class
