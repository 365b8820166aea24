Partial Class CaliValiForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CaliValiForm))
        Me.AddStudyButton = New System.Windows.Forms.Button()
        Me.StudyNameListView = New System.Windows.Forms.ListView()
        Me.CommentTextBox = New System.Windows.Forms.TextBox()
        Me.CommentLabel = New System.Windows.Forms.Label()
        Me.StudyNameLabel = New System.Windows.Forms.Label()
        Me.OutputTabPage = New System.Windows.Forms.TabPage()
        Me.AktualisierenButton = New System.Windows.Forms.Button()
        Me.ReportTextBox = New System.Windows.Forms.TextBox()
        Me.FormatComboBox = New System.Windows.Forms.ComboBox()
        Me.FormatLabel = New System.Windows.Forms.Label()
        Me.TKTDTab = New System.Windows.Forms.TabPage()
        Me.HbButton = New System.Windows.Forms.Button()
        Me.hbButtonMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CalhbComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.DominantRateCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExactCheckBox = New System.Windows.Forms.CheckBox()
        Me.GUTS_ITRadioButton = New System.Windows.Forms.RadioButton()
        Me.GUTS_SDRadioButton = New System.Windows.Forms.RadioButton()
        Me.NumInitialsTextBox = New System.Windows.Forms.TextBox()
        Me.ExposureWeightTextBox = New System.Windows.Forms.TextBox()
        Me.PNormTextBox = New System.Windows.Forms.TextBox()
        Me.InitialsCheckBox = New System.Windows.Forms.CheckBox()
        Me.NumParamUpDown = New System.Windows.Forms.NumericUpDown()
        Me.NumParametersLabel = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ObjectiveGroupBox = New System.Windows.Forms.GroupBox()
        Me.ObjCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.TKDataGrid = New System.Windows.Forms.DataGridView()
        Me.FitDataGrid = New System.Windows.Forms.DataGridView()
        Me.Model = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ExpDataTab = New System.Windows.Forms.TabPage()
        Me.DataComboBox = New System.Windows.Forms.ComboBox()
        Me.DataLabel = New System.Windows.Forms.Label()
        Me.InterPolCextComboBox = New System.Windows.Forms.ComboBox()
        Me.CextInterpolLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StudyComboBox2 = New System.Windows.Forms.ComboBox()
        Me.TreatmentLabel = New System.Windows.Forms.Label()
        Me.TreatmentComboBox = New System.Windows.Forms.ComboBox()
        Me.ExpDataGrid = New System.Windows.Forms.DataGridView()
        Me.DataTabControl = New System.Windows.Forms.TabControl()
        Me.ZaehlerTextBox = New System.Windows.Forms.TextBox()
        Me.CancelButton2 = New System.Windows.Forms.Button()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.CaliProgressBar = New System.Windows.Forms.ProgressBar()
        Me.OutputTabPage.SuspendLayout()
        Me.TKTDTab.SuspendLayout()
        Me.hbButtonMenuStrip.SuspendLayout()
        CType(Me.NumParamUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ObjectiveGroupBox.SuspendLayout()
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FitDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExpDataTab.SuspendLayout()
        CType(Me.ExpDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DataTabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'AddStudyButton
        '
        Me.AddStudyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddStudyButton.Location = New System.Drawing.Point(813, 12)
        Me.AddStudyButton.Name = "AddStudyButton"
        Me.AddStudyButton.Size = New System.Drawing.Size(130, 60)
        Me.AddStudyButton.TabIndex = 17
        Me.AddStudyButton.Text = "Add"
        Me.AddStudyButton.UseVisualStyleBackColor = True
        '
        'StudyNameListView
        '
        Me.StudyNameListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StudyNameListView.Location = New System.Drawing.Point(96, 12)
        Me.StudyNameListView.MultiSelect = False
        Me.StudyNameListView.Name = "StudyNameListView"
        Me.StudyNameListView.Size = New System.Drawing.Size(656, 73)
        Me.StudyNameListView.TabIndex = 16
        Me.StudyNameListView.UseCompatibleStateImageBehavior = False
        Me.StudyNameListView.View = System.Windows.Forms.View.Details
        '
        'CommentTextBox
        '
        Me.CommentTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommentTextBox.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CommentTextBox.Location = New System.Drawing.Point(96, 91)
        Me.CommentTextBox.Multiline = True
        Me.CommentTextBox.Name = "CommentTextBox"
        Me.CommentTextBox.ReadOnly = True
        Me.CommentTextBox.Size = New System.Drawing.Size(656, 46)
        Me.CommentTextBox.TabIndex = 15
        '
        'CommentLabel
        '
        Me.CommentLabel.AutoSize = True
        Me.CommentLabel.Location = New System.Drawing.Point(5, 91)
        Me.CommentLabel.Name = "CommentLabel"
        Me.CommentLabel.Size = New System.Drawing.Size(67, 17)
        Me.CommentLabel.TabIndex = 14
        Me.CommentLabel.Text = "Comment"
        '
        'StudyNameLabel
        '
        Me.StudyNameLabel.AutoSize = True
        Me.StudyNameLabel.Location = New System.Drawing.Point(5, 12)
        Me.StudyNameLabel.Name = "StudyNameLabel"
        Me.StudyNameLabel.Size = New System.Drawing.Size(85, 17)
        Me.StudyNameLabel.TabIndex = 13
        Me.StudyNameLabel.Text = "Study Name"
        '
        'OutputTabPage
        '
        Me.OutputTabPage.Controls.Add(Me.AktualisierenButton)
        Me.OutputTabPage.Controls.Add(Me.ReportTextBox)
        Me.OutputTabPage.Controls.Add(Me.FormatComboBox)
        Me.OutputTabPage.Controls.Add(Me.FormatLabel)
        Me.OutputTabPage.Location = New System.Drawing.Point(4, 25)
        Me.OutputTabPage.Name = "OutputTabPage"
        Me.OutputTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.OutputTabPage.Size = New System.Drawing.Size(704, 577)
        Me.OutputTabPage.TabIndex = 4
        Me.OutputTabPage.Text = "Report Options"
        Me.OutputTabPage.UseVisualStyleBackColor = True
        '
        'AktualisierenButton
        '
        Me.AktualisierenButton.Location = New System.Drawing.Point(24, 86)
        Me.AktualisierenButton.Name = "AktualisierenButton"
        Me.AktualisierenButton.Size = New System.Drawing.Size(113, 29)
        Me.AktualisierenButton.TabIndex = 8
        Me.AktualisierenButton.Text = "Reload"
        Me.AktualisierenButton.UseVisualStyleBackColor = True
        '
        'ReportTextBox
        '
        Me.ReportTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportTextBox.Font = New System.Drawing.Font("Courier New", 4.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportTextBox.Location = New System.Drawing.Point(9, 145)
        Me.ReportTextBox.Multiline = True
        Me.ReportTextBox.Name = "ReportTextBox"
        Me.ReportTextBox.ReadOnly = True
        Me.ReportTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ReportTextBox.Size = New System.Drawing.Size(674, 422)
        Me.ReportTextBox.TabIndex = 3
        '
        'FormatComboBox
        '
        Me.FormatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormatComboBox.FormattingEnabled = True
        Me.FormatComboBox.Location = New System.Drawing.Point(111, 37)
        Me.FormatComboBox.Name = "FormatComboBox"
        Me.FormatComboBox.Size = New System.Drawing.Size(121, 24)
        Me.FormatComboBox.TabIndex = 1
        '
        'FormatLabel
        '
        Me.FormatLabel.AutoSize = True
        Me.FormatLabel.Location = New System.Drawing.Point(6, 37)
        Me.FormatLabel.Name = "FormatLabel"
        Me.FormatLabel.Size = New System.Drawing.Size(87, 17)
        Me.FormatLabel.TabIndex = 0
        Me.FormatLabel.Text = "Time Format"
        '
        'TKTDTab
        '
        Me.TKTDTab.BackColor = System.Drawing.SystemColors.Control
        Me.TKTDTab.Controls.Add(Me.HbButton)
        Me.TKTDTab.Controls.Add(Me.DominantRateCheckBox)
        Me.TKTDTab.Controls.Add(Me.ExactCheckBox)
        Me.TKTDTab.Controls.Add(Me.GUTS_ITRadioButton)
        Me.TKTDTab.Controls.Add(Me.GUTS_SDRadioButton)
        Me.TKTDTab.Controls.Add(Me.NumInitialsTextBox)
        Me.TKTDTab.Controls.Add(Me.ExposureWeightTextBox)
        Me.TKTDTab.Controls.Add(Me.PNormTextBox)
        Me.TKTDTab.Controls.Add(Me.InitialsCheckBox)
        Me.TKTDTab.Controls.Add(Me.NumParamUpDown)
        Me.TKTDTab.Controls.Add(Me.NumParametersLabel)
        Me.TKTDTab.Controls.Add(Me.Button1)
        Me.TKTDTab.Controls.Add(Me.ObjectiveGroupBox)
        Me.TKTDTab.Controls.Add(Me.TKDataGrid)
        Me.TKTDTab.Controls.Add(Me.FitDataGrid)
        Me.TKTDTab.Location = New System.Drawing.Point(4, 25)
        Me.TKTDTab.Name = "TKTDTab"
        Me.TKTDTab.Padding = New System.Windows.Forms.Padding(3)
        Me.TKTDTab.Size = New System.Drawing.Size(704, 577)
        Me.TKTDTab.TabIndex = 3
        Me.TKTDTab.Text = "TK-TD Parameters"
        '
        'HbButton
        '
        Me.HbButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HbButton.ContextMenuStrip = Me.hbButtonMenuStrip
        Me.HbButton.Location = New System.Drawing.Point(606, 225)
        Me.HbButton.Name = "HbButton"
        Me.HbButton.Size = New System.Drawing.Size(87, 27)
        Me.HbButton.TabIndex = 128
        Me.HbButton.Text = "Propose h_b"
        Me.HbButton.UseVisualStyleBackColor = True
        '
        'hbButtonMenuStrip
        '
        Me.hbButtonMenuStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.hbButtonMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CalhbComboBox})
        Me.hbButtonMenuStrip.Name = "hbButtonMenuStrip"
        Me.hbButtonMenuStrip.Size = New System.Drawing.Size(182, 36)
        '
        'CalhbComboBox
        '
        Me.CalhbComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalhbComboBox.Items.AddRange(New Object() {"Negative Growth Rate", "Exponential Linear Regression Curve", "Non-linear Fit "})
        Me.CalhbComboBox.Name = "CalhbComboBox"
        Me.CalhbComboBox.Size = New System.Drawing.Size(121, 28)
        '
        'DominantRateCheckBox
        '
        Me.DominantRateCheckBox.AutoSize = True
        Me.DominantRateCheckBox.Location = New System.Drawing.Point(23, 355)
        Me.DominantRateCheckBox.Name = "DominantRateCheckBox"
        Me.DominantRateCheckBox.Size = New System.Drawing.Size(184, 21)
        Me.DominantRateCheckBox.TabIndex = 127
        Me.DominantRateCheckBox.Text = "Dominant Rate Constant"
        Me.DominantRateCheckBox.UseVisualStyleBackColor = True
        '
        'ExactCheckBox
        '
        Me.ExactCheckBox.AutoSize = True
        Me.ExactCheckBox.Location = New System.Drawing.Point(23, 332)
        Me.ExactCheckBox.Name = "ExactCheckBox"
        Me.ExactCheckBox.Size = New System.Drawing.Size(132, 21)
        Me.ExactCheckBox.TabIndex = 126
        Me.ExactCheckBox.Text = "Explicit Solution "
        Me.ExactCheckBox.UseVisualStyleBackColor = True
        '
        'GUTS_ITRadioButton
        '
        Me.GUTS_ITRadioButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GUTS_ITRadioButton.AutoSize = True
        Me.GUTS_ITRadioButton.Location = New System.Drawing.Point(608, 93)
        Me.GUTS_ITRadioButton.Margin = New System.Windows.Forms.Padding(4)
        Me.GUTS_ITRadioButton.Name = "GUTS_ITRadioButton"
        Me.GUTS_ITRadioButton.Size = New System.Drawing.Size(85, 21)
        Me.GUTS_ITRadioButton.TabIndex = 125
        Me.GUTS_ITRadioButton.Text = "GUTS-IT"
        Me.GUTS_ITRadioButton.UseVisualStyleBackColor = True
        '
        'GUTS_SDRadioButton
        '
        Me.GUTS_SDRadioButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GUTS_SDRadioButton.AutoSize = True
        Me.GUTS_SDRadioButton.Location = New System.Drawing.Point(608, 73)
        Me.GUTS_SDRadioButton.Margin = New System.Windows.Forms.Padding(4)
        Me.GUTS_SDRadioButton.Name = "GUTS_SDRadioButton"
        Me.GUTS_SDRadioButton.Size = New System.Drawing.Size(92, 21)
        Me.GUTS_SDRadioButton.TabIndex = 124
        Me.GUTS_SDRadioButton.Text = "GUTS-SD"
        Me.GUTS_SDRadioButton.UseVisualStyleBackColor = True
        '
        'NumInitialsTextBox
        '
        Me.NumInitialsTextBox.Location = New System.Drawing.Point(200, 305)
        Me.NumInitialsTextBox.Name = "NumInitialsTextBox"
        Me.NumInitialsTextBox.Size = New System.Drawing.Size(29, 22)
        Me.NumInitialsTextBox.TabIndex = 123
        Me.NumInitialsTextBox.Text = "10"
        '
        'ExposureWeightTextBox
        '
        Me.ExposureWeightTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExposureWeightTextBox.Location = New System.Drawing.Point(259, 546)
        Me.ExposureWeightTextBox.Name = "ExposureWeightTextBox"
        Me.ExposureWeightTextBox.Size = New System.Drawing.Size(44, 22)
        Me.ExposureWeightTextBox.TabIndex = 120
        Me.ExposureWeightTextBox.Visible = False
        '
        'PNormTextBox
        '
        Me.PNormTextBox.Location = New System.Drawing.Point(317, 446)
        Me.PNormTextBox.Name = "PNormTextBox"
        Me.PNormTextBox.Size = New System.Drawing.Size(19, 22)
        Me.PNormTextBox.TabIndex = 114
        Me.PNormTextBox.Text = "3"
        Me.PNormTextBox.Visible = False
        '
        'InitialsCheckBox
        '
        Me.InitialsCheckBox.AutoSize = True
        Me.InitialsCheckBox.Location = New System.Drawing.Point(23, 305)
        Me.InitialsCheckBox.Name = "InitialsCheckBox"
        Me.InitialsCheckBox.Size = New System.Drawing.Size(171, 21)
        Me.InitialsCheckBox.TabIndex = 122
        Me.InitialsCheckBox.Text = "Preconditioning Initials"
        Me.InitialsCheckBox.UseVisualStyleBackColor = True
        '
        'NumParamUpDown
        '
        Me.NumParamUpDown.Location = New System.Drawing.Point(209, 270)
        Me.NumParamUpDown.Name = "NumParamUpDown"
        Me.NumParamUpDown.Size = New System.Drawing.Size(47, 22)
        Me.NumParamUpDown.TabIndex = 112
        Me.NumParamUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumParamUpDown.Visible = False
        '
        'NumParametersLabel
        '
        Me.NumParametersLabel.AutoSize = True
        Me.NumParametersLabel.Location = New System.Drawing.Point(17, 272)
        Me.NumParametersLabel.Name = "NumParametersLabel"
        Me.NumParametersLabel.Size = New System.Drawing.Size(190, 17)
        Me.NumParametersLabel.TabIndex = 111
        Me.NumParametersLabel.Text = "Number of Fitted Parameters"
        Me.NumParametersLabel.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(611, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(87, 27)
        Me.Button1.TabIndex = 106
        Me.Button1.Text = "Database"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ObjectiveGroupBox
        '
        Me.ObjectiveGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ObjectiveGroupBox.Controls.Add(Me.ObjCheckedListBox)
        Me.ObjectiveGroupBox.Location = New System.Drawing.Point(17, 382)
        Me.ObjectiveGroupBox.Name = "ObjectiveGroupBox"
        Me.ObjectiveGroupBox.Size = New System.Drawing.Size(236, 189)
        Me.ObjectiveGroupBox.TabIndex = 101
        Me.ObjectiveGroupBox.TabStop = False
        Me.ObjectiveGroupBox.Text = "Objectives"
        '
        'ObjCheckedListBox
        '
        Me.ObjCheckedListBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObjCheckedListBox.FormattingEnabled = True
        Me.ObjCheckedListBox.Location = New System.Drawing.Point(3, 18)
        Me.ObjCheckedListBox.Name = "ObjCheckedListBox"
        Me.ObjCheckedListBox.Size = New System.Drawing.Size(230, 157)
        Me.ObjCheckedListBox.TabIndex = 114
        '
        'TKDataGrid
        '
        Me.TKDataGrid.AllowUserToAddRows = False
        Me.TKDataGrid.AllowUserToDeleteRows = False
        Me.TKDataGrid.AllowUserToResizeColumns = False
        Me.TKDataGrid.AllowUserToResizeRows = False
        Me.TKDataGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TKDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.TKDataGrid.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TKDataGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TKDataGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.TKDataGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.TKDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TKDataGrid.GridColor = System.Drawing.SystemColors.Control
        Me.TKDataGrid.Location = New System.Drawing.Point(13, 8)
        Me.TKDataGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.TKDataGrid.Name = "TKDataGrid"
        Me.TKDataGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TKDataGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.TKDataGrid.RowHeadersVisible = False
        Me.TKDataGrid.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TKDataGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.TKDataGrid.Size = New System.Drawing.Size(587, 244)
        Me.TKDataGrid.StandardTab = True
        Me.TKDataGrid.TabIndex = 71
        Me.TKDataGrid.Visible = False
        '
        'FitDataGrid
        '
        Me.FitDataGrid.AllowUserToAddRows = False
        Me.FitDataGrid.AllowUserToDeleteRows = False
        Me.FitDataGrid.AllowUserToResizeColumns = False
        Me.FitDataGrid.AllowUserToResizeRows = False
        Me.FitDataGrid.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.FitDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.FitDataGrid.BackgroundColor = System.Drawing.SystemColors.Control
        Me.FitDataGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FitDataGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.FitDataGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.FitDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FitDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Model, Me.Column5, Me.Column1, Me.Column2, Me.Column3, Me.Column4})
        Me.FitDataGrid.GridColor = System.Drawing.SystemColors.Control
        Me.FitDataGrid.Location = New System.Drawing.Point(13, 7)
        Me.FitDataGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.FitDataGrid.Name = "FitDataGrid"
        Me.FitDataGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FitDataGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.FitDataGrid.RowHeadersVisible = False
        Me.FitDataGrid.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.FitDataGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.FitDataGrid.Size = New System.Drawing.Size(571, 282)
        Me.FitDataGrid.StandardTab = True
        Me.FitDataGrid.TabIndex = 68
        Me.FitDataGrid.Visible = False
        '
        'Model
        '
        Me.Model.HeaderText = "Model"
        Me.Model.Name = "Model"
        Me.Model.Width = 75
        '
        'Column5
        '
        Me.Column5.HeaderText = "Parameters"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 110
        '
        'Column1
        '
        Me.Column1.HeaderText = "Initials"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 76
        '
        'Column2
        '
        Me.Column2.HeaderText = "Lowers"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 82
        '
        'Column3
        '
        Me.Column3.HeaderText = "Uppers"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 83
        '
        'Column4
        '
        Me.Column4.HeaderText = "Fit"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 29
        '
        'ExpDataTab
        '
        Me.ExpDataTab.BackColor = System.Drawing.SystemColors.Control
        Me.ExpDataTab.Controls.Add(Me.DataComboBox)
        Me.ExpDataTab.Controls.Add(Me.DataLabel)
        Me.ExpDataTab.Controls.Add(Me.InterPolCextComboBox)
        Me.ExpDataTab.Controls.Add(Me.CextInterpolLabel)
        Me.ExpDataTab.Controls.Add(Me.Label1)
        Me.ExpDataTab.Controls.Add(Me.StudyComboBox2)
        Me.ExpDataTab.Controls.Add(Me.TreatmentLabel)
        Me.ExpDataTab.Controls.Add(Me.TreatmentComboBox)
        Me.ExpDataTab.Controls.Add(Me.ExpDataGrid)
        Me.ExpDataTab.Location = New System.Drawing.Point(4, 25)
        Me.ExpDataTab.Name = "ExpDataTab"
        Me.ExpDataTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ExpDataTab.Size = New System.Drawing.Size(704, 577)
        Me.ExpDataTab.TabIndex = 1
        Me.ExpDataTab.Text = "Measured Data"
        '
        'DataComboBox
        '
        Me.DataComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DataComboBox.FormattingEnabled = True
        Me.DataComboBox.Items.AddRange(New Object() {"Cext", "Cint", "SN"})
        Me.DataComboBox.Location = New System.Drawing.Point(66, 36)
        Me.DataComboBox.Name = "DataComboBox"
        Me.DataComboBox.Size = New System.Drawing.Size(110, 24)
        Me.DataComboBox.TabIndex = 126
        '
        'DataLabel
        '
        Me.DataLabel.AutoSize = True
        Me.DataLabel.Location = New System.Drawing.Point(10, 39)
        Me.DataLabel.Name = "DataLabel"
        Me.DataLabel.Size = New System.Drawing.Size(38, 17)
        Me.DataLabel.TabIndex = 125
        Me.DataLabel.Text = "Data"
        '
        'InterPolCextComboBox
        '
        Me.InterPolCextComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.InterPolCextComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.InterPolCextComboBox.FormattingEnabled = True
        Me.InterPolCextComboBox.Items.AddRange(New Object() {"linear", "exponential"})
        Me.InterPolCextComboBox.Location = New System.Drawing.Point(192, 539)
        Me.InterPolCextComboBox.Name = "InterPolCextComboBox"
        Me.InterPolCextComboBox.Size = New System.Drawing.Size(133, 24)
        Me.InterPolCextComboBox.TabIndex = 124
        '
        'CextInterpolLabel
        '
        Me.CextInterpolLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CextInterpolLabel.AutoSize = True
        Me.CextInterpolLabel.Location = New System.Drawing.Point(20, 539)
        Me.CextInterpolLabel.Name = "CextInterpolLabel"
        Me.CextInterpolLabel.Size = New System.Drawing.Size(156, 17)
        Me.CextInterpolLabel.TabIndex = 103
        Me.CextInterpolLabel.Text = "Interpolation Conc Data"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 17)
        Me.Label1.TabIndex = 102
        Me.Label1.Text = "Study"
        '
        'StudyComboBox2
        '
        Me.StudyComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StudyComboBox2.FormattingEnabled = True
        Me.StudyComboBox2.Location = New System.Drawing.Point(66, 6)
        Me.StudyComboBox2.Name = "StudyComboBox2"
        Me.StudyComboBox2.Size = New System.Drawing.Size(110, 24)
        Me.StudyComboBox2.TabIndex = 101
        '
        'TreatmentLabel
        '
        Me.TreatmentLabel.AutoSize = True
        Me.TreatmentLabel.Location = New System.Drawing.Point(183, 9)
        Me.TreatmentLabel.Name = "TreatmentLabel"
        Me.TreatmentLabel.Size = New System.Drawing.Size(42, 17)
        Me.TreatmentLabel.TabIndex = 10
        Me.TreatmentLabel.Text = "Level"
        Me.TreatmentLabel.Visible = False
        '
        'TreatmentComboBox
        '
        Me.TreatmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TreatmentComboBox.FormattingEnabled = True
        Me.TreatmentComboBox.Location = New System.Drawing.Point(243, 6)
        Me.TreatmentComboBox.Name = "TreatmentComboBox"
        Me.TreatmentComboBox.Size = New System.Drawing.Size(110, 24)
        Me.TreatmentComboBox.TabIndex = 9
        Me.TreatmentComboBox.Visible = False
        '
        'ExpDataGrid
        '
        Me.ExpDataGrid.AllowUserToAddRows = False
        Me.ExpDataGrid.AllowUserToDeleteRows = False
        Me.ExpDataGrid.BackgroundColor = System.Drawing.SystemColors.Control
        Me.ExpDataGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ExpDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ExpDataGrid.Location = New System.Drawing.Point(28, 96)
        Me.ExpDataGrid.Name = "ExpDataGrid"
        Me.ExpDataGrid.ReadOnly = True
        Me.ExpDataGrid.RowTemplate.Height = 24
        Me.ExpDataGrid.Size = New System.Drawing.Size(652, 437)
        Me.ExpDataGrid.TabIndex = 8
        '
        'DataTabControl
        '
        Me.DataTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataTabControl.Controls.Add(Me.ExpDataTab)
        Me.DataTabControl.Controls.Add(Me.TKTDTab)
        Me.DataTabControl.Controls.Add(Me.OutputTabPage)
        Me.DataTabControl.Location = New System.Drawing.Point(40, 171)
        Me.DataTabControl.Name = "DataTabControl"
        Me.DataTabControl.SelectedIndex = 0
        Me.DataTabControl.Size = New System.Drawing.Size(712, 606)
        Me.DataTabControl.TabIndex = 18
        '
        'ZaehlerTextBox
        '
        Me.ZaehlerTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZaehlerTextBox.Location = New System.Drawing.Point(813, 608)
        Me.ZaehlerTextBox.Name = "ZaehlerTextBox"
        Me.ZaehlerTextBox.ReadOnly = True
        Me.ZaehlerTextBox.Size = New System.Drawing.Size(130, 22)
        Me.ZaehlerTextBox.TabIndex = 108
        '
        'CancelButton2
        '
        Me.CancelButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.CancelButton2.Location = New System.Drawing.Point(810, 723)
        Me.CancelButton2.Margin = New System.Windows.Forms.Padding(4)
        Me.CancelButton2.Name = "CancelButton2"
        Me.CancelButton2.Size = New System.Drawing.Size(133, 40)
        Me.CancelButton2.TabIndex = 107
        Me.CancelButton2.Text = "Cancel"
        Me.CancelButton2.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartButton.Location = New System.Drawing.Point(813, 647)
        Me.StartButton.Margin = New System.Windows.Forms.Padding(4)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(130, 64)
        Me.StartButton.TabIndex = 106
        Me.StartButton.Text = "Start Calibration"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'CaliProgressBar
        '
        Me.CaliProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CaliProgressBar.Location = New System.Drawing.Point(40, 783)
        Me.CaliProgressBar.Maximum = 10000
        Me.CaliProgressBar.Name = "CaliProgressBar"
        Me.CaliProgressBar.Size = New System.Drawing.Size(712, 24)
        Me.CaliProgressBar.TabIndex = 109
        Me.CaliProgressBar.Visible = False
        '
        'CaliValiForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(962, 819)
        Me.Controls.Add(Me.CaliProgressBar)
        Me.Controls.Add(Me.ZaehlerTextBox)
        Me.Controls.Add(Me.CancelButton2)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.DataTabControl)
        Me.Controls.Add(Me.AddStudyButton)
        Me.Controls.Add(Me.StudyNameListView)
        Me.Controls.Add(Me.CommentTextBox)
        Me.Controls.Add(Me.CommentLabel)
        Me.Controls.Add(Me.StudyNameLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CaliValiForm"
        Me.Text = "CaliValiForm"
        Me.OutputTabPage.ResumeLayout(False)
        Me.OutputTabPage.PerformLayout()
        Me.TKTDTab.ResumeLayout(False)
        Me.TKTDTab.PerformLayout()
        Me.hbButtonMenuStrip.ResumeLayout(False)
        CType(Me.NumParamUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ObjectiveGroupBox.ResumeLayout(False)
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FitDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExpDataTab.ResumeLayout(False)
        Me.ExpDataTab.PerformLayout()
        CType(Me.ExpDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DataTabControl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
