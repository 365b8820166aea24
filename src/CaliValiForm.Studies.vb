Imports System.Data.SQLite
Imports System.IO

Partial Public Class CaliValiForm
    Inherits System.Windows.Forms.Form
    'In CaliValiForm werden die Daten zur Kalibration und Verifikation eingegeben und die Parameterschätzung gestartet. Dabei können mehrere Studien geladen werden. Daten wie Toxizitätsdaten 
    'oder Modellierungssetups können auch direkt in die CaliValiForm geschrieben und modifiziert werden. Nach der Parameterschätzung werden die Ergebnisse in der ResultsForm angezeigt.

    Private Sub AddStudyButton_Click(sender As Object, e As EventArgs) Handles AddStudyButton.Click    'Bei Knopfdruck wird eine neue Studie hinzugefügt. Dafür wird ein OpenFileDialog geöffnet, um die Daten einzugeben

        Dim OpenFileDialog As New System.Windows.Forms.OpenFileDialog()
        OpenFileDialog.Filter = "Excel files (*.xlsx)|*.xlsx|CSV Files (*.csv)|*.csv|XLS Files (*.xls)|*xls"
        ' On Cancel nothing is changed.
        Dim OpenFileDialogResult As Boolean = OpenFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK
        If OpenFileDialogResult Then
            Dim ExcelObj As New Microsoft.Office.Interop.Excel.Application

            'Wenn die Eingabe korrekt war, wird die Anzahl der Studien erhöht, eine neue Studie erstellt und die Studynamen aus der Eingabedatei in die Studystudie geladen
            NumberStudies = NumberStudies + 1
            Dim NewStudy As New Study
            NewStudy.Index = NumberStudies
            Dim DataFile As New System.IO.FileInfo(OpenFileDialog.FileName)

            Dim FileString As String = OpenFileDialog.FileName
            Dim FileStringParts() As String = Split(FileString, "\")
            Dim Builder As New System.Text.StringBuilder(FileString.Length)   'Builder ist Text der immer am der gleichen Position anfängt. Irgendwie bleibt immer das erste Byte frei. Bei FileString nicht.
            LastPart = FileStringParts(FileStringParts.Length - 1)

            Dim ExcelWb As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Try

                ExcelWb = ExcelObj.Workbooks.Open(FileString)
                ' Range without a sheet refers to the active sheet of the workbook just opened.
                ' Cells B1 to B7 and B11 hold the study description.
                NewStudy.Name = ExcelObj.Range("B1").Value
                NewStudy.Code = ExcelObj.Range("B2").Value
                NewStudy.FileName = LastPart

                StudyNameListView.Items.Add(New System.Windows.Forms.ListViewItem(New String() {NewStudy.Code, NewStudy.Name, LastPart}))

                NewStudy.Species = ExcelObj.Range("B3").Value
                NewStudy.Comment = ExcelObj.Range("B4").Value + Environment.NewLine + ExcelObj.Range("B5").Value

                'In den folgenden Zeilen wird die Anzahl der Behandlungen und das Zeitsinputformat aus der Studienbeschreibung der Eingabedatei ausgelesen
                NewStudy.NumberTreatments = ExcelObj.Range("B6").Value          'anzahl der Treatments aus Zeile 6 geladen 
                NewStudy.NumberTimePoints = ExcelObj.Range("B7").Value          'anzahl der Zeitpunkte aus Zeile 7 geladen
                NewStudy.CextUnit = ExcelObj.Range("B11").Value                 'Konzentrationsunit aus Zeile 11 geladen


                Dim NamesTreatments(NewStudy.NumberTreatments - 1) As String
                ' Treatment names are read from row 9 at column 3 * i, so treatment 2 reads column
                ' 6. The unit from B11 is appended to each name.
                For i As Integer = 1 To NewStudy.NumberTreatments           'Namen der einzelnen Behandlungen aus Zeile 9 geladen
                    NamesTreatments(i - 1) = CType(ExcelObj.Cells(9, 3 * i), Microsoft.Office.Interop.Excel.Range).Text + " " + NewStudy.CextUnit

                Next
                NewStudy.NamesTreatments = NamesTreatments                  'In den Behandlungsnamen ist die Konzentrationseinheit mit eingefügt

                For j As Integer = 2 To 4                                   'Für drei Beobachtungspunkte: Externy Concentration, survived number, Intern Konzentration
                    ' Upper bounds in VB are inclusive, so this array holds NumberTimePoints rows
                    ' and NumberTreatments + 1 columns. The loops below never write the last
                    ' column, so it stays 0.
                    Dim DataArray(NewStudy.NumberTimePoints - 1, NewStudy.NumberTreatments) As Double   'Datennumpy wird aufgequollt. In seiner letzten Dimension ist hier halt die Zeit mit Messwert 0. 
                    For k As Integer = 0 To NewStudy.NumberTreatments - 1
                        For l As Integer = 0 To NewStudy.NumberTimePoints - 1

                            ' Each treatment k uses three adjacent columns starting at 3 * k + 2,
                            ' and j picks external concentration, survival number or internal
                            ' concentration. Data rows start at row 12. For example, treatment k =
                            ' 1 reads columns 5, 6 and 7. An empty cell becomes -999.
                            If CType(ExcelObj.Cells(12 + l, 3 * k + j), Microsoft.Office.Interop.Excel.Range).Text = "" Then             'Falls ein Wert nicht angegeben ist, wird er auf -999 gesetzt.
                                DataArray(l, k) = -999
                            Else : DataArray(l, k) = CType(ExcelObj.Cells(12 + l, 3 * k + j), Microsoft.Office.Interop.Excel.Range).Text 'Die similierte Zeit in hours ist hier nicht ausgewählt
                            End If

                        Next
                    Next

                    If j = 2 Then
                        NewStudy.ExtKonzData = DataArray
                    End If
                    If j = 3 Then
                        NewStudy.SurvivalNumberData = DataArray
                    End If
                    If j = 4 Then
                        NewStudy.IntKonzData = DataArray
                    End If

                Next

                Dim MeasuredTimeArray(NewStudy.NumberTimePoints - 1) As Double                  'Kalibrationszeitpunkte vom Array abspeichern
                For m As Integer = 0 To NewStudy.NumberTimePoints - 1
                    ' Measurement times are read from column A starting at row 12, in step with
                    ' the data rows. Text that cannot be converted to Double throws and ends up in
                    ' the Catch below.
                    MeasuredTimeArray(m) = CType(ExcelObj.Cells(12 + m, 1), Microsoft.Office.Interop.Excel.Range).Text

                Next
                NewStudy.MeasuredTime = MeasuredTimeArray
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                ' The study is not kept: its count and its list row, if it got one, are taken back.
                NumberStudies = NumberStudies - 1
                If StudyNameListView.Items.Count > NumberStudies Then StudyNameListView.Items.RemoveAt(NumberStudies)
                Exit Sub
            Finally
                ' This runs whether reading succeeded or failed. The workbook is closed without
                ' saving and Excel is quit in both cases.
                If ExcelWb IsNot Nothing Then ExcelWb.Close(False)
                ExcelObj.Application.Quit()
            End Try

            StudyNameListView.Items(NumberStudies - 1).Selected = True
            ' Studys is indexed from 1, while the ListView and StudyComboBox2 are indexed from 0.
            ' Study n sits at list position n - 1, which is why code that reads Studys adds 1 to
            ' SelectedIndex.
            Studys(NumberStudies) = NewStudy
            StudyComboBox2.Items.Add("Study " + NumberStudies.ToString())
            ' Setting SelectedIndex raises StudyComboBox2_SelectedIndexChanged, which reads
            ' Studys(SelectedIndex + 1), so the study must already be stored in Studys before this
            ' line.
            StudyComboBox2.SelectedIndex = NumberStudies - 1
            AdoptUnits()

        End If
    End Sub

    Private Sub StudyComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StudyComboBox2.SelectedIndexChanged       'Zunächst wird der Datatyp des vorgewählten Datensatzes ermittelt um das Dropdown Menü neu zu setzen un dzwar auf Datatyp.

        If StudyComboBox2.Items.Count > 0 Then
            Dim DataType As Integer = DataComboBox.SelectedIndex
            ' Assigning the same SelectedIndex again does not raise SelectedIndexChanged, so the
            ' index is moved away and back to make DataComboBox refresh for the newly chosen
            ' study. When nothing or index 0 was selected, it ends at 0.
            If DataType >= 1 Then
                DataComboBox.SelectedIndex = 0
                DataComboBox.SelectedIndex = DataType
            Else
                DataComboBox.SelectedIndex = 1
                DataComboBox.SelectedIndex = 0
            End If


            For i As Integer = 1 To NumberStudies
                ' All study codes are reset to black so that only the selected one is green
                ' afterwards.
                StudyNameListView.Items(i - 1).SubItems(0).ForeColor = Color.Black
            Next

            StudyNameListView.Items(StudyComboBox2.SelectedIndex).SubItems(0).ForeColor = Color.Green

            CommentTextBox.Text = Studys(StudyComboBox2.SelectedIndex + 1).Comment
        End If

    End Sub

    Sub AdoptUnits()              'Subroutine wechselt die Units im TK-Grid
        ' Nothing is changed while no study is stored at the selected position.
        If Studys(StudyComboBox2.SelectedIndex + 1) Is Nothing Then Exit Sub
        ' Rows 2, 3 and 6 and column 3 (Unit) are addressed by position. They depend on the row
        ' order the TKTDParameter query returns and on the column order of its SELECT.
        TKDataGrid.Item(3, 3).Value = Studys(StudyComboBox2.SelectedIndex + 1).CextUnit
        TKDataGrid.Item(3, 2).Value = "1/(" + Studys(StudyComboBox2.SelectedIndex + 1).CextUnit + ") ⋅ 1 / d)"
        TKDataGrid.Item(3, 6).Value = Studys(StudyComboBox2.SelectedIndex + 1).CextUnit
    End Sub

    Private Sub CaliValiForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load       'Beim Laden des Forms wird viel initialisiert. Dazu gehören unter anderem die Zielfunktionen, Checkboxen, Buttonstexte etc. 

        NumberStudies = 0

        With StudyNameListView                                                  'Initialisierung der Columns im Listview
            .Columns.Add("Code", 100, HorizontalAlignment.Left)
            .Columns.Add("Name", 200, HorizontalAlignment.Left)
            ' Width -2 sizes the column to its header text.
            .Columns.Add("File", -2, HorizontalAlignment.Left)
        End With

        InterPolCextComboBox.SelectedIndex = 0                                  'Parameter für die Toxikokinetik Vereinfachung

        ''NEU'' für Datenbankabfrage
        Dim Sql, SqlConnectionString As String
        Dim Da As SQLiteDataAdapter
        Dim Cmd As SQLiteCommand
        Dim Cnn As SQLiteConnection
        Dim Dt As DataTable

        Dim SqliteFileName As String
        ' The database is expected in a Data folder next to the executable.
        SqliteFileName = Path.GetDirectoryName(Application.ExecutablePath) + "\Data\Modeleingabedaten.sqlite"
        Dim Bs As New BindingSource()
        Cmd = New SQLiteCommand
        SqlConnectionString = "Data Source=" + SqliteFileName


        Cnn = New SQLiteConnection(SqlConnectionString)
        Dt = New DataTable
        Da = New SQLiteDataAdapter


        ' The column order in this SELECT fixes the grid indices used below and in AdoptUnits: 0
        ' Model, 1 Parameter, 2 Value, 3 Unit, 4 Description.
        Sql = "SELECT Model,Parameter, Value, Unit, Description  FROM TKTDParameter"
        Dt.Clear()
        Cnn.Open()
        Cmd = New SQLiteCommand(Sql, Cnn)
        Da.SelectCommand = Cmd
        Da.Fill(Dt)
        Bs.DataSource = Dt
        ' Bound once the table is filled: under Mono the grid makes its columns only then.
        TKDataGrid.DataSource = Bs

        Cmd.Dispose()
        Cnn.Close()

        TKDataGrid.Columns(0).ReadOnly = True
        TKDataGrid.Columns(1).ReadOnly = True
        TKDataGrid.Columns(3).ReadOnly = True
        TKDataGrid.Columns(0).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)        'Initialisierung des TK-Datagrids
        TKDataGrid.Columns(2).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.Columns(3).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        TKDataGrid.ColumnHeadersDefaultCellStyle.BackColor = Color.White
        TKDataGrid.Columns(1).DefaultCellStyle.Font = New Font("Courier", 12, FontStyle.Regular)
        TKDataGrid.Columns(2).DefaultCellStyle.ForeColor = Color.Red             'TK Werte sind Rot
        TKDataGrid.Columns(4).Visible = False
        TKDataGrid.Visible = False

        For i = 0 To TKDataGrid.RowCount - 1                                    'Initialisierung des TK-Datagrids
            ' One fit row is added per database parameter. Model, parameter and value are copied,
            ' followed by the default bounds 0.0001 and 10000 and a checked flag.
            FitDataGrid.Rows.Add(TKDataGrid.Item(0, i).Value, TKDataGrid.Item(1, i).Value, TKDataGrid.Item(2, i).Value, "0.0001", "10000", True)
        Next

        For Each column As DataGridViewColumn In TKDataGrid.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable            'Sort Mode im TK-DataGrid 
        Next

        InitialsCheckBox.Visible = True
        NumInitialsTextBox.Visible = True

        With FitDataGrid                                                        'Initialisierung des Fitdatagrids
            .Columns(0).DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold) 'Fett
            .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .Columns(1).DefaultCellStyle.Font = New Font("Courier", 12, FontStyle.Regular)
            .Columns(2).DefaultCellStyle.Font = New Font("Courier", 12, FontStyle.Regular)
            .Columns(3).DefaultCellStyle.Font = New Font("Courier", 12, FontStyle.Regular)
            .Columns(4).DefaultCellStyle.Font = New Font("Courier", 12, FontStyle.Regular)
            .Columns(1).DefaultCellStyle.ForeColor = Color.Black                    'Parameter
            .Columns(2).DefaultCellStyle.ForeColor = Color.Red                      'Lowerbound
            .Columns(3).DefaultCellStyle.ForeColor = Color.Red                      'Upperbound
            .Columns(4).DefaultCellStyle.ForeColor = Color.Red                      'Initialvalues
            .Columns(0).ReadOnly = True
            .Columns(1).ReadOnly = True
            .Visible = True
        End With

        For Each column As DataGridViewColumn In FitDataGrid.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next


        Dim clb As CheckedListBox = ObjCheckedListBox                               'Checklist für die Objective function

        clb.Items.Add("Least Square")
        clb.Items.Add("Weighted Least Square")
        clb.Items.Add("Least Mean Square")
        clb.Items.Add("Root Mean Square")
        clb.Items.Add("Absolute Deviation")
        clb.Items.Add("Mean Absolute Deviation")
        clb.Items.Add("Chi Square")
        clb.Items.Add("Normal Log Likelihood")
        clb.Items.Add("Multinominal Log Likelihood")
        clb.Items.Add("Model Error")
        clb.Items.Add("Coefficient of Determination r²")
        clb.Items.Add("Model Efficiency")
        clb.Items.Add("Scaled Root Mean Squared Error")
        clb.Items.Add("Scaled Total Error")
        clb.Visible = True
        ' Index 8 is "Multinominal Log Likelihood" only because of the Add order above. Inserting
        ' or reordering items moves the default.
        clb.SetItemChecked(8, True)                                               'Multilognomial mit Häkchen versehen

        GUTS_SDRadioButton.Checked = True                                         'SD als Standardwirkmodell
        DominantRateCheckBox.Checked = True                                       'Dominant Rate als Standardmodellierung


        FormatComboBox.Items.Add("Hourly")                                        'Das Zeitdateninputformat wird auf Daily gesetzt
        FormatComboBox.Items.Add("Daily")
        ' Index 1 selects "Daily".
        FormatComboBox.SelectedIndex = 1

        ' Calibration is read only when the form loads, so the mode must be set before the form is
        ' shown.
        If Calibration = True Then                                               'Validation and Calibration Mode:
            'Calibration Mode
            StartButton.Text = "Start Calibration"
            ObjectiveGroupBox.Visible = True
            Me.Text = "Calibration"
            FitDataGrid.Visible = True
            TKDataGrid.Visible = False
            ZaehlerTextBox.Visible = True
            NumParamUpDown.Visible = False
            NumParametersLabel.Visible = False

        Else
            'Verification Mode
            DominantRateCheckBox.Visible = False
            ObjectiveGroupBox.Visible = False
            NumParamUpDown.Visible = True
            NumParametersLabel.Visible = True
            ObjCheckedListBox.Visible = False
            Me.Text = "Verification"
            InitialsCheckBox.Visible = False
            NumInitialsTextBox.Visible = False

            StartButton.Text = "Start Verification"
            FitDataGrid.Visible = False
            TKDataGrid.Visible = True
            ' The TK grid takes the fit grid's place, since only the TK grid is shown in
            ' verification mode.
            TKDataGrid.Location = New Point(FitDataGrid.Location.X, FitDataGrid.Location.Y)
            ZaehlerTextBox.Visible = False
            NumParamUpDown.Minimum = 1
            NumParamUpDown.Maximum = TKDataGrid.RowCount
            ' Setting Value above Maximum throws, so this requires the TKTDParameter table to hold
            ' at least 3 rows.
            NumParamUpDown.Value = 3
        End If
        CalhbComboBox.SelectedIndex = 0

    End Sub

    Private Sub StudyNameListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StudyNameListView.SelectedIndexChanged

    End Sub

    Private Sub TreatmentComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TreatmentComboBox.SelectedIndexChanged


    End Sub


End Class
