Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The forms open Data\Modeleingabedaten.sqlite beside the running exe, which under the test
''' runner is the test host: a fresh copy of the database is put there.
''' </summary>
Friend Module TestHost
    Public Sub FreshDatabase()
        Dim target As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Data")
        Directory.CreateDirectory(target)
        File.Copy(Path.Combine(Path.GetDirectoryName(New Uri(GetType(TestHost).Assembly.CodeBase).LocalPath), "Data", "Modeleingabedaten.sqlite"), Path.Combine(target, "Modeleingabedaten.sqlite"), True)
    End Sub

    ''' <summary>The PDFs that the printer (CUPS with cups-pdf) has written so far.</summary>
    Public Function PrintedPdfs() As String()
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf"), {})
    End Function

    ''' <summary>Waits up to 20 seconds for a PDF that was not among those given.</summary>
    Public Function WaitForNewPdf(before As String()) As Boolean
        Dim watch = Stopwatch.StartNew()
        While watch.Elapsed.TotalSeconds < 20
            If PrintedPdfs().Except(before).Any() Then Return True
            Threading.Thread.Sleep(200)
        End While
        Return False
    End Function

    ''' <summary>A file of the project's examples folder.</summary>
    Public Function ExamplePath(name As String) As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(New Uri(GetType(TestHost).Assembly.CodeBase).LocalPath), "..", "..", "..", "..", "examples", name))
    End Function

    ''' <summary>A copy of the example study with cells changed, each (row, column, text) counted from 0.</summary>
    Public Function ChangedStudy(ParamArray cells() As (Row As Integer, Column As Integer, Text As String)) As String
        Dim rows = File.ReadAllLines(ExamplePath("ExampleStudy.csv")).Select(Function(line) line.Split(","c)).ToArray()
        For Each cell In cells
            rows(cell.Row)(cell.Column) = cell.Text
        Next
        Dim changed = Path.Combine(Path.GetTempPath(), "study-" & Guid.NewGuid().ToString("N") & ".csv")
        File.WriteAllLines(changed, rows.Select(Function(row) String.Join(",", row)))
        Return changed
    End Function

    ''' <summary>The program's default form instances.</summary>
    Public ReadOnly Property Forms As Global.GUTS3s.My.MyProject.MyForms
        Get
            Return Global.GUTS3s.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Closes every open form, so each test starts alone.</summary>
    Public Sub CloseForms()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        Application.DoEvents()
    End Sub
End Module

''' <summary>
''' Answers the modal dialogs that a click opens, as a user would: a path typed into a file dialog
''' (or OK on a folder or print dialog) and OK on each message box, whose text is kept.
''' </summary>
Public Class DialogAnswers
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As Queue(Of String)
    Private ReadOnly Ticker As New Timer With {.Interval = 200}

    ''' <summary>
    ''' Mono's file dialog falls back to the desktop folder when its last folder is gone, and
    ''' while that folder is missing it answers every typed path with "... does not exist".
    ''' </summary>
    Shared Sub New()
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
    End Sub

    Public Sub New(ParamArray answers() As String)
        Me.Answers = New Queue(Of String)(answers)
        AddHandler Ticker.Tick, AddressOf Answer
        Ticker.Start()
    End Sub

    Private Shared Function Find(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, Find(Of T)(c)))
    End Function

    Private Sub Answer(sender As Object, e As EventArgs)
        Dim dialogs = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
        ' A message box first, as a user would: a dialog's button can open one over the dialog.
        Dim boxes = dialogs.Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
        For Each dialog In If(boxes.Any(), boxes, dialogs)
            Dim buttons = Find(Of Button)(dialog).ToList()
            If dialog.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)))
                Click(buttons.First())
            ElseIf Answers.Count > 0 Then
                Dim path = Answers.Dequeue()
                Dim fileName = Find(Of ComboBox)(dialog).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                If fileName IsNot Nothing AndAlso path <> "" Then fileName.Text = path
                Click(buttons.First(Function(b) {"Open", "Save", "OK"}.Contains(b.Text)))
            Else
                Click(buttons.First(Function(b) b.Text = "Cancel"))
            End If
        Next
    End Sub

    ''' <summary>Clicks once this tick is over: the timer ticks no more while a tick runs, so a
    ''' box that the click opens would otherwise wait for an answer for ever.</summary>
    Private Shared Sub Click(button As Button)
        button.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Stop()
        Ticker.Dispose()
    End Sub
End Class
