<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PredictionForm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PredictionForm))
        Me.ChooseInputFileButton = New System.Windows.Forms.Button()
        Me.extConcTextBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GUTS_ITRadioButton = New System.Windows.Forms.RadioButton()
        Me.GUTS_SDRadioButton = New System.Windows.Forms.RadioButton()
        Me.TKDataGrid = New System.Windows.Forms.DataGridView()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.daysLabel = New System.Windows.Forms.Label()
        Me.DaysComboBox = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.SubstanceLabel = New System.Windows.Forms.Label()
        Me.SpeciesLabel = New System.Windows.Forms.Label()
        Me.SpeciesTextBox = New System.Windows.Forms.TextBox()
        Me.SubstanceTextBox = New System.Windows.Forms.TextBox()
        Me.ReferenceTextBox = New System.Windows.Forms.TextBox()
        Me.RefLabel = New System.Windows.Forms.Label()
        Me.DataBaseButton = New System.Windows.Forms.Button()
        Me.DominantRateCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExactCheckBox = New System.Windows.Forms.CheckBox()
        Me.LC50CheckBox = New System.Windows.Forms.CheckBox()
        Me.CaliProgressBar = New System.Windows.Forms.ProgressBar()
        Me.ExposureFactorCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExpFactorTextBox = New System.Windows.Forms.TextBox()
        Me.InterPolCextComboBox = New System.Windows.Forms.ComboBox()
        Me.CextInterpolLabel = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.CextTabPage = New System.Windows.Forms.TabPage()
        Me.TKTDTabPage = New System.Windows.Forms.TabPage()
        Me.OptionsTabPage = New System.Windows.Forms.TabPage()
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.CextTabPage.SuspendLayout()
        Me.TKTDTabPage.SuspendLayout()
        Me.OptionsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChooseInputFileButton
        '
        Me.ChooseInputFileButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChooseInputFileButton.Location = New System.Drawing.Point(362, 37)
        Me.ChooseInputFileButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ChooseInputFileButton.Name = "ChooseInputFileButton"
        Me.ChooseInputFileButton.Size = New System.Drawing.Size(41, 28)
        Me.ChooseInputFileButton.TabIndex = 28
        Me.ChooseInputFileButton.Text = "..."
        Me.ChooseInputFileButton.UseVisualStyleBackColor = True
        '
        'extConcTextBox
        '
        Me.extConcTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.extConcTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.extConcTextBox.BackColor = System.Drawing.SystemColors.HighlightText
        Me.extConcTextBox.Location = New System.Drawing.Point(127, 37)
        Me.extConcTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.extConcTextBox.Name = "extConcTextBox"
        Me.extConcTextBox.Size = New System.Drawing.Size(224, 22)
        Me.extConcTextBox.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 34)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 25)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Exposure"
        '
        'GUTS_ITRadioButton
        '
        Me.GUTS_ITRadioButton.AutoSize = True
        Me.GUTS_ITRadioButton.Location = New System.Drawing.Point(112, 137)
        Me.GUTS_ITRadioButton.Margin = New System.Windows.Forms.Padding(4)
        Me.GUTS_ITRadioButton.Name = "GUTS_ITRadioButton"
        Me.GUTS_ITRadioButton.Size = New System.Drawing.Size(85, 21)
        Me.GUTS_ITRadioButton.TabIndex = 32
        Me.GUTS_ITRadioButton.Text = "GUTS-IT"
        Me.GUTS_ITRadioButton.UseVisualStyleBackColor = True
        '
        'GUTS_SDRadioButton
        '
        Me.GUTS_SDRadioButton.AutoSize = True
        Me.GUTS_SDRadioButton.Location = New System.Drawing.Point(12, 137)
        Me.GUTS_SDRadioButton.Margin = New System.Windows.Forms.Padding(4)
        Me.GUTS_SDRadioButton.Name = "GUTS_SDRadioButton"
        Me.GUTS_SDRadioButton.Size = New System.Drawing.Size(92, 21)
        Me.GUTS_SDRadioButton.TabIndex = 31
        Me.GUTS_SDRadioButton.Text = "GUTS-SD"
        Me.GUTS_SDRadioButton.UseVisualStyleBackColor = True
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
        Me.TKDataGrid.Location = New System.Drawing.Point(12, 166)
        Me.TKDataGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.TKDataGrid.Name = "TKDataGrid"
        Me.TKDataGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TKDataGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.TKDataGrid.RowHeadersVisible = False
        Me.TKDataGrid.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TKDataGrid.Size = New System.Drawing.Size(388, 257)
        Me.TKDataGrid.StandardTab = True
        Me.TKDataGrid.TabIndex = 66
        '
        'ExitButton
        '
        Me.ExitButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(329, 584)
        Me.ExitButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(97, 35)
        Me.ExitButton.TabIndex = 67
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'daysLabel
        '
        Me.daysLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.daysLabel.AutoSize = True
        Me.daysLabel.Location = New System.Drawing.Point(113, 58)
        Me.daysLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.daysLabel.Name = "daysLabel"
        Me.daysLabel.Size = New System.Drawing.Size(38, 17)
        Me.daysLabel.TabIndex = 70
        Me.daysLabel.Text = "days"
        '
        'DaysComboBox
        '
        Me.DaysComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DaysComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.DaysComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.DaysComboBox.FormattingEnabled = True
        Me.DaysComboBox.Location = New System.Drawing.Point(21, 55)
        Me.DaysComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DaysComboBox.Name = "DaysComboBox"
        Me.DaysComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DaysComboBox.Size = New System.Drawing.Size(73, 24)
        Me.DaysComboBox.TabIndex = 69
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(7, 14)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 25)
        Me.Label11.TabIndex = 68
        Me.Label11.Text = "OUTPUT"
        '
        'StartButton
        '
        Me.StartButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartButton.Location = New System.Drawing.Point(329, 542)
        Me.StartButton.Margin = New System.Windows.Forms.Padding(4)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(96, 35)
        Me.StartButton.TabIndex = 117
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'SubstanceLabel
        '
        Me.SubstanceLabel.AutoSize = True
        Me.SubstanceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubstanceLabel.Location = New System.Drawing.Point(7, 40)
        Me.SubstanceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SubstanceLabel.Name = "SubstanceLabel"
        Me.SubstanceLabel.Size = New System.Drawing.Size(106, 25)
        Me.SubstanceLabel.TabIndex = 118
        Me.SubstanceLabel.Text = "Substance"
        '
        'SpeciesLabel
        '
        Me.SpeciesLabel.AutoSize = True
        Me.SpeciesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesLabel.Location = New System.Drawing.Point(7, 69)
        Me.SpeciesLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SpeciesLabel.Name = "SpeciesLabel"
        Me.SpeciesLabel.Size = New System.Drawing.Size(83, 25)
        Me.SpeciesLabel.TabIndex = 119
        Me.SpeciesLabel.Text = "Species"
        '
        'SpeciesTextBox
        '
        Me.SpeciesTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpeciesTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.SpeciesTextBox.BackColor = System.Drawing.SystemColors.HighlightText
        Me.SpeciesTextBox.Location = New System.Drawing.Point(112, 69)
        Me.SpeciesTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SpeciesTextBox.Name = "SpeciesTextBox"
        Me.SpeciesTextBox.Size = New System.Drawing.Size(288, 22)
        Me.SpeciesTextBox.TabIndex = 120
        '
        'SubstanceTextBox
        '
        Me.SubstanceTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SubstanceTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.SubstanceTextBox.BackColor = System.Drawing.SystemColors.HighlightText
        Me.SubstanceTextBox.Location = New System.Drawing.Point(112, 40)
        Me.SubstanceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SubstanceTextBox.Name = "SubstanceTextBox"
        Me.SubstanceTextBox.Size = New System.Drawing.Size(288, 22)
        Me.SubstanceTextBox.TabIndex = 121
        '
        'ReferenceTextBox
        '
        Me.ReferenceTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.ReferenceTextBox.BackColor = System.Drawing.SystemColors.HighlightText
        Me.ReferenceTextBox.Location = New System.Drawing.Point(112, 99)
        Me.ReferenceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ReferenceTextBox.Name = "ReferenceTextBox"
        Me.ReferenceTextBox.Size = New System.Drawing.Size(288, 22)
        Me.ReferenceTextBox.TabIndex = 122
        '
        'RefLabel
        '
        Me.RefLabel.AutoSize = True
        Me.RefLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefLabel.Location = New System.Drawing.Point(7, 102)
        Me.RefLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RefLabel.Name = "RefLabel"
        Me.RefLabel.Size = New System.Drawing.Size(101, 25)
        Me.RefLabel.TabIndex = 123
        Me.RefLabel.Text = "Reference"
        '
        'DataBaseButton
        '
        Me.DataBaseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataBaseButton.Location = New System.Drawing.Point(313, 131)
        Me.DataBaseButton.Name = "DataBaseButton"
        Me.DataBaseButton.Size = New System.Drawing.Size(87, 27)
        Me.DataBaseButton.TabIndex = 132
        Me.DataBaseButton.Text = "Database"
        Me.DataBaseButton.UseVisualStyleBackColor = True
        '
        'DominantRateCheckBox
        '
        Me.DominantRateCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DominantRateCheckBox.AutoSize = True
        Me.DominantRateCheckBox.Location = New System.Drawing.Point(12, 457)
        Me.DominantRateCheckBox.Name = "DominantRateCheckBox"
        Me.DominantRateCheckBox.Size = New System.Drawing.Size(184, 21)
        Me.DominantRateCheckBox.TabIndex = 134
        Me.DominantRateCheckBox.Text = "Dominant Rate Constant"
        Me.DominantRateCheckBox.UseVisualStyleBackColor = True
        '
        'ExactCheckBox
        '
        Me.ExactCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExactCheckBox.AutoSize = True
        Me.ExactCheckBox.Location = New System.Drawing.Point(12, 430)
        Me.ExactCheckBox.Name = "ExactCheckBox"
        Me.ExactCheckBox.Size = New System.Drawing.Size(132, 21)
        Me.ExactCheckBox.TabIndex = 133
        Me.ExactCheckBox.Text = "Explicit Solution "
        Me.ExactCheckBox.UseVisualStyleBackColor = True
        '
        'LC50CheckBox
        '
        Me.LC50CheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LC50CheckBox.AutoSize = True
        Me.LC50CheckBox.Location = New System.Drawing.Point(21, 105)
        Me.LC50CheckBox.Name = "LC50CheckBox"
        Me.LC50CheckBox.Size = New System.Drawing.Size(70, 21)
        Me.LC50CheckBox.TabIndex = 135
        Me.LC50CheckBox.Text = "LC50s"
        Me.LC50CheckBox.UseVisualStyleBackColor = True
        '
        'CaliProgressBar
        '
        Me.CaliProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CaliProgressBar.Location = New System.Drawing.Point(16, 626)
        Me.CaliProgressBar.Maximum = 10000
        Me.CaliProgressBar.Name = "CaliProgressBar"
        Me.CaliProgressBar.Size = New System.Drawing.Size(410, 24)
        Me.CaliProgressBar.TabIndex = 136
        Me.CaliProgressBar.Visible = False
        '
        'ExposureFactorCheckBox
        '
        Me.ExposureFactorCheckBox.AutoSize = True
        Me.ExposureFactorCheckBox.Location = New System.Drawing.Point(29, 74)
        Me.ExposureFactorCheckBox.Name = "ExposureFactorCheckBox"
        Me.ExposureFactorCheckBox.Size = New System.Drawing.Size(155, 21)
        Me.ExposureFactorCheckBox.TabIndex = 137
        Me.ExposureFactorCheckBox.Text = "Multiplication Factor"
        Me.ExposureFactorCheckBox.UseVisualStyleBackColor = True
        '
        'ExpFactorTextBox
        '
        Me.ExpFactorTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExpFactorTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.ExpFactorTextBox.BackColor = System.Drawing.SystemColors.HighlightText
        Me.ExpFactorTextBox.Location = New System.Drawing.Point(186, 74)
        Me.ExpFactorTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ExpFactorTextBox.Name = "ExpFactorTextBox"
        Me.ExpFactorTextBox.Size = New System.Drawing.Size(165, 22)
        Me.ExpFactorTextBox.TabIndex = 138
        Me.ExpFactorTextBox.Visible = False
        '
        'InterPolCextComboBox
        '
        Me.InterPolCextComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.InterPolCextComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.InterPolCextComboBox.FormattingEnabled = True
        Me.InterPolCextComboBox.Items.AddRange(New Object() {"linear", "exponential"})
        Me.InterPolCextComboBox.Location = New System.Drawing.Point(191, 448)
        Me.InterPolCextComboBox.Name = "InterPolCextComboBox"
        Me.InterPolCextComboBox.Size = New System.Drawing.Size(193, 24)
        Me.InterPolCextComboBox.TabIndex = 140
        '
        'CextInterpolLabel
        '
        Me.CextInterpolLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CextInterpolLabel.AutoSize = True
        Me.CextInterpolLabel.Location = New System.Drawing.Point(20, 451)
        Me.CextInterpolLabel.Name = "CextInterpolLabel"
        Me.CextInterpolLabel.Size = New System.Drawing.Size(156, 17)
        Me.CextInterpolLabel.TabIndex = 139
        Me.CextInterpolLabel.Text = "Interpolation Conc Data"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.CextTabPage)
        Me.TabControl1.Controls.Add(Me.TKTDTabPage)
        Me.TabControl1.Controls.Add(Me.OptionsTabPage)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(415, 510)
        Me.TabControl1.TabIndex = 141
        '
        'CextTabPage
        '
        Me.CextTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.CextTabPage.Controls.Add(Me.Label4)
        Me.CextTabPage.Controls.Add(Me.InterPolCextComboBox)
        Me.CextTabPage.Controls.Add(Me.extConcTextBox)
        Me.CextTabPage.Controls.Add(Me.CextInterpolLabel)
        Me.CextTabPage.Controls.Add(Me.ChooseInputFileButton)
        Me.CextTabPage.Controls.Add(Me.ExpFactorTextBox)
        Me.CextTabPage.Controls.Add(Me.ExposureFactorCheckBox)
        Me.CextTabPage.Location = New System.Drawing.Point(4, 25)
        Me.CextTabPage.Name = "CextTabPage"
        Me.CextTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.CextTabPage.Size = New System.Drawing.Size(407, 481)
        Me.CextTabPage.TabIndex = 0
        Me.CextTabPage.Text = "Measured Data"
        '
        'TKTDTabPage
        '
        Me.TKTDTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.TKTDTabPage.Controls.Add(Me.GUTS_ITRadioButton)
        Me.TKTDTabPage.Controls.Add(Me.RefLabel)
        Me.TKTDTabPage.Controls.Add(Me.GUTS_SDRadioButton)
        Me.TKTDTabPage.Controls.Add(Me.ReferenceTextBox)
        Me.TKTDTabPage.Controls.Add(Me.DominantRateCheckBox)
        Me.TKTDTabPage.Controls.Add(Me.SubstanceTextBox)
        Me.TKTDTabPage.Controls.Add(Me.DataBaseButton)
        Me.TKTDTabPage.Controls.Add(Me.SpeciesTextBox)
        Me.TKTDTabPage.Controls.Add(Me.ExactCheckBox)
        Me.TKTDTabPage.Controls.Add(Me.SpeciesLabel)
        Me.TKTDTabPage.Controls.Add(Me.SubstanceLabel)
        Me.TKTDTabPage.Controls.Add(Me.TKDataGrid)
        Me.TKTDTabPage.Location = New System.Drawing.Point(4, 25)
        Me.TKTDTabPage.Name = "TKTDTabPage"
        Me.TKTDTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TKTDTabPage.Size = New System.Drawing.Size(407, 481)
        Me.TKTDTabPage.TabIndex = 1
        Me.TKTDTabPage.Text = "TK-TD Parameters"
        '
        'OptionsTabPage
        '
        Me.OptionsTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.OptionsTabPage.Controls.Add(Me.Label11)
        Me.OptionsTabPage.Controls.Add(Me.DaysComboBox)
        Me.OptionsTabPage.Controls.Add(Me.LC50CheckBox)
        Me.OptionsTabPage.Controls.Add(Me.daysLabel)
        Me.OptionsTabPage.Location = New System.Drawing.Point(4, 25)
        Me.OptionsTabPage.Name = "OptionsTabPage"
        Me.OptionsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.OptionsTabPage.Size = New System.Drawing.Size(407, 481)
        Me.OptionsTabPage.TabIndex = 2
        Me.OptionsTabPage.Text = "Options"
        '
        'PredictionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(439, 652)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CaliProgressBar)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.ExitButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PredictionForm"
        Me.Text = "Application"
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.CextTabPage.ResumeLayout(False)
        Me.CextTabPage.PerformLayout()
        Me.TKTDTabPage.ResumeLayout(False)
        Me.TKTDTabPage.PerformLayout()
        Me.OptionsTabPage.ResumeLayout(False)
        Me.OptionsTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChooseInputFileButton As System.Windows.Forms.Button
    Friend WithEvents extConcTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GUTS_ITRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GUTS_SDRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TKDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents daysLabel As System.Windows.Forms.Label
    Friend WithEvents DaysComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents SubstanceLabel As System.Windows.Forms.Label
    Friend WithEvents SpeciesLabel As System.Windows.Forms.Label
    Friend WithEvents SpeciesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubstanceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RefLabel As System.Windows.Forms.Label
    Friend WithEvents DataBaseButton As System.Windows.Forms.Button
    Friend WithEvents DominantRateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExactCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LC50CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CaliProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ExposureFactorCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExpFactorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InterPolCextComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CextInterpolLabel As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents CextTabPage As System.Windows.Forms.TabPage
    Friend WithEvents TKTDTabPage As System.Windows.Forms.TabPage
    Friend WithEvents OptionsTabPage As System.Windows.Forms.TabPage
End Class
