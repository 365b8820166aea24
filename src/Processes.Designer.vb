<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Processes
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
        Me.StatusTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'StatusTextBox
        '
        Me.StatusTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusTextBox.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.StatusTextBox.Multiline = True
        Me.StatusTextBox.Name = "StatusTextBox"
        Me.StatusTextBox.ReadOnly = True
        Me.StatusTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.StatusTextBox.WordWrap = False
        '
        'Processes
        '
        Me.ClientSize = New System.Drawing.Size(700, 400)
        Me.Controls.Add(Me.StatusTextBox)
        Me.Name = "Processes"
        Me.Text = "Processes"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents StatusTextBox As System.Windows.Forms.TextBox
End Class
