<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SensitivityForm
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
        Me.ModelColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ParameterColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnitColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataBaseButton = New System.Windows.Forms.Button()
        Me.VariationLabel = New System.Windows.Forms.Label()
        Me.VariationTextBox = New System.Windows.Forms.TextBox()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.ResultDataGrid = New System.Windows.Forms.DataGridView()
        Me.ResultParameterColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BaseColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LoweredColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RaisedColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SensitivityColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CloseButton = New System.Windows.Forms.Button()
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TKDataGrid
        '
        Me.TKDataGrid.AllowUserToAddRows = False
        Me.TKDataGrid.AllowUserToDeleteRows = False
        Me.TKDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ModelColumn, Me.ParameterColumn, Me.ValueColumn, Me.UnitColumn})
        Me.TKDataGrid.Location = New System.Drawing.Point(12, 12)
        Me.TKDataGrid.Name = "TKDataGrid"
        Me.TKDataGrid.Size = New System.Drawing.Size(460, 250)
        '
        'ModelColumn
        '
        Me.ModelColumn.HeaderText = "Model"
        Me.ModelColumn.Name = "ModelColumn"
        Me.ModelColumn.ReadOnly = True
        '
        'ParameterColumn
        '
        Me.ParameterColumn.HeaderText = "Parameter"
        Me.ParameterColumn.Name = "ParameterColumn"
        Me.ParameterColumn.ReadOnly = True
        '
        'ValueColumn
        '
        Me.ValueColumn.HeaderText = "Value"
        Me.ValueColumn.Name = "ValueColumn"
        '
        'UnitColumn
        '
        Me.UnitColumn.HeaderText = "Unit"
        Me.UnitColumn.Name = "UnitColumn"
        Me.UnitColumn.ReadOnly = True
        '
        'DataBaseButton
        '
        Me.DataBaseButton.Location = New System.Drawing.Point(12, 270)
        Me.DataBaseButton.Name = "DataBaseButton"
        Me.DataBaseButton.Size = New System.Drawing.Size(100, 26)
        Me.DataBaseButton.Text = "Database"
        '
        'VariationLabel
        '
        Me.VariationLabel.Location = New System.Drawing.Point(12, 308)
        Me.VariationLabel.Name = "VariationLabel"
        Me.VariationLabel.Size = New System.Drawing.Size(90, 20)
        Me.VariationLabel.Text = "Variation (%)"
        '
        'VariationTextBox
        '
        Me.VariationTextBox.Location = New System.Drawing.Point(105, 305)
        Me.VariationTextBox.Name = "VariationTextBox"
        Me.VariationTextBox.Size = New System.Drawing.Size(60, 20)
        Me.VariationTextBox.Text = "10"
        '
        'CalculateButton
        '
        Me.CalculateButton.Location = New System.Drawing.Point(12, 340)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(100, 26)
        Me.CalculateButton.Text = "Calculate"
        '
        'ResultDataGrid
        '
        Me.ResultDataGrid.AllowUserToAddRows = False
        Me.ResultDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ResultParameterColumn, Me.BaseColumn, Me.LoweredColumn, Me.RaisedColumn, Me.SensitivityColumn})
        Me.ResultDataGrid.Location = New System.Drawing.Point(490, 12)
        Me.ResultDataGrid.Name = "ResultDataGrid"
        Me.ResultDataGrid.ReadOnly = True
        Me.ResultDataGrid.Size = New System.Drawing.Size(540, 250)
        '
        'ResultParameterColumn
        '
        Me.ResultParameterColumn.HeaderText = "Parameter"
        Me.ResultParameterColumn.Name = "ResultParameterColumn"
        '
        'BaseColumn
        '
        Me.BaseColumn.HeaderText = "Survival (base)"
        Me.BaseColumn.Name = "BaseColumn"
        '
        'LoweredColumn
        '
        Me.LoweredColumn.HeaderText = "Survival (lowered)"
        Me.LoweredColumn.Name = "LoweredColumn"
        '
        'RaisedColumn
        '
        Me.RaisedColumn.HeaderText = "Survival (raised)"
        Me.RaisedColumn.Name = "RaisedColumn"
        '
        'SensitivityColumn
        '
        Me.SensitivityColumn.HeaderText = "Sensitivity"
        Me.SensitivityColumn.Name = "SensitivityColumn"
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(930, 340)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(100, 26)
        Me.CloseButton.Text = "Close"
        '
        'SensitivityForm
        '
        Me.ClientSize = New System.Drawing.Size(1045, 380)
        Me.Controls.Add(Me.TKDataGrid)
        Me.Controls.Add(Me.DataBaseButton)
        Me.Controls.Add(Me.VariationLabel)
        Me.Controls.Add(Me.VariationTextBox)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.ResultDataGrid)
        Me.Controls.Add(Me.CloseButton)
        Me.Name = "SensitivityForm"
        Me.Text = "Sensitivity"
        CType(Me.TKDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TKDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ModelColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ParameterColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UnitColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataBaseButton As System.Windows.Forms.Button
    Friend WithEvents VariationLabel As System.Windows.Forms.Label
    Friend WithEvents VariationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents ResultDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ResultParameterColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BaseColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LoweredColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RaisedColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SensitivityColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
