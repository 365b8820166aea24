Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The forms open Data\Modeleingabedaten.sqlite beside the running exe, which under the test
''' runner is the test host: a fresh copy of the database is put there.
''' </summary>
Public Module TestHost
    Public Sub FreshDatabase()
        Dim target As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Data")
        Directory.CreateDirectory(target)
        File.Copy(Path.Combine(Path.GetDirectoryName(New Uri(GetType(TestHost).Assembly.CodeBase).LocalPath), "Data", "Modeleingabedaten.sqlite"), Path.Combine(target, "Modeleingabedaten.sqlite"), True)
    End Sub

    ''' <summary>Closes every open form but the ones given, so each test starts alone.</summary>
    Public Sub CloseForms()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        Application.DoEvents()
    End Sub
End Module
