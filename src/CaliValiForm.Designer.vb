<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CaliValiForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AddStudyButton As System.Windows.Forms.Button
    Friend WithEvents StudyNameListView As System.Windows.Forms.ListView
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentLabel As System.Windows.Forms.Label
    Friend WithEvents StudyNameLabel As System.Windows.Forms.Label
    Friend WithEvents OutputTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AktualisierenButton As System.Windows.Forms.Button
    Friend WithEvents ReportTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FormatLabel As System.Windows.Forms.Label
    Friend WithEvents TKTDTab As System.Windows.Forms.TabPage
    Friend WithEvents NumInitialsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExposureWeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PNormTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InitialsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NumParamUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumParametersLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ObjectiveGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ObjCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents TKDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents FitDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ExpDataTab As System.Windows.Forms.TabPage
    Friend WithEvents InterPolCextComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CextInterpolLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StudyComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TreatmentLabel As System.Windows.Forms.Label
    Friend WithEvents TreatmentComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ExpDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DataTabControl As System.Windows.Forms.TabControl
    Friend WithEvents DataComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DataLabel As System.Windows.Forms.Label
    Friend WithEvents ZaehlerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CancelButton2 As System.Windows.Forms.Button
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents Model As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GUTS_ITRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GUTS_SDRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CaliProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ExactCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DominantRateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HbButton As System.Windows.Forms.Button
    Friend WithEvents hbButtonMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CalhbComboBox As System.Windows.Forms.ToolStripComboBox
End Class
