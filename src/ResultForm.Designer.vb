Partial Class ResultForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultForm))
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.DiagrammComboBox = New System.Windows.Forms.ComboBox()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        Me.ResultChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ReportButton = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SpeichernToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveAllToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.DruckenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.KopierenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HilfeToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ReportRTB = New System.Windows.Forms.RichTextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CICheckBox = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PredictedMeasuredChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SDataComboBox = New System.Windows.Forms.ComboBox()
        Me.GrowthRateDataGrid = New System.Windows.Forms.DataGridView()
        Me.StatistikStudyDataGrid = New System.Windows.Forms.DataGridView()
        Me.StatistikDataGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.LCButton = New System.Windows.Forms.Button()
        Me.CI2CheckBox = New System.Windows.Forms.CheckBox()
        Me.LCChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.StudyNameTextBox = New System.Windows.Forms.TextBox()
        Me.CIButton = New System.Windows.Forms.Button()
        Me.FittingLLCheckbox = New System.Windows.Forms.CheckBox()
        Me.InsertButton = New System.Windows.Forms.Button()
        Me.LC50CheckBox = New System.Windows.Forms.CheckBox()
        Me.CIModelPredCheckBox = New System.Windows.Forms.CheckBox()
        Me.StudyComboBox = New System.Windows.Forms.ComboBox()
        Me.CIGroupBox = New System.Windows.Forms.GroupBox()
        CType(Me.ResultChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.PredictedMeasuredChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.GrowthRateDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatistikStudyDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatistikDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.LCChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CIGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'DiagrammComboBox
        '
        Me.DiagrammComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiagrammComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiagrammComboBox.FormattingEnabled = True
        Me.DiagrammComboBox.Location = New System.Drawing.Point(927, 17)
        Me.DiagrammComboBox.Name = "DiagrammComboBox"
        Me.DiagrammComboBox.Size = New System.Drawing.Size(132, 24)
        Me.DiagrammComboBox.TabIndex = 1
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbbrechenButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbbrechenButton.Location = New System.Drawing.Point(1099, 624)
        Me.AbbrechenButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.Size = New System.Drawing.Size(154, 35)
        Me.AbbrechenButton.TabIndex = 68
        Me.AbbrechenButton.Text = "Cancel"
        Me.AbbrechenButton.UseVisualStyleBackColor = True
        '
        'ResultChart
        '
        Me.ResultChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.ResultChart.Location = New System.Drawing.Point(0, 0)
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
        Me.ResultChart.Size = New System.Drawing.Size(923, 608)
        Me.ResultChart.TabIndex = 69
        Me.ResultChart.Text = "ResultChart"
        '
        'ReportButton
        '
        Me.ReportButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportButton.Location = New System.Drawing.Point(1099, 565)
        Me.ReportButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ReportButton.Name = "ReportButton"
        Me.ReportButton.Size = New System.Drawing.Size(154, 35)
        Me.ReportButton.TabIndex = 70
        Me.ReportButton.Text = "Report"
        Me.ReportButton.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpeichernToolStripButton, Me.SaveAllToolStripButton1, Me.DruckenToolStripButton, Me.toolStripSeparator, Me.KopierenToolStripButton, Me.toolStripSeparator1, Me.HilfeToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1260, 27)
        Me.ToolStrip1.TabIndex = 71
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
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintDocument1
        '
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
        Me.ReportRTB.Size = New System.Drawing.Size(1058, 594)
        Me.ReportRTB.TabIndex = 72
        Me.ReportRTB.Text = ""
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(12, 30)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1072, 629)
        Me.TabControl1.TabIndex = 73
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CICheckBox)
        Me.TabPage1.Controls.Add(Me.ResultChart)
        Me.TabPage1.Controls.Add(Me.DiagrammComboBox)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1064, 600)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CICheckBox
        '
        Me.CICheckBox.AutoSize = True
        Me.CICheckBox.Location = New System.Drawing.Point(869, 245)
        Me.CICheckBox.Name = "CICheckBox"
        Me.CICheckBox.Size = New System.Drawing.Size(189, 55)
        Me.CICheckBox.TabIndex = 77
        Me.CICheckBox.Text = "Intervals:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "95% of model predictions" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from sample of posterior"
        Me.CICheckBox.UseVisualStyleBackColor = True
        Me.CICheckBox.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PredictedMeasuredChart)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1064, 600)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PredictedMeasuredChart
        '
        Me.PredictedMeasuredChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PredictedMeasuredChart.BorderlineWidth = 10
        ChartArea2.Name = "ChartArea1"
        Me.PredictedMeasuredChart.ChartAreas.Add(ChartArea2)
        Legend2.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend2.IsTextAutoFit = False
        Legend2.Name = "Legend1"
        Me.PredictedMeasuredChart.Legends.Add(Legend2)
        Me.PredictedMeasuredChart.Location = New System.Drawing.Point(22, 17)
        Me.PredictedMeasuredChart.Margin = New System.Windows.Forms.Padding(4)
        Me.PredictedMeasuredChart.Name = "PredictedMeasuredChart"
        Me.PredictedMeasuredChart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Bright
        Series2.BorderWidth = 10
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.PredictedMeasuredChart.Series.Add(Series2)
        Me.PredictedMeasuredChart.Size = New System.Drawing.Size(1020, 566)
        Me.PredictedMeasuredChart.TabIndex = 2
        Me.PredictedMeasuredChart.Text = "Chart1"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SDataComboBox)
        Me.TabPage3.Controls.Add(Me.GrowthRateDataGrid)
        Me.TabPage3.Controls.Add(Me.StatistikStudyDataGrid)
        Me.TabPage3.Controls.Add(Me.StatistikDataGrid)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1064, 600)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SDataComboBox
        '
        Me.SDataComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SDataComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SDataComboBox.FormattingEnabled = True
        Me.SDataComboBox.Items.AddRange(New Object() {"Number", "Probability"})
        Me.SDataComboBox.Location = New System.Drawing.Point(932, 6)
        Me.SDataComboBox.Name = "SDataComboBox"
        Me.SDataComboBox.Size = New System.Drawing.Size(121, 24)
        Me.SDataComboBox.TabIndex = 108
        '
        'GrowthRateDataGrid
        '
        Me.GrowthRateDataGrid.AllowUserToAddRows = False
        Me.GrowthRateDataGrid.AllowUserToDeleteRows = False
        Me.GrowthRateDataGrid.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrowthRateDataGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.GrowthRateDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrowthRateDataGrid.DefaultCellStyle = DataGridViewCellStyle14
        Me.GrowthRateDataGrid.Location = New System.Drawing.Point(591, 73)
        Me.GrowthRateDataGrid.Name = "GrowthRateDataGrid"
        Me.GrowthRateDataGrid.ReadOnly = True
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrowthRateDataGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.GrowthRateDataGrid.RowTemplate.Height = 24
        Me.GrowthRateDataGrid.Size = New System.Drawing.Size(63, 56)
        Me.GrowthRateDataGrid.TabIndex = 107
        Me.GrowthRateDataGrid.Visible = False
        '
        'StatistikStudyDataGrid
        '
        Me.StatistikStudyDataGrid.AllowUserToAddRows = False
        Me.StatistikStudyDataGrid.AllowUserToDeleteRows = False
        Me.StatistikStudyDataGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatistikStudyDataGrid.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.StatistikStudyDataGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.StatistikStudyDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.StatistikStudyDataGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.StatistikStudyDataGrid.Location = New System.Drawing.Point(3, 305)
        Me.StatistikStudyDataGrid.Name = "StatistikStudyDataGrid"
        Me.StatistikStudyDataGrid.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.StatistikStudyDataGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.StatistikStudyDataGrid.RowTemplate.Height = 24
        Me.StatistikStudyDataGrid.Size = New System.Drawing.Size(923, 292)
        Me.StatistikStudyDataGrid.TabIndex = 33
        '
        'StatistikDataGrid
        '
        Me.StatistikDataGrid.AllowUserToAddRows = False
        Me.StatistikDataGrid.AllowUserToDeleteRows = False
        Me.StatistikDataGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatistikDataGrid.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.StatistikDataGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.StatistikDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.StatistikDataGrid.DefaultCellStyle = DataGridViewCellStyle5
        Me.StatistikDataGrid.Location = New System.Drawing.Point(3, 3)
        Me.StatistikDataGrid.Name = "StatistikDataGrid"
        Me.StatistikDataGrid.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.StatistikDataGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.StatistikDataGrid.RowTemplate.Height = 24
        Me.StatistikDataGrid.Size = New System.Drawing.Size(923, 296)
        Me.StatistikDataGrid.TabIndex = 32
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ReportRTB)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1064, 600)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.LCButton)
        Me.TabPage5.Controls.Add(Me.CI2CheckBox)
        Me.TabPage5.Controls.Add(Me.LCChart)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(1064, 600)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'LCButton
        '
        Me.LCButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LCButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.LCButton.Location = New System.Drawing.Point(936, 497)
        Me.LCButton.Margin = New System.Windows.Forms.Padding(4)
        Me.LCButton.Name = "LCButton"
        Me.LCButton.Size = New System.Drawing.Size(121, 71)
        Me.LCButton.TabIndex = 79
        Me.LCButton.Text = "LCx Calculator"
        Me.LCButton.UseVisualStyleBackColor = True
        '
        'CI2CheckBox
        '
        Me.CI2CheckBox.AutoSize = True
        Me.CI2CheckBox.Location = New System.Drawing.Point(868, 251)
        Me.CI2CheckBox.Name = "CI2CheckBox"
        Me.CI2CheckBox.Size = New System.Drawing.Size(189, 55)
        Me.CI2CheckBox.TabIndex = 78
        Me.CI2CheckBox.Text = "Intervals: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "95% of model predictions" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " from sample of posterior"
        Me.CI2CheckBox.UseVisualStyleBackColor = True
        Me.CI2CheckBox.Visible = False
        '
        'LCChart
        '
        Me.LCChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LCChart.BorderlineWidth = 10
        ChartArea3.AxisX.IsStartedFromZero = False
        ChartArea3.AxisX.Minimum = 0.1R
        ChartArea3.AxisX2.Minimum = 0.1R
        ChartArea3.AxisY.IsStartedFromZero = False
        ChartArea3.AxisY.Minimum = 0.1R
        ChartArea3.AxisY2.IsStartedFromZero = False
        ChartArea3.AxisY2.Minimum = 0.1R
        ChartArea3.Name = "ChartArea1"
        Me.LCChart.ChartAreas.Add(ChartArea3)
        Legend3.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend3.IsTextAutoFit = False
        Legend3.Name = "Legend1"
        Me.LCChart.Legends.Add(Legend3)
        Me.LCChart.Location = New System.Drawing.Point(3, 3)
        Me.LCChart.Margin = New System.Windows.Forms.Padding(4)
        Me.LCChart.Name = "LCChart"
        Me.LCChart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Bright
        Series3.BorderWidth = 10
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series3.Legend = "Legend1"
        Series3.MarkerBorderWidth = 5
        Series3.Name = "Series1"
        Series3.XValueMember = "{1,100}"
        Me.LCChart.Series.Add(Series3)
        Me.LCChart.Size = New System.Drawing.Size(1058, 594)
        Me.LCChart.TabIndex = 70
        Me.LCChart.Text = "Chart1"
        '
        'StudyNameTextBox
        '
        Me.StudyNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StudyNameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StudyNameTextBox.Location = New System.Drawing.Point(10, 666)
        Me.StudyNameTextBox.Multiline = True
        Me.StudyNameTextBox.Name = "StudyNameTextBox"
        Me.StudyNameTextBox.ReadOnly = True
        Me.StudyNameTextBox.Size = New System.Drawing.Size(1243, 22)
        Me.StudyNameTextBox.TabIndex = 74
        Me.StudyNameTextBox.Text = "StudyName"
        '
        'CIButton
        '
        Me.CIButton.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CIButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CIButton.Location = New System.Drawing.Point(7, 127)
        Me.CIButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CIButton.Name = "CIButton"
        Me.CIButton.Size = New System.Drawing.Size(140, 38)
        Me.CIButton.TabIndex = 75
        Me.CIButton.Text = "Calculate"
        Me.CIButton.UseVisualStyleBackColor = True
        '
        'FittingLLCheckbox
        '
        Me.FittingLLCheckbox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FittingLLCheckbox.AutoSize = True
        Me.FittingLLCheckbox.Location = New System.Drawing.Point(6, 33)
        Me.FittingLLCheckbox.Name = "FittingLLCheckbox"
        Me.FittingLLCheckbox.Size = New System.Drawing.Size(65, 21)
        Me.FittingLLCheckbox.TabIndex = 76
        Me.FittingLLCheckbox.Text = "Fit LL"
        Me.FittingLLCheckbox.UseVisualStyleBackColor = True
        '
        'InsertButton
        '
        Me.InsertButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InsertButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.InsertButton.Location = New System.Drawing.Point(1099, 348)
        Me.InsertButton.Margin = New System.Windows.Forms.Padding(4)
        Me.InsertButton.Name = "InsertButton"
        Me.InsertButton.Size = New System.Drawing.Size(157, 71)
        Me.InsertButton.TabIndex = 77
        Me.InsertButton.Text = "Save Calibrated Parameters"
        Me.InsertButton.UseVisualStyleBackColor = True
        '
        'LC50CheckBox
        '
        Me.LC50CheckBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LC50CheckBox.AutoSize = True
        Me.LC50CheckBox.Location = New System.Drawing.Point(6, 60)
        Me.LC50CheckBox.Name = "LC50CheckBox"
        Me.LC50CheckBox.Size = New System.Drawing.Size(70, 21)
        Me.LC50CheckBox.TabIndex = 79
        Me.LC50CheckBox.Text = "LC50s"
        Me.LC50CheckBox.UseVisualStyleBackColor = True
        '
        'CIModelPredCheckBox
        '
        Me.CIModelPredCheckBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CIModelPredCheckBox.AutoSize = True
        Me.CIModelPredCheckBox.Location = New System.Drawing.Point(6, 86)
        Me.CIModelPredCheckBox.Name = "CIModelPredCheckBox"
        Me.CIModelPredCheckBox.Size = New System.Drawing.Size(142, 21)
        Me.CIModelPredCheckBox.TabIndex = 80
        Me.CIModelPredCheckBox.Text = "Model Predictions"
        Me.CIModelPredCheckBox.UseVisualStyleBackColor = True
        '
        'StudyComboBox
        '
        Me.StudyComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StudyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StudyComboBox.FormattingEnabled = True
        Me.StudyComboBox.Location = New System.Drawing.Point(1105, 44)
        Me.StudyComboBox.Name = "StudyComboBox"
        Me.StudyComboBox.Size = New System.Drawing.Size(151, 24)
        Me.StudyComboBox.TabIndex = 102
        Me.StudyComboBox.Visible = False
        '
        'CIGroupBox
        '
        Me.CIGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CIGroupBox.Controls.Add(Me.LC50CheckBox)
        Me.CIGroupBox.Controls.Add(Me.FittingLLCheckbox)
        Me.CIGroupBox.Controls.Add(Me.CIModelPredCheckBox)
        Me.CIGroupBox.Controls.Add(Me.CIButton)
        Me.CIGroupBox.Location = New System.Drawing.Point(1099, 95)
        Me.CIGroupBox.Name = "CIGroupBox"
        Me.CIGroupBox.Size = New System.Drawing.Size(154, 181)
        Me.CIGroupBox.TabIndex = 103
        Me.CIGroupBox.TabStop = False
        Me.CIGroupBox.Text = "Confidence Intervals"
        '
        'ResultForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1260, 699)
        Me.Controls.Add(Me.CIGroupBox)
        Me.Controls.Add(Me.StudyComboBox)
        Me.Controls.Add(Me.InsertButton)
        Me.Controls.Add(Me.StudyNameTextBox)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ReportButton)
        Me.Controls.Add(Me.AbbrechenButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ResultForm"
        Me.Text = "Result"
        CType(Me.ResultChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.PredictedMeasuredChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.GrowthRateDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatistikStudyDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatistikDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.LCChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CIGroupBox.ResumeLayout(False)
        Me.CIGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
