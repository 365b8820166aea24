Imports System.Data.SQLite


Partial Public Class CaliValiForm
    Dim LastPart As String = ""
    Dim InitialsRun As Boolean 'Implementierung Diss. Ausschluss Stoerer fuer Optimierungseinstellugnen falls ALLE Würfe Initials sind.
    Dim stoppen As Boolean = False
    Dim sbcalidetails As New System.Text.StringBuilder

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before using them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
