<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PredictionResultForm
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
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PredictionResultForm))
        Me.ResultChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.DiagrammComboBox = New System.Windows.Forms.ComboBox()
        Me.ReportButton = New System.Windows.Forms.Button()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LCButton = New System.Windows.Forms.Button()
        Me.LCChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ReportRTB = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SpeichernToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveAllToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.DruckenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.KopierenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HilfeToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.StudyNameTextBox = New System.Windows.Forms.TextBox()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.SaftyMarginButton = New System.Windows.Forms.Button()
        Me.FactorLabel = New System.Windows.Forms.Label()
        Me.EffTextbox = New System.Windows.Forms.TextBox()
        Me.EffectLabel = New System.Windows.Forms.Label()
        Me.SensitvityButton = New System.Windows.Forms.Button()
        CType(Me.ResultChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.LCChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ResultChart
        '
        Me.ResultChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultChart.BorderlineWidth = 10
        ChartArea2.AxisX.IsStartedFromZero = False
        ChartArea2.AxisX.Minimum = 0.1R
        ChartArea2.AxisX2.Minimum = 0.1R
        ChartArea2.AxisY.IsStartedFromZero = False
        ChartArea2.AxisY.Minimum = 0.1R
        ChartArea2.AxisY2.IsStartedFromZero = False
        ChartArea2.AxisY2.Minimum = 0.1R
        ChartArea2.Name = "ChartArea1"
        Me.ResultChart.ChartAreas.Add(ChartArea2)
        Legend2.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend2.IsTextAutoFit = False
        Legend2.Name = "Legend1"
        Me.ResultChart.Legends.Add(Legend2)
        Me.ResultChart.Location = New System.Drawing.Point(3, 3)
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
        Me.ResultChart.Size = New System.Drawing.Size(1002, 600)
        Me.ResultChart.TabIndex = 70
        Me.ResultChart.Text = "ResultChart"
        '
        'DiagrammComboBox
        '
        Me.DiagrammComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiagrammComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiagrammComboBox.FormattingEnabled = True
        Me.DiagrammComboBox.Location = New System.Drawing.Point(867, 3)
        Me.DiagrammComboBox.Name = "DiagrammComboBox"
        Me.DiagrammComboBox.Size = New System.Drawing.Size(138, 24)
        Me.DiagrammComboBox.TabIndex = 71
        '
        'ReportButton
        '
        Me.ReportButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportButton.Location = New System.Drawing.Point(1064, 559)
        Me.ReportButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ReportButton.Name = "ReportButton"
        Me.ReportButton.Size = New System.Drawing.Size(121, 35)
        Me.ReportButton.TabIndex = 73
        Me.ReportButton.Text = "Report"
        Me.ReportButton.UseVisualStyleBackColor = True
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbbrechenButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbbrechenButton.Location = New System.Drawing.Point(1064, 602)
        Me.AbbrechenButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.Size = New System.Drawing.Size(121, 35)
        Me.AbbrechenButton.TabIndex = 72
        Me.AbbrechenButton.Text = "Cancel"
        Me.AbbrechenButton.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 30)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1016, 635)
        Me.TabControl1.TabIndex = 74
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DiagrammComboBox)
        Me.TabPage1.Controls.Add(Me.ResultChart)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1008, 606)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.LCButton)
        Me.TabPage2.Controls.Add(Me.LCChart)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1008, 606)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LCButton
        '
        Me.LCButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LCButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.LCButton.Location = New System.Drawing.Point(856, 496)
        Me.LCButton.Margin = New System.Windows.Forms.Padding(4)
        Me.LCButton.Name = "LCButton"
        Me.LCButton.Size = New System.Drawing.Size(121, 71)
        Me.LCButton.TabIndex = 80
        Me.LCButton.Text = "LCx Calculator"
        Me.LCButton.UseVisualStyleBackColor = True
        '
        'LCChart
        '
        Me.LCChart.BorderlineWidth = 10
        ChartArea1.AxisX.IsStartedFromZero = False
        ChartArea1.AxisX.Minimum = 0.1R
        ChartArea1.AxisX2.Minimum = 0.1R
        ChartArea1.AxisY.IsStartedFromZero = False
        ChartArea1.AxisY.Minimum = 0.1R
        ChartArea1.AxisY2.IsStartedFromZero = False
        ChartArea1.AxisY2.Minimum = 0.1R
        ChartArea1.Name = "ChartArea1"
        Me.LCChart.ChartAreas.Add(ChartArea1)
        Me.LCChart.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend1.IsTextAutoFit = False
        Legend1.Name = "Legend1"
        Me.LCChart.Legends.Add(Legend1)
        Me.LCChart.Location = New System.Drawing.Point(3, 3)
        Me.LCChart.Margin = New System.Windows.Forms.Padding(4)
        Me.LCChart.Name = "LCChart"
        Me.LCChart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Bright
        Series2.BorderWidth = 10
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series2.Legend = "Legend1"
        Series2.MarkerBorderWidth = 5
        Series2.Name = "Series1"
        Series2.XValueMember = "{1,100}"
        Me.LCChart.Series.Add(Series2)
        Me.LCChart.Size = New System.Drawing.Size(1002, 600)
        Me.LCChart.TabIndex = 71
        Me.LCChart.Text = "Chart1"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ReportRTB)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1008, 606)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ReportRTB
        '
        Me.ReportRTB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportRTB.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ReportRTB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ReportRTB.BulletIndent = 4
        Me.ReportRTB.Font = New System.Drawing.Font("Courier New", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportRTB.Location = New System.Drawing.Point(3, 3)
        Me.ReportRTB.Name = "ReportRTB"
        Me.ReportRTB.ReadOnly = True
        Me.ReportRTB.Size = New System.Drawing.Size(1002, 600)
        Me.ReportRTB.TabIndex = 73
        Me.ReportRTB.Text = ""
        Me.ReportRTB.WordWrap = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpeichernToolStripButton, Me.SaveAllToolStripButton1, Me.DruckenToolStripButton, Me.toolStripSeparator, Me.KopierenToolStripButton, Me.toolStripSeparator1, Me.HilfeToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1197, 27)
        Me.ToolStrip1.TabIndex = 75
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SpeichernToolStripButton
        '
        Me.SpeichernToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SpeichernToolStripButton.Image = CType(resources.GetObject("SpeichernToolStripButton.Image"), System.Drawing.Image)
        Me.SpeichernToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SpeichernToolStripButton.Name = "SpeichernToolStripButton"
        Me.SpeichernToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.SpeichernToolStripButton.Text = "&Save"
        '
        'SaveAllToolStripButton1
        '
        Me.SaveAllToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveAllToolStripButton1.Image = CType(resources.GetObject("SaveAllToolStripButton1.Image"), System.Drawing.Image)
        Me.SaveAllToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAllToolStripButton1.Name = "SaveAllToolStripButton1"
        Me.SaveAllToolStripButton1.Size = New System.Drawing.Size(24, 24)
        Me.SaveAllToolStripButton1.Text = "ToolStripButton1"
        '
        'DruckenToolStripButton
        '
        Me.DruckenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DruckenToolStripButton.Image = CType(resources.GetObject("DruckenToolStripButton.Image"), System.Drawing.Image)
        Me.DruckenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DruckenToolStripButton.Name = "DruckenToolStripButton"
        Me.DruckenToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.DruckenToolStripButton.Text = "&Print"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 27)
        '
        'KopierenToolStripButton
        '
        Me.KopierenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.KopierenToolStripButton.Image = CType(resources.GetObject("KopierenToolStripButton.Image"), System.Drawing.Image)
        Me.KopierenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.KopierenToolStripButton.Name = "KopierenToolStripButton"
        Me.KopierenToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.KopierenToolStripButton.Text = "&Copy"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'HilfeToolStripButton
        '
        Me.HilfeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HilfeToolStripButton.Image = CType(resources.GetObject("HilfeToolStripButton.Image"), System.Drawing.Image)
        Me.HilfeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HilfeToolStripButton.Name = "HilfeToolStripButton"
        Me.HilfeToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.HilfeToolStripButton.Text = "Help"
        '
        'StudyNameTextBox
        '
        Me.StudyNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StudyNameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StudyNameTextBox.Location = New System.Drawing.Point(12, 671)
        Me.StudyNameTextBox.Multiline = True
        Me.StudyNameTextBox.Name = "StudyNameTextBox"
        Me.StudyNameTextBox.ReadOnly = True
        Me.StudyNameTextBox.Size = New System.Drawing.Size(1126, 22)
        Me.StudyNameTextBox.TabIndex = 76
        Me.StudyNameTextBox.Text = "StudyName"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintDocument1
        '
        '
        'SaftyMarginButton
        '
        Me.SaftyMarginButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaftyMarginButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.SaftyMarginButton.Location = New System.Drawing.Point(1064, 207)
        Me.SaftyMarginButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SaftyMarginButton.Name = "SaftyMarginButton"
        Me.SaftyMarginButton.Size = New System.Drawing.Size(121, 65)
        Me.SaftyMarginButton.TabIndex = 77
        Me.SaftyMarginButton.Text = "Safety Margin"
        Me.SaftyMarginButton.UseVisualStyleBackColor = True
        '
        'FactorLabel
        '
        Me.FactorLabel.AutoSize = True
        Me.FactorLabel.Location = New System.Drawing.Point(1029, 276)
        Me.FactorLabel.Name = "FactorLabel"
        Me.FactorLabel.Size = New System.Drawing.Size(76, 17)
        Me.FactorLabel.TabIndex = 119
        Me.FactorLabel.Text = "a factor of "
        Me.FactorLabel.Visible = False
        '
        'EffTextbox
        '
        Me.EffTextbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EffTextbox.Location = New System.Drawing.Point(1064, 296)
        Me.EffTextbox.Name = "EffTextbox"
        Me.EffTextbox.Size = New System.Drawing.Size(25, 22)
        Me.EffTextbox.TabIndex = 118
        Me.EffTextbox.Text = "10"
        '
        'EffectLabel
        '
        Me.EffectLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EffectLabel.AutoSize = True
        Me.EffectLabel.Location = New System.Drawing.Point(1106, 299)
        Me.EffectLabel.Name = "EffectLabel"
        Me.EffectLabel.Size = New System.Drawing.Size(60, 17)
        Me.EffectLabel.TabIndex = 117
        Me.EffectLabel.Text = "% Effect"
        '
        'SensitvityButton
        '
        Me.SensitvityButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SensitvityButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.SensitvityButton.Location = New System.Drawing.Point(1063, 347)
        Me.SensitvityButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SensitvityButton.Name = "SensitvityButton"
        Me.SensitvityButton.Size = New System.Drawing.Size(121, 65)
        Me.SensitvityButton.TabIndex = 120
        Me.SensitvityButton.Text = "Analysis"
        Me.SensitvityButton.UseVisualStyleBackColor = True
        '
        'PredictionResultForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1197, 705)
        Me.Controls.Add(Me.SensitvityButton)
        Me.Controls.Add(Me.FactorLabel)
        Me.Controls.Add(Me.EffTextbox)
        Me.Controls.Add(Me.EffectLabel)
        Me.Controls.Add(Me.SaftyMarginButton)
        Me.Controls.Add(Me.StudyNameTextBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ReportButton)
        Me.Controls.Add(Me.AbbrechenButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PredictionResultForm"
        Me.Text = "Application Result"
        CType(Me.ResultChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.LCChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ResultChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents DiagrammComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ReportButton As System.Windows.Forms.Button
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents LCChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ReportRTB As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SpeichernToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveAllToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DruckenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KopierenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HilfeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StudyNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LCButton As System.Windows.Forms.Button
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents SaftyMarginButton As System.Windows.Forms.Button
    Friend WithEvents FactorLabel As System.Windows.Forms.Label
    Friend WithEvents EffTextbox As System.Windows.Forms.TextBox
    Friend WithEvents EffectLabel As System.Windows.Forms.Label
    Friend WithEvents SensitvityButton As System.Windows.Forms.Button
End Class
