<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LCCalculator
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TKDataGrid = New System.Windows.Forms.DataGridView()
        Me.DataBaseButton = New System.Windows.Forms.Button()
        Me.EffectLabel = New System.Windows.Forms.Label()
        Me.EffectTextBox = New System.Windows.Forms.TextBox()
        Me.DaysLabel = New System.Windows.Forms.Label()
        Me.DaysTextBox = New System.Windows.Forms.TextBox()
        Me.GUTS_SDRadioButton = New System.Windows.Forms.RadioButton()
        Me.GUTS_ITRadioButton = New System.Windows.Forms.RadioButton()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.ResultDataGrid = New System.Windows.Forms.DataGridView()
        Me.DayColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LCxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CloseButton = New System.Windows.Forms.Button()
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TKDataGrid
        '
        Me.TKDataGrid.AllowUserToAddRows = False
        Me.TKDataGrid.AllowUserToDeleteRows = False
        Me.TKDataGrid.Location = New System.Drawing.Point(12, 12)
        Me.TKDataGrid.Name = "TKDataGrid"
        Me.TKDataGrid.Size = New System.Drawing.Size(460, 250)
        '
        'DataBaseButton
        '
        Me.DataBaseButton.Location = New System.Drawing.Point(12, 270)
        Me.DataBaseButton.Name = "DataBaseButton"
        Me.DataBaseButton.Size = New System.Drawing.Size(100, 26)
        Me.DataBaseButton.Text = "Database"
        '
        'EffectLabel
        '
        Me.EffectLabel.Location = New System.Drawing.Point(12, 308)
        Me.EffectLabel.Name = "EffectLabel"
        Me.EffectLabel.Size = New System.Drawing.Size(90, 20)
        Me.EffectLabel.Text = "Effect x (%)"
        '
        'EffectTextBox
        '
        Me.EffectTextBox.Location = New System.Drawing.Point(105, 305)
        Me.EffectTextBox.Name = "EffectTextBox"
        Me.EffectTextBox.Size = New System.Drawing.Size(60, 20)
        Me.EffectTextBox.Text = "50"
        '
        'DaysLabel
        '
        Me.DaysLabel.Location = New System.Drawing.Point(180, 308)
        Me.DaysLabel.Name = "DaysLabel"
        Me.DaysLabel.Size = New System.Drawing.Size(50, 20)
        Me.DaysLabel.Text = "Days"
        '
        'DaysTextBox
        '
        Me.DaysTextBox.Location = New System.Drawing.Point(235, 305)
        Me.DaysTextBox.Name = "DaysTextBox"
        Me.DaysTextBox.Size = New System.Drawing.Size(60, 20)
        Me.DaysTextBox.Text = "4"
        '
        'GUTS_SDRadioButton
        '
        Me.GUTS_SDRadioButton.Checked = True
        Me.GUTS_SDRadioButton.Location = New System.Drawing.Point(12, 340)
        Me.GUTS_SDRadioButton.Name = "GUTS_SDRadioButton"
        Me.GUTS_SDRadioButton.Size = New System.Drawing.Size(90, 20)
        Me.GUTS_SDRadioButton.TabStop = True
        Me.GUTS_SDRadioButton.Text = "GUTS-SD"
        '
        'GUTS_ITRadioButton
        '
        Me.GUTS_ITRadioButton.Location = New System.Drawing.Point(110, 340)
        Me.GUTS_ITRadioButton.Name = "GUTS_ITRadioButton"
        Me.GUTS_ITRadioButton.Size = New System.Drawing.Size(90, 20)
        Me.GUTS_ITRadioButton.Text = "GUTS-IT"
        '
        'CalculateButton
        '
        Me.CalculateButton.Location = New System.Drawing.Point(12, 372)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(100, 26)
        Me.CalculateButton.Text = "Calculate"
        '
        'ResultDataGrid
        '
        Me.ResultDataGrid.AllowUserToAddRows = False
        Me.ResultDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DayColumn, Me.LCxColumn})
        Me.ResultDataGrid.Location = New System.Drawing.Point(490, 12)
        Me.ResultDataGrid.Name = "ResultDataGrid"
        Me.ResultDataGrid.ReadOnly = True
        Me.ResultDataGrid.Size = New System.Drawing.Size(250, 386)
        '
        'DayColumn
        '
        Me.DayColumn.HeaderText = "Day"
        Me.DayColumn.Name = "DayColumn"
        '
        'LCxColumn
        '
        Me.LCxColumn.HeaderText = "LCx"
        Me.LCxColumn.Name = "LCxColumn"
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(372, 372)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(100, 26)
        Me.CloseButton.Text = "Close"
        '
        'LCCalculator
        '
        Me.ClientSize = New System.Drawing.Size(755, 410)
        Me.Controls.Add(Me.TKDataGrid)
        Me.Controls.Add(Me.DataBaseButton)
        Me.Controls.Add(Me.EffectLabel)
        Me.Controls.Add(Me.EffectTextBox)
        Me.Controls.Add(Me.DaysLabel)
        Me.Controls.Add(Me.DaysTextBox)
        Me.Controls.Add(Me.GUTS_SDRadioButton)
        Me.Controls.Add(Me.GUTS_ITRadioButton)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.ResultDataGrid)
        Me.Controls.Add(Me.CloseButton)
        Me.Name = "LCCalculator"
        Me.Text = "LCx Calculator"
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TKDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DataBaseButton As System.Windows.Forms.Button
    Friend WithEvents EffectLabel As System.Windows.Forms.Label
    Friend WithEvents EffectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DaysLabel As System.Windows.Forms.Label
    Friend WithEvents DaysTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GUTS_SDRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GUTS_ITRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents ResultDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DayColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LCxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
