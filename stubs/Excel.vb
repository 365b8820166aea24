' Stand-in for Microsoft.Office.Interop.Excel (Office's automation library), which cannot be had
' here. It opens a workbook with ExcelDataReader (.xlsx, .xls) or as comma-separated text (.csv)
' and serves the first sheet of the workbook just opened through Range and Cells, 1-based as in
' Excel.
Imports System.IO
Imports ExcelDataReader

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>A cell by its address, such as "B1".</summary>
        Public Function Range(address As String) As Range
            Dim letters = New String(address.TakeWhile(AddressOf Char.IsLetter).ToArray()).ToUpperInvariant()
            Dim column = 0
            For Each c In letters
                column = column * 26 + (AscW(c) - AscW("A"c) + 1)
            Next
            Return Cells(CInt(address.Substring(letters.Length)), column)
        End Function

        Public ReadOnly Property Cells(row As Integer, column As Integer) As Range
            Get
                Return New Range(Workbooks.Active, row, column)
            End Get
        End Property

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Friend Property Active As Workbook

        Public Function Open(path As String) As Workbook
            Active = New Workbook(path)
            Return Active
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Sheet As New List(Of Object())

        Friend Sub New(path As String)
            If IO.Path.GetExtension(path).ToLowerInvariant() = ".csv" Then
                For Each line In File.ReadAllLines(path)
                    Sheet.Add(line.Split(","c).Select(Function(cell) CObj(cell.Trim().Trim(""""c))).ToArray())
                Next
                Return
            End If
            Using stream = File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader = ExcelReaderFactory.CreateReader(stream)
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        For i = 0 To reader.FieldCount - 1
                            row(i) = reader.GetValue(i)
                        Next
                        Sheet.Add(row)
                    End While
                End Using
            End Using
        End Sub

        Public Sub Close(saveChanges As Boolean)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly cellValue As Object

        Friend Sub New(book As Workbook, row As Integer, column As Integer)
            If book IsNot Nothing AndAlso row >= 1 AndAlso row <= book.Sheet.Count AndAlso column >= 1 AndAlso column <= book.Sheet(row - 1).Length Then
                cellValue = book.Sheet(row - 1)(column - 1)
            End If
            If TypeOf cellValue Is String AndAlso CStr(cellValue) = "" Then cellValue = Nothing
        End Sub

        ''' <summary>The cell's value: a number, a text, or Nothing for an empty cell.</summary>
        Public ReadOnly Property Value As Object
            Get
                Return cellValue
            End Get
        End Property

        ''' <summary>The cell as shown: "" for an empty cell.</summary>
        Public ReadOnly Property Text As String
            Get
                If cellValue Is Nothing Then Return ""
                If TypeOf cellValue Is Double Then Return CDbl(cellValue).ToString(Globalization.CultureInfo.CurrentCulture)
                Return cellValue.ToString()
            End Get
        End Property
    End Class
End Namespace
