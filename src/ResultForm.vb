' Holds the Windows Forms side of a results window: the control fields, the Dispose override, and
' a set of fixed-size arrays that store per-study statistics, growth rates and sampled matrices
' for the form's other code to fill and read. The arrays are allocated when an instance is
' created, so their bounds stay fixed for the life of the form. The constructor only builds the
' controls through InitializeComponent, after the field initializers have already run.
Imports System.Data.OleDb
Imports System.Text
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.SolverFoundation.Services
Imports Microsoft.SolverFoundation.Common
Imports Microsoft.SolverFoundation.Solvers
Imports System.Math
Imports GUTS3s.Tools
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ResultForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws. When disposing is False, as on the finalizer path, only the base call
        ' runs.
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

    ''' <summary>
    ''' These are declared WithEvents, so any handler with a Handles clause on one of these controls
    ''' is attached automatically when its field is assigned.
    ''' </summary>
    Friend WithEvents DiagrammComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
    Friend WithEvents ResultChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ReportButton As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SpeichernToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveAllToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DruckenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KopierenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HilfeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents ReportRTB As System.Windows.Forms.RichTextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PredictedMeasuredChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents StudyNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StatistikStudyDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents StatistikDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents GrowthRateDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SDataComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CIButton As System.Windows.Forms.Button
    Friend WithEvents FittingLLCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents CICheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents LCChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents CI2CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LC50CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CIModelPredCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LCButton As System.Windows.Forms.Button
    Friend WithEvents StudyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CIGroupBox As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Field initializers run in declaration order, so the arrays below are sized with 8 here, and
    ''' changing this value later does not resize them. A VB upper bound of 8 gives 9 slots, indices
    ''' 0 to 8.
    ''' </summary>
    Private StatistischeMittel As Integer = 8
    Private StatisticResultArray(StatistischeMittel, 11, NumberStudies) As Double
    Private StatisticStudyResultArray(StatistischeMittel, NumberStudies) As Double
    Private StatisticAllArray(StatistischeMittel) As Double
    Private StatisticData As StringBuilder
    Private NumObs(NumberStudies) As Integer
    Private GrowthRatesArrayObs(50, 10, NumberStudies) As Object
    Private GrowthRatesArrayPred(50, 10, NumberStudies) As Object
    ''' <summary>
    ''' With bounds 1000, 240, 4 and 11 before the study index, this holds 1001*241*5*12 =
    ''' 14,474,460 doubles. That is about 116 MB for each index of the last dimension, all allocated
    ''' when the form is created.
    ''' </summary>
    Private PosteriorMatrix(1000, 240, 4, 11, NumberStudies) As Double
    ''' <summary>
    ''' Its shape matches the middle three dimensions of PosteriorMatrix, with no leading index and
    ''' no study index.
    ''' </summary>
    Private PostLBMatrix(240, 4, 11) As Double
    Private PostUBMatrix(240, 4, 11) As Double
    ''' <summary>
    ''' Holds 241 entries, matching the second dimension of PosteriorLCXMatrix and the two vectors
    ''' after it.
    ''' </summary>
    Private LCXVector(240) As Double
    Private PosteriorLCXMatrix(1000, 240) As Double
    Private PostLCXLBVector(240) As Double
    Private PostLCXUBVector(240) As Double
    Private totalNumberofParam As Integer
    ''' <summary>
    ''' An upper bound of 241 gives 242 entries, one more than the vectors above that use an upper
    ''' bound of 240.
    ''' </summary>
    Private ContVector(241) As Double
    Private stoppen As Boolean = False

    ''' <summary>
    ''' The field initializers run before this body, so every array above exists before the controls
    ''' are created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
