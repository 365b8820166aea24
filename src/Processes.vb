''' <summary>
''' Status window of the confidence-interval calculation; ResultForm appends its progress to
''' StatusTextBox.
''' </summary>
Public Class Processes
End Class
