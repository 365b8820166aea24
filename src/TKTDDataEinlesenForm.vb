' Reads every stored TKTD parameter set from an SQLite file in the Data folder beside the
' executable, lists them in a checkable ListView, and copies the one checked set into a
' DataGridView on the form that owns this dialog. Load builds the list with the rowid as item text
' and one subitem per further column, so subitem positions follow the SELECT column order. The OK
' handler picks the target grid by comparing Owner with known forms, and DatenAusListeInGrid reads
' subitems 3 to 11 by position. If the dialog has no Owner, OK does nothing.
Imports System.Data.SQLite

Public Class TKTDDataEinlesenForm

    Dim quelle As String

    ''' <summary>
    ''' Form-level command and adapter; Load replaces the command with one bound to its own
    ''' connection and disposes it after filling.
    ''' </summary>
    Dim myCommand As New SQLiteCommand
    Dim myAdapter As New SQLiteDataAdapter

    Private Sub Form10_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        ' Only direct children of the form are visited, and the exact type is compared, so
        ' controls inside containers or derived control types keep their cursor.
        For Each ctrl As Control In Me.Controls
            Dim tCtrl As Type = ctrl.GetType

            If tCtrl = GetType(Windows.Forms.Button) Then
                CType(ctrl, Windows.Forms.Button).Cursor = Cursors.Hand
            ElseIf tCtrl = GetType(Windows.Forms.CheckBox) Then
                CType(ctrl, Windows.Forms.CheckBox).Cursor = Cursors.Hand
            ElseIf tCtrl = GetType(Windows.Forms.ComboBox) Then
                CType(ctrl, Windows.Forms.ComboBox).Cursor = Cursors.Hand
            End If
        Next

        ' The path is rebuilt on every load from the executable's folder, so the database file
        ' must sit in a Data subfolder there.
        quelle = System.IO.Path.GetDirectoryName(Application.ExecutablePath()) & "\Data\Modeleingabedaten.sqlite"

        ' Fetch the required data from the SQLite table into a DataTable.
        ' Then: ListView is populated from the DataTable (Each line from the DataTable is moved to Listview).       

        Dim myConnection As New SQLiteConnection("Data Source=" & quelle)  ' Connection to the GUTS3 - Database
        Dim myDataTable As New DataTable    ' This is the table in which all parameter sets from SQLite are written

        myDataTable.Clear()                 ' Clear before every new read operation.

        myConnection.Open()                 ' Open Database connection.

        ' On any query or fill failure the full exception text is shown and loading stops, so the
        ' ListView keeps whatever columns and items it had before.
        Try
            myCommand = New SQLiteCommand("SELECT rowid, Substance, Species, k_in_SD, k_out_SD, k_k_SD, z_SD, k_in_IT, k_out_IT, alpha_IT, beta_IT, h_b_IT_SD, Date, Comment FROM TKTDDatenbank", myConnection)
            myAdapter.SelectCommand = myCommand
            myAdapter.Fill(myDataTable)
        Catch ex As Exception
            MsgBox(ex.ToString)
            myConnection.Close()
            Exit Sub
        End Try

        'The ListView code begins here

        ParametersListView.View = View.Details
        ParametersListView.GridLines = True

        ParametersListView.Columns.Clear()
        ParametersListView.Items.Clear()

        ' Header texts are the DataTable column names, in the same order as the SELECT list.
        For Each col As DataColumn In myDataTable.Columns    ' This is for the ListView
            ParametersListView.Columns.Add(col.ToString)
        Next

        For Each row As DataRow In myDataTable.Rows
            ' Column 0 is rowid, which becomes the item text; the remaining columns become
            ' subitems 1 onward.
            Dim lvi As ListViewItem = ParametersListView.Items.Add(row(0))

            For i As Integer = 1 To myDataTable.Columns.Count - 1

                ' Null database values become empty strings so every row gets the same number of
                ' subitems and later index lookups stay in range.
                lvi.SubItems.Add(If(IsDBNull(row(i)), "", row(i)))

            Next

        Next

        myCommand.Dispose()

        myConnection.Close()                             ' Close the SQLite - Connection.

        ' Every column except the last is sized to its content but kept at least 60 pixels wide;
        ' the last column is then sized to content with no minimum.
        For ia = 0 To ParametersListView.Columns.Count - 2      ' Automatically set the width for the different columns.
            ParametersListView.Columns(ia).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            If ParametersListView.Columns(ia).Width < 60 Then
                ParametersListView.Columns(ia).Width = 60
            End If

        Next
        ParametersListView.Columns(ParametersListView.Columns.Count - 1).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        DesignListview(ParametersListView)

    End Sub

    Private Sub NewButton_Click(sender As System.Object, e As System.EventArgs) Handles NewButton.Click

    End Sub

    Private Sub OKButton_Click(sender As System.Object, e As System.EventArgs) Handles OKButton.Click

        If Owner Is Nothing Then

        Else

            Select Case True

                Case Owner Is My.Forms.m_CaliValiForm
                    Dim Database_Connection As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"

                    Dim selectedRow As Integer

                    ' The three counts are mutually exclusive; with none or several checked a
                    ' message is shown and the dialog stays open.
                    If ParametersListView.CheckedItems.Count = 0 Then
                        MsgBox("No parameter set selected.", vbOKOnly + vbInformation, "Exercise")
                    End If

                    If ParametersListView.CheckedItems.Count = 1 Then
                        ' The checked index is the item's position in the list, which matches the
                        ' DataTable row order used when filling it.
                        selectedRow = ParametersListView.CheckedIndices.Item(0)
                        DatenAusListeInGrid(CaliValiForm.TKDataGrid, selectedRow)
                        ' The grid is filled before the dialog closes, and the owner's
                        ' DatenAustausch runs only after that.
                        Close()
                        CaliValiForm.DatenAustausch()
                    End If
                    If ParametersListView.CheckedItems.Count > 1 Then
                        MsgBox("Please select only one parameter set.", vbOKOnly + vbInformation, "Exercise")
                    End If

                Case Owner Is My.Forms.m_LCCalculator

                    Dim Database_Connection As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"

                    Dim selectedRow As Integer

                    If ParametersListView.CheckedItems.Count = 0 Then
                        MsgBox("No parameter set selected.", vbOKOnly + vbInformation, "Exercise")
                    End If

                    If ParametersListView.CheckedItems.Count = 1 Then
                        selectedRow = ParametersListView.CheckedIndices.Item(0)
                        DatenAusListeInGrid(LCCalculator.TKDataGrid, selectedRow)
                        Close()
                    End If
                    If ParametersListView.CheckedItems.Count > 1 Then
                        MsgBox("Please select only one parameter set.", vbOKOnly + vbInformation, "Exercise")
                    End If

                Case Owner Is My.Forms.m_PredictionForm

                    Dim Database_Connection As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"

                    Dim selectedRow As Integer

                    If ParametersListView.CheckedItems.Count = 0 Then
                        MsgBox("No parameter set selected.", vbOKOnly + vbInformation, "Exercise")
                    End If

                    If ParametersListView.CheckedItems.Count = 1 Then
                        selectedRow = ParametersListView.CheckedIndices.Item(0)
                        DatenAusListeInGrid(PredictionForm.TKDataGrid, selectedRow)
                        ' Subitem 1 is Substance, 2 Species, 12 Date and 13 Comment, so the
                        ' reference reads as the comment followed by the date in parentheses, for
                        ' example "Comment(Date)".
                        PredictionForm.SubstanceTextBox.Text = ParametersListView.Items(selectedRow).SubItems(1).Text
                        PredictionForm.SpeciesTextBox.Text = ParametersListView.Items(selectedRow).SubItems(2).Text
                        PredictionForm.ReferenceTextBox.Text = ParametersListView.Items(selectedRow).SubItems(13).Text & "(" & ParametersListView.Items(selectedRow).SubItems(12).Text & ")"
                        Close()
                    End If
                    If ParametersListView.CheckedItems.Count > 1 Then
                        MsgBox("Please select only one parameter set.", vbOKOnly + vbInformation, "Exercise")
                    End If

                Case Owner Is My.Forms.m_SensitivityForm

                    Dim Database_Connection As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\Modeleingabedaten.sqlite"

                    Dim selectedRow As Integer

                    If ParametersListView.CheckedItems.Count = 0 Then
                        MsgBox("No parameter set selected.", vbOKOnly + vbInformation, "Exercise")
                    End If

                    If ParametersListView.CheckedItems.Count = 1 Then
                        selectedRow = ParametersListView.CheckedIndices.Item(0)
                        DatenAusListeInGrid(SensitivityForm.TKDataGrid, selectedRow)
                        Close()
                        CaliValiForm.DatenAustausch()
                    End If
                    If ParametersListView.CheckedItems.Count > 1 Then
                        MsgBox("Please select only one parameter set.", vbOKOnly + vbInformation, "Exercise")
                    End If

            End Select

        End If


    End Sub

    Private Sub CancelButton2_Click(sender As System.Object, e As System.EventArgs) Handles CancelButton2.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies nine parameter values of the chosen list row into column 2 of rows 0 to 8 of the
    ''' given grid. Subitem i + 3 goes to row i: i = 0 puts k_in_SD in cell (2, 0), and i = 8 puts
    ''' h_b_IT_SD in cell (2, 8). The grid must already have at least nine rows and three columns,
    ''' and ZeilenIndex must be a valid list index.
    ''' </summary>
    Sub DatenAusListeInGrid(DGV As DataGridView, ZeilenIndex As Integer)

        For i As Integer = 0 To 8
            DGV.Item(2, i).Value = ParametersListView.Items(ZeilenIndex).SubItems(i + 3).Text
        Next

    End Sub

End Class
