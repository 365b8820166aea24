' Exports, prints and copies the results shown on this form. The save-all handler walks every
' study and every entry of the diagram and statistics combo boxes. It changes the form's selection
' so that the charts and grids show each case before they are written, as JPEG and tab-separated
' text files, into one chosen folder. When that loop steps the statistics selection,
' SDataComboBox_SelectedIndexChanged recalculates and refills the statistics grids. Printing and
' copying work on whatever is currently shown, chosen by the active tab; TxtStatisticDetails and
' PrintArray each build a plain-text report in a StringBuilder and write it in one go.
Partial Public Class ResultForm
    Inherits System.Windows.Forms.Form

#Region "GUTS-Statistik-Files"

    Private Sub SaveAllToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAllToolStripButton1.Click
        ' gets the path from the user and saves all Charts and Reports

        Dim FolderBrowserDialog As New FolderBrowserDialog()
        Dim SaveInTheDirectoryName As String = ""
        ' The dialog opens at the folder of the last confirmed save-all, because
        ' RememberMyLastPath is only updated when the user confirms with OK.
        FolderBrowserDialog.SelectedPath = RememberMyLastPath

        ' Both selections are stored before the loops change them and are set back at the end,
        ' whether or not the dialog was confirmed.
        Dim DiagrammRestore As Integer = Me.DiagrammComboBox.SelectedIndex
        Dim StudySelectRestore As Integer = Me.StudyComboBox.SelectedIndex
        If FolderBrowserDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' saves all Statistics and Diagramms
            For i = 1 To NumberStudies
                ' Combo box positions are zero-based while studies are numbered from 1, so
                ' position i - 1 shows study i, and the first study is Studys(1).
                StudyComboBox.SelectedIndex = i - 1                 ' change the shown Study

                For j = 0 To DiagrammComboBox.Items.Count - 1
                    ' Each diagram entry is selected in turn and ResultChart is written once per
                    ' entry. A study with three entries therefore yields three JPEG files, each
                    ' named from the item text passed through ReplaceSpaces plus _Study and the
                    ' study number.
                    DiagrammComboBox.SelectedIndex = j
                    'save the chart of survivals
                    SaveInTheDirectoryName = FolderBrowserDialog.SelectedPath & "\" & ReplaceSpaces(DiagrammComboBox.SelectedItem.ToString()) & "_Study" & i.ToString & ".jpeg"
                    SaveChart(ResultChart, SaveInTheDirectoryName)
                Next

                ' saves the Predicted-Measured-Diagramm
                SaveInTheDirectoryName = FolderBrowserDialog.SelectedPath & "\" & "PredictedMeasuredChart_Study" & i.ToString & ".jpeg"
                SaveChart(PredictedMeasuredChart, SaveInTheDirectoryName)

                SaveInTheDirectoryName = FolderBrowserDialog.SelectedPath
                For ii = 0 To SDataComboBox.Items.Count - 1

                    ' Changing the index raises SDataComboBox_SelectedIndexChanged. That handler
                    ' recalculates the statistics and refills StatistikDataGrid and
                    ' StatistikStudyDataGrid for the shown study before they are read below.
                    SDataComboBox.SelectedIndex = ii

                    'saves the statistik details
                    TxtStatisticDetails(FolderBrowserDialog.SelectedPath & "\" & "StatisticsDetailsSurvival" & ReplaceSpaces(SDataComboBox.SelectedItem.ToString()) & ".txt")

                    'saves the statistic of survival
                    SaveInTheDirectoryName = FolderBrowserDialog.SelectedPath & "\" & "StatisticsSurvival" & ReplaceSpaces(SDataComboBox.SelectedItem.ToString()) & "_Study" & i.ToString & ".txt"
                    ' Each text file holds three grids in turn: the per-row statistics, the study
                    ' sums, and the observed and calculated survival rates, each as a header line
                    ' followed by tab-separated rows.
                    Dim sb As New System.Text.StringBuilder
                    Dim statistikGrid As DataGridView
                    'statisics Array
                    statistikGrid = Me.StatistikDataGrid

                    sb.AppendLine("-------------------------------------------------------------------------")
                    sb.AppendLine("Calibration: Statistics concerning Survival " & SDataComboBox.SelectedItem.ToString())
                    sb.AppendLine("-------------------------------------------------------------------------")
                    sb.AppendLine()
                    'Add Header
                    For col = 0 To statistikGrid.ColumnCount - 1
                        ' Each column title is preceded by a tab so that the titles line up past
                        ' the row-header text that starts every data row.
                        sb.Append(vbTab & statistikGrid.Columns(col).HeaderText)
                    Next
                    sb.Append(vbCrLf)

                    'Add Rows
                    For row = 0 To statistikGrid.Rows.Count - 1
                        'first column
                        sb.Append(statistikGrid.Rows(row).HeaderCell.Value.ToString() & vbTab)
                        'table content
                        For col = 0 To statistikGrid.ColumnCount - 1
                            ' ToString() is called directly on every cell value and on each row
                            ' header value, so each of them must hold a value when the grid is
                            ' exported.
                            sb.Append(statistikGrid(col, row).Value.ToString() & vbTab)
                        Next
                        sb.Append(vbCrLf)
                    Next
                    statistikGrid = Nothing
                    sb.AppendLine()
                    'statistik sum array
                    Dim statistikGrid2 As DataGridView
                    statistikGrid2 = Me.StatistikStudyDataGrid
                    'Add Header
                    For col = 0 To statistikGrid2.ColumnCount - 1
                        sb.Append(vbTab & statistikGrid2.Columns(col).HeaderText)
                    Next
                    sb.Append(vbCrLf)

                    'Add Rows
                    For row = 0 To statistikGrid2.Rows.Count - 1
                        'first column
                        sb.Append(statistikGrid2.Rows(row).HeaderCell.Value.ToString() & vbTab)
                        'table content
                        For col = 0 To statistikGrid2.ColumnCount - 1
                            sb.Append(statistikGrid2(col, row).Value.ToString() & vbTab)
                        Next
                        sb.Append(vbCrLf)
                    Next
                    sb.AppendLine()
                    statistikGrid2 = Nothing
                    sb.AppendLine()
                    sb.AppendLine("Survival Rates Observed (O) and Calculated (C) Data ")
                    Dim statistikGrid3 As DataGridView
                    ' содержание Диаграммы
                    statistikGrid3 = Me.GrowthRateDataGrid
                    ' строкой заголовков 
                    For col = 0 To statistikGrid3.ColumnCount - 1
                        sb.Append(vbTab & statistikGrid3.Columns(col).HeaderText)
                    Next
                    sb.Append(vbCrLf)

                    ' добавляет строки
                    For row = 0 To statistikGrid3.Rows.Count - 1
                        ' первый столбец
                        sb.Append(statistikGrid3.Rows(row).HeaderCell.Value.ToString() & vbTab)
                        ' содержание таблицы
                        For col = 0 To statistikGrid3.ColumnCount - 1
                            sb.Append(statistikGrid3(col, row).Value.ToString() & vbTab)
                        Next
                        sb.Append(vbCrLf)
                    Next
                    sb.AppendLine()
                    statistikGrid3 = Nothing
                    sb.AppendLine()
                    ' A StreamWriter created from a path alone replaces any existing file of that
                    ' name. A rerun into the same folder therefore overwrites the earlier files.
                    Using outfile As New System.IO.StreamWriter(SaveInTheDirectoryName)
                        outfile.Write(sb.ToString())
                    End Using
                Next ii
            Next i

            If Calibration Then
                SaveInTheDirectoryName = FolderBrowserDialog.SelectedPath & "\" & "CalibrationReport.txt"
            Else
                SaveInTheDirectoryName = FolderBrowserDialog.SelectedPath & "\" & "ValidationReport.txt"
            End If
            ' The report's text as shown, line for line. The file name depends on whether this is
            ' a calibration or a validation.
            IO.File.WriteAllText(SaveInTheDirectoryName, ReportRTB.Text)


            'saves the LC50 Diagramm
            SaveInTheDirectoryName = FolderBrowserDialog.SelectedPath & "\" & "LC50.jpeg"
            ' The LC50 chart is written once per export, outside the study loop, so its file name
            ' carries no study number.
            SaveChart(LCChart, SaveInTheDirectoryName)

            RememberMyLastPath = FolderBrowserDialog.SelectedPath ' remember the last path
        End If

        DiagrammComboBox.SelectedIndex = DiagrammRestore
        StudyComboBox.SelectedIndex = StudySelectRestore

    End Sub

    ''' <summary>
    ''' Writes a header with the version, the date and the list of studies, followed by
    ''' StatisticData as held, to FileName. Any file already there is replaced.
    ''' </summary>
    Public Sub TxtStatisticDetails(ByVal FileName As String)
        ' creates a StringBuilder
        Dim sb As New System.Text.StringBuilder()

        ' adds text
        sb.AppendLine()
        sb.AppendLine()
        sb.AppendLine("--------------------------------------------------------------------------------------------")
        sb.AppendLine("        GUTS - 3S: Statistic Details                  ")
        sb.AppendLine("               Version:" & Infoscreen.Version.Text)
        sb.AppendLine("--------------------------------------------------------------------------------------------")
        sb.AppendLine()
        sb.AppendLine()

        ' In the custom format dd/MM/yyyy the slash stands for the current culture's date
        ' separator, so the written separator can differ from a slash. The time uses the same
        ' culture's short time pattern.
        sb.AppendLine("Date" & vbTab & Date.Today.ToString("dd/MM/yyyy") & vbTab & Now.ToShortTimeString())
        sb.AppendLine()

        ' Studies are listed from 1 up to NumberStudies, one line each with a tab between the
        ' label and the name. With zero studies no line is written.
        For i = 1 To NumberStudies
            sb.AppendLine("Study" + i.ToString + vbTab + Studys(i).Name)
        Next

        sb.AppendLine()
        sb.AppendLine("This file contains the data used for the statistical calculations.")
        sb.AppendLine("* Initial time point data not considered for statistical calculations.")
        sb.AppendLine("* Control data not considered for statistical calculations.")

        sb.AppendLine()

        sb.AppendLine("Survival Data")
        sb.AppendLine()

        ' StatisticData is appended as it is, after the notes, so its layout is whatever the
        ' statistics code produced.
        sb.Append(StatisticData)

        sb.AppendLine()

        ' saves the file
        Using outfile As New System.IO.StreamWriter(FileName)
            outfile.Write(sb.ToString())
        End Using
    End Sub

    ''' <summary>
    ''' Writes a report for one study to FileName. It holds a header, the date, the study's name and
    ''' comment, then every cell of StatistikDataGrid.
    ''' </summary>
    Sub PrintArray(ByVal actstudy As Study, ByVal FileName As String)
        ' creates a StringBuilder
        Dim sb As New System.Text.StringBuilder()
        ' adds text
        sb.AppendLine()
        sb.AppendLine("--------------------------------------------------------------------------------------------")
        sb.AppendLine("               GUTS: Statistics                                                             ")
        sb.AppendLine("               Version:" & Infoscreen.Version.Text)
        sb.AppendLine("--------------------------------------------------------------------------------------------")
        sb.AppendLine()
        sb.AppendLine()
        'print Date
        sb.AppendLine("Date" & vbTab & Date.Today.ToString("dd/MM/yyyy") & vbTab & Now.ToShortTimeString())
        sb.AppendLine()
        'print Study
        sb.AppendLine("Study" & vbTab & actstudy.Name)
        sb.AppendLine()
        'print Comment
        sb.AppendLine("Comment" & vbTab & actstudy.Comment)
        sb.AppendLine()

        'print selected Processes
        Dim dgw As DataGridView

        dgw = StatistikDataGrid

        For i As Integer = 0 To dgw.RowCount - 1
            For j As Integer = 0 To dgw.ColumnCount - 1
                ' The format string contains a literal tab, so a numeric value of 1.23456 is
                ' written as 1.235 followed by a tab. AppendLine still puts each cell on its own
                ' line, and every grid row ends with an extra blank line.
                sb.AppendLine(dgw(j, i).Value.ToString("0.000" + vbTab))
            Next
            sb.AppendLine()
        Next
        dgw = Nothing
        sb.AppendLine()

        ' saves the file
        Using outfile As New System.IO.StreamWriter(FileName)
            outfile.Write(sb.ToString())
        End Using
    End Sub

    Private Sub DruckenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenToolStripButton.Click
        'Print prints the Report/Deagram and Statistic

        PrintDocument1.DefaultPageSettings.Landscape = True
        ' Assigning the document lets the dialog edit its printer settings. Print runs only when
        ' the user confirms, and each page is drawn by PrintDocument1_PrintPage.
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If

    End Sub

    ''' <summary>
    ''' Prints the shown chart on one page, as the prediction result does.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' HasMorePages is left at its default of False, so the print job ends after this page.
        PrintChart(ResultChart, e)
    End Sub

    ''' <summary>
    ''' Tabs 0, 1 and 4 copy a chart, tab 2 copies the statistics grid and tab 3 copies the report
    ''' text. Any other tab copies nothing.
    ''' </summary>
    Private Sub KopierenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierenToolStripButton.Click
        ' copy function
        If TabControl1.SelectedIndex = 0 Then
            CopyChart(ResultChart)
        End If
        If TabControl1.SelectedIndex = 1 Then
            CopyChart(PredictedMeasuredChart)
        End If
        If TabControl1.SelectedIndex = 2 Then
            Dim DG As DataGridView
            DG = StatistikDataGrid
            DG.MultiSelect = True
            DG.SelectAll()
            ' With headers always included, the clipboard content carries the column and row
            ' header text along with all selected cells.
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            ' Passing True keeps the data on the clipboard after the application exits.
            Clipboard.SetDataObject(DG.GetClipboardContent(), True)

            ' The cells selected only for copying are deselected again, so the grid does not keep
            ' the full selection.
            For Each cell In DG.SelectedCells
                cell.selected = False
            Next cell

            DG = Nothing
        End If
        If TabControl1.SelectedIndex = 3 Then
            ' Clipboard.SetText raises an ArgumentNullException when the text is empty, which
            ' happens here if the report box holds no text.
            System.Windows.Forms.Clipboard.SetText(ReportRTB.Text)
        End If

        If TabControl1.SelectedIndex = 4 Then
            CopyChart(LCChart)
        End If
    End Sub

#End Region

#Region "Statistik Comboboxes"
    Private Sub SDataComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDataComboBox.SelectedIndexChanged
        ' handles the change in the SDataComboBox
        CalculatingStatistics()
        ' StudyComboBox position 0 corresponds to Studys(1), so the grid is filled for the study
        ' currently shown. The save-all loop depends on this handler to refresh the grids each
        ' time it steps the statistics selection.
        DGVStatisticArray(Studys(StudyComboBox.SelectedIndex + 1))
        DGVStatisticStudyArray()
    End Sub
#End Region

End Class
