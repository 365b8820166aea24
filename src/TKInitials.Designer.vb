Imports System.Windows.Forms.DataVisualization.Charting


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TKInitials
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TKInitials))
        Me.SubstanceGroupBox = New System.Windows.Forms.GroupBox()
        Me.LogKOWLabel = New System.Windows.Forms.Label()
        Me.LogKOWTextBox = New System.Windows.Forms.TextBox()
        Me.RegressionGroupBox = New System.Windows.Forms.GroupBox()
        Me.RegressionComboBox = New System.Windows.Forms.ComboBox()
        Me.ReferenceTextBox = New System.Windows.Forms.TextBox()
        Me.ResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.ResultRTB = New System.Windows.Forms.RichTextBox()
        Me.AbrButton = New System.Windows.Forms.Button()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.SubstanceGroupBox.SuspendLayout()
        Me.RegressionGroupBox.SuspendLayout()
        Me.ResultGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SubstanceGroupBox
        '
        Me.SubstanceGroupBox.Controls.Add(Me.LogKOWLabel)
        Me.SubstanceGroupBox.Controls.Add(Me.LogKOWTextBox)
        Me.SubstanceGroupBox.Location = New System.Drawing.Point(12, 27)
        Me.SubstanceGroupBox.Name = "SubstanceGroupBox"
        Me.SubstanceGroupBox.Size = New System.Drawing.Size(200, 65)
        Me.SubstanceGroupBox.TabIndex = 0
        Me.SubstanceGroupBox.TabStop = False
        Me.SubstanceGroupBox.Text = "Substance Properties"
        '
        'LogKOWLabel
        '
        Me.LogKOWLabel.AutoSize = True
        Me.LogKOWLabel.Location = New System.Drawing.Point(12, 24)
        Me.LogKOWLabel.Name = "LogKOWLabel"
        Me.LogKOWLabel.Size = New System.Drawing.Size(60, 17)
        Me.LogKOWLabel.TabIndex = 3
        Me.LogKOWLabel.Text = "Log kow"
        '
        'LogKOWTextBox
        '
        Me.LogKOWTextBox.Location = New System.Drawing.Point(78, 21)
        Me.LogKOWTextBox.Name = "LogKOWTextBox"
        Me.LogKOWTextBox.Size = New System.Drawing.Size(106, 22)
        Me.LogKOWTextBox.TabIndex = 3
        '
        'RegressionGroupBox
        '
        Me.RegressionGroupBox.Controls.Add(Me.RegressionComboBox)
        Me.RegressionGroupBox.Controls.Add(Me.ReferenceTextBox)
        Me.RegressionGroupBox.Location = New System.Drawing.Point(12, 98)
        Me.RegressionGroupBox.Name = "RegressionGroupBox"
        Me.RegressionGroupBox.Size = New System.Drawing.Size(200, 192)
        Me.RegressionGroupBox.TabIndex = 1
        Me.RegressionGroupBox.TabStop = False
        Me.RegressionGroupBox.Text = "Regression"
        '
        'RegressionComboBox
        '
        Me.RegressionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RegressionComboBox.FormattingEnabled = True
        Me.RegressionComboBox.Location = New System.Drawing.Point(15, 29)
        Me.RegressionComboBox.Name = "RegressionComboBox"
        Me.RegressionComboBox.Size = New System.Drawing.Size(169, 24)
        Me.RegressionComboBox.TabIndex = 3
        '
        'ReferenceTextBox
        '
        Me.ReferenceTextBox.BackColor = System.Drawing.SystemColors.Menu
        Me.ReferenceTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ReferenceTextBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ReferenceTextBox.Location = New System.Drawing.Point(3, 59)
        Me.ReferenceTextBox.Multiline = True
        Me.ReferenceTextBox.Name = "ReferenceTextBox"
        Me.ReferenceTextBox.Size = New System.Drawing.Size(194, 130)
        Me.ReferenceTextBox.TabIndex = 4
        Me.ReferenceTextBox.Text = "Reference"
        '
        'ResultGroupBox
        '
        Me.ResultGroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultGroupBox.Controls.Add(Me.ResultRTB)
        Me.ResultGroupBox.Location = New System.Drawing.Point(264, 27)
        Me.ResultGroupBox.Name = "ResultGroupBox"
        Me.ResultGroupBox.Size = New System.Drawing.Size(562, 466)
        Me.ResultGroupBox.TabIndex = 2
        Me.ResultGroupBox.TabStop = False
        Me.ResultGroupBox.Text = "Result"
        '
        'ResultRTB
        '
        Me.ResultRTB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultRTB.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ResultRTB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ResultRTB.BulletIndent = 4
        Me.ResultRTB.Font = New System.Drawing.Font("Courier New", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResultRTB.Location = New System.Drawing.Point(3, 18)
        Me.ResultRTB.Name = "ResultRTB"
        Me.ResultRTB.ReadOnly = True
        Me.ResultRTB.Size = New System.Drawing.Size(556, 445)
        Me.ResultRTB.TabIndex = 73
        Me.ResultRTB.Text = ""
        '
        'AbrButton
        '
        Me.AbrButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbrButton.Location = New System.Drawing.Point(882, 466)
        Me.AbrButton.Name = "AbrButton"
        Me.AbrButton.Size = New System.Drawing.Size(75, 27)
        Me.AbrButton.TabIndex = 3
        Me.AbrButton.Text = "Cancel"
        Me.AbrButton.UseVisualStyleBackColor = True
        '
        'CalculateButton
        '
        Me.CalculateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalculateButton.Location = New System.Drawing.Point(882, 433)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(75, 27)
        Me.CalculateButton.TabIndex = 4
        Me.CalculateButton.Text = "Run"
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'TKInitials
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(985, 503)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.AbrButton)
        Me.Controls.Add(Me.ResultGroupBox)
        Me.Controls.Add(Me.RegressionGroupBox)
        Me.Controls.Add(Me.SubstanceGroupBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TKInitials"
        Me.Text = "Initials for TK Parameter"
        Me.SubstanceGroupBox.ResumeLayout(False)
        Me.SubstanceGroupBox.PerformLayout()
        Me.RegressionGroupBox.ResumeLayout(False)
        Me.RegressionGroupBox.PerformLayout()
        Me.ResultGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SubstanceGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LogKOWLabel As System.Windows.Forms.Label
    Friend WithEvents LogKOWTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RegressionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RegressionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ReferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AbrButton As System.Windows.Forms.Button
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents ResultRTB As System.Windows.Forms.RichTextBox
End Class
