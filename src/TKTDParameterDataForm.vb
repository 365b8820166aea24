' Shows the stored TKTD parameter sets from Data\Modeleingabedaten.sqlite, next to the executable,
' in a grid. It appends one unsaved row prefilled from either calisol or Startwerte, and writes
' grid edits back on save. Load fills the shared DataTable myData through the form-level adapter
' and binds it through myBindingSource. The save handler builds a second adapter with a command
' builder over the same SELECT and pushes myData's pending changes. The appended row stays in
' green italics until a save succeeds.
Imports System.Windows.Forms
Imports System.Data.SQLite
Imports Microsoft.Office.Interop
Imports System.IO

Public Class TKTDParameterDataForm
    Dim myAdapter As New SQLiteDataAdapter
    Dim myBindingSource As New BindingSource
    Dim Quelle As String
    Dim myData As New DataTable

    ''' <summary>
    ''' Load must run before a save, because it fills myData, adds the prefilled row in Added state
    ''' and binds the grid that SaveButton_Click later commits.
    ''' </summary>
    Private Sub Form12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Only top-level controls are visited, so controls inside containers keep their cursor.
        For Each ctl As Control In Me.Controls
            Select Case ctl.GetType
                Case GetType(Button), GetType(CheckBox), GetType(ComboBox)
                    ctl.Cursor = Cursors.Hand
            End Select
        Next

        DataGridView1.MultiSelect = True
        DataGridView2.MultiSelect = True


        Dim connection As SQLiteConnection
        Dim command As SQLiteCommand
        ' This local Quelle hides the form field, which stays unset until a save.
        Dim Quelle As String
        Quelle = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"

        connection = New SQLiteConnection("Data Source=" & Quelle)
        command = New SQLiteCommand
        myData.Clear()

        ' The connection is opened outside the Try, so a missing or locked database file ends Load
        ' with an exception instead of a message box.
        connection.Open()

        Try
            command = New SQLiteCommand("SELECT rowid, Substance, Species, k_in_SD, k_out_SD, k_k_SD, z_SD, k_in_IT, k_out_IT, alpha_IT, beta_IT, h_b_IT_SD, Date, Comment FROM TKTDDatenbank", connection)
            myAdapter.SelectCommand = command
            myAdapter.Fill(myData)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' The new row's rowid: one above the highest stored one.
        Dim newRowid As String = (myData.Select().Select(Function(row) CLng(row(0))).DefaultIfEmpty(0).Max() + 1).ToString
        ' Calibration picks the source: calisol items 2 to 10, or Startwerte items 0 to 8, fill
        ' the nine parameter columns in the same order.
        If Calibration = True Then
            myData.Rows.Add(newRowid, "Substance", "Species", calisol(2).ToString, calisol(3).ToString, calisol(4).ToString, calisol(5).ToString, calisol(6).ToString, calisol(7).ToString, calisol(8).ToString, calisol(9).ToString, calisol(10).ToString, DateTime.Now.ToString, "Comment")
        Else
            myData.Rows.Add(newRowid, "Substance", "Species", Startwerte(0).ToString, Startwerte(1).ToString, Startwerte(2).ToString, Startwerte(3).ToString, Startwerte(4).ToString, Startwerte(5).ToString, Startwerte(6).ToString, Startwerte(7).ToString, Startwerte(8).ToString, DateTime.Now.ToString, "Comment")
        End If


        myBindingSource.DataSource = myData
        ' Bound once the table is filled: under Mono the grid makes its columns only then.
        DataGridView1.DataSource = myBindingSource
        command.Dispose()
        connection.Close()
        With DataGridView1
            .Visible = True
            SaveButton.Visible = True
        End With

        ' Row headers are numbered from 1 in display order and skip the grid's trailing new-row
        ' line, so they are labels, not rowids.
        Dim m As Integer = 1
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow Then
                Continue For
            End If
            row.HeaderCell.Value = m.ToString
            m = m + 1
        Next

        Me.DataGridView1.RowHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        Me.DataGridView1.ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Bold)
        Me.DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = Color.White

        For Each column As DataGridViewColumn In Me.DataGridView1.Columns
            column.DefaultCellStyle.Font = New Font("Courier New", 10, FontStyle.Regular)
        Next

        For Each column As DataGridViewColumn In Me.DataGridView1.Columns
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next

        DataGridView1.AutoResizeColumn(DataGridView1.ColumnCount - 1)
        DataGridView1.BorderStyle = BorderStyle.None
        DataGridView1.ScrollBars = ScrollBars.Both
        DataGridView1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        DataGridView1.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        DataGridView1.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader)

        ' RowCount - 2 is the row added above, the last one before the new-row line; with three
        ' stored rows, RowCount is 5 and index 3 is styled.
        For i = 0 To DataGridView1.ColumnCount - 1
            DataGridView1(i, DataGridView1.RowCount - 2).Style.ForeColor = System.Drawing.Color.Green
            DataGridView1(i, DataGridView1.RowCount - 2).Style.Font = New Font("Courier New", 12, FontStyle.Italic)
        Next

        DataGridView2.Visible = False
        DataGridView1.Visible = True

        DesignDataGridView(DataGridView1)
        DesignDataGridView(DataGridView2)

    End Sub

    Private Sub CancelButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton3.Click
        Close()
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Quelle = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"

        Dim myConnection As New SQLiteConnection("Data Source=" & Quelle)
        ' This separate adapter lets the command builder derive insert, update and delete commands
        ' from this SELECT without touching the adapter used for loading.
        Dim myAdapter As SQLiteDataAdapter
        Dim myCommandBuilder As SQLiteCommandBuilder
        Try
            myAdapter = New SQLiteDataAdapter("SELECT rowid, Substance, Species, k_in_SD, k_out_SD, k_k_SD, z_SD, k_in_IT, k_out_IT, alpha_IT, beta_IT, h_b_IT_SD, Date, Comment FROM TKTDDatenbank", myConnection)
            myCommandBuilder = New SQLiteCommandBuilder(myAdapter)

            ' Ends a cell edit still open in the grid (under Mono a button click does not) and
            ' commits it, so Update includes it.
            DataGridView1.EndEdit()
            myBindingSource.EndEdit()
            ' Rows that Mono's grid keeps from its new-row line hold no value and are not saved;
            ' the grid, which would still show them, is then redrawn from the table.
            Dim emptyRows = myData.Select().Where(Function(row) row.ItemArray.All(Function(v) Convert.ToString(v) = "")).ToList()
            For Each row In emptyRows
                myData.Rows.Remove(row)
            Next
            If emptyRows.Count > 0 Then myBindingSource.ResetBindings(False)
            ' Update writes every Added, Modified or Deleted row of myData, including the
            ' prefilled row if the user kept it.
            myAdapter.Update(myData)

            MsgBox("saved changes")

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On failure the highlight stays, which still marks the row as unsaved.
            Exit Sub
        End Try

        ' The highlight is cleared only once the rows are stored.
        For i = 0 To DataGridView1.ColumnCount - 1
            DataGridView1(i, DataGridView1.RowCount - 2).Style.ForeColor = System.Drawing.Color.Black
            DataGridView1(i, DataGridView1.RowCount - 2).Style.Font = New Font("Courier New", 10, FontStyle.Regular)
        Next

    End Sub
End Class
