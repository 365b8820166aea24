<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Infoscreen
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
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.CalibrationButton = New System.Windows.Forms.Button()
        Me.VerificationButton = New System.Windows.Forms.Button()
        Me.PredictionButton = New System.Windows.Forms.Button()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold)
        Me.TitleLabel.Location = New System.Drawing.Point(20, 15)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Text = "GUTS-3S"
        '
        'Version
        '
        Me.Version.AutoSize = True
        Me.Version.Location = New System.Drawing.Point(24, 55)
        Me.Version.Name = "Version"
        Me.Version.Text = "1.01 (13.02.2019)"
        '
        'CalibrationButton
        '
        Me.CalibrationButton.Location = New System.Drawing.Point(24, 90)
        Me.CalibrationButton.Name = "CalibrationButton"
        Me.CalibrationButton.Size = New System.Drawing.Size(140, 30)
        Me.CalibrationButton.Text = "Calibration"
        '
        'VerificationButton
        '
        Me.VerificationButton.Location = New System.Drawing.Point(180, 90)
        Me.VerificationButton.Name = "VerificationButton"
        Me.VerificationButton.Size = New System.Drawing.Size(140, 30)
        Me.VerificationButton.Text = "Verification"
        '
        'PredictionButton
        '
        Me.PredictionButton.Location = New System.Drawing.Point(24, 130)
        Me.PredictionButton.Name = "PredictionButton"
        Me.PredictionButton.Size = New System.Drawing.Size(140, 30)
        Me.PredictionButton.Text = "Prediction"
        '
        'AboutButton
        '
        Me.AboutButton.Location = New System.Drawing.Point(180, 130)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Size = New System.Drawing.Size(140, 30)
        Me.AboutButton.Text = "About"
        '
        'Infoscreen
        '
        Me.ClientSize = New System.Drawing.Size(345, 180)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.CalibrationButton)
        Me.Controls.Add(Me.VerificationButton)
        Me.Controls.Add(Me.PredictionButton)
        Me.Controls.Add(Me.AboutButton)
        Me.Name = "Infoscreen"
        Me.Text = "GUTS-3S"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents CalibrationButton As System.Windows.Forms.Button
    Friend WithEvents VerificationButton As System.Windows.Forms.Button
    Friend WithEvents PredictionButton As System.Windows.Forms.Button
    Friend WithEvents AboutButton As System.Windows.Forms.Button
End Class
