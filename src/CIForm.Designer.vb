<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CIForm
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.ResultChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.DiagrammComboBox = New System.Windows.Forms.ComboBox()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        CType(Me.ResultChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultChart
        '
        Me.ResultChart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ResultChart.BorderlineWidth = 10
        ChartArea1.AxisX.IsStartedFromZero = False
        ChartArea1.AxisX.Minimum = 0.1R
        ChartArea1.AxisX2.Minimum = 0.1R
        ChartArea1.AxisY.IsStartedFromZero = False
        ChartArea1.AxisY.Minimum = 0.1R
        ChartArea1.AxisY2.IsStartedFromZero = False
        ChartArea1.AxisY2.Minimum = 0.1R
        ChartArea1.Name = "ChartArea1"
        Me.ResultChart.ChartAreas.Add(ChartArea1)
        Legend1.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend1.IsTextAutoFit = False
        Legend1.Name = "Legend1"
        Me.ResultChart.Legends.Add(Legend1)
        Me.ResultChart.Location = New System.Drawing.Point(13, 20)
        Me.ResultChart.Margin = New System.Windows.Forms.Padding(4)
        Me.ResultChart.Name = "ResultChart"
        Me.ResultChart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Bright
        Series1.BorderWidth = 10
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series1.Legend = "Legend1"
        Series1.MarkerBorderWidth = 5
        Series1.Name = "Series1"
        Series1.XValueMember = "{1,100}"
        Me.ResultChart.Series.Add(Series1)
        Me.ResultChart.Size = New System.Drawing.Size(935, 608)
        Me.ResultChart.TabIndex = 70
        Me.ResultChart.Text = "ResultChart"
        '
        'DiagrammComboBox
        '
        Me.DiagrammComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiagrammComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiagrammComboBox.FormattingEnabled = True
        Me.DiagrammComboBox.Location = New System.Drawing.Point(974, 20)
        Me.DiagrammComboBox.Name = "DiagrammComboBox"
        Me.DiagrammComboBox.Size = New System.Drawing.Size(121, 24)
        Me.DiagrammComboBox.TabIndex = 71
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbbrechenButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbbrechenButton.Location = New System.Drawing.Point(974, 580)
        Me.AbbrechenButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.Size = New System.Drawing.Size(121, 35)
        Me.AbbrechenButton.TabIndex = 72
        Me.AbbrechenButton.Text = "Cancel"
        Me.AbbrechenButton.UseVisualStyleBackColor = True
        '
        'CIForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1107, 641)
        Me.Controls.Add(Me.AbbrechenButton)
        Me.Controls.Add(Me.DiagrammComboBox)
        Me.Controls.Add(Me.ResultChart)
        Me.Name = "CIForm"
        Me.Text = "CIForm"
        CType(Me.ResultChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ResultChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents DiagrammComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
End Class
