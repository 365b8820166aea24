Namespace Tools
    ''' <summary>
    ''' Small array helpers for the result and statistics code.
    ''' </summary>
    Public Class LinA

        ''' <summary>
        ''' The largest value of a two-dimensional array; Size holds the number of rows and columns
        ''' to search.
        ''' </summary>
        Public Function FindMax(ByVal Values(,) As Double, ByVal Size() As Integer) As Double
            Dim Maximum As Double = Double.MinValue
            For i = 0 To Size(0) - 1
                For j = 0 To Size(1) - 1
                    If Values(i, j) > Maximum Then Maximum = Values(i, j)
                Next
            Next
            Return Maximum
        End Function

        ''' <summary>
        ''' The array without the entry at Index; the result's upper bound is UpperBound - 1.
        ''' </summary>
        Public Function DeleteEntry(ByVal Data() As Double, ByVal UpperBound As Integer, ByVal Index As Integer) As Double()
            Dim Result(UpperBound - 1) As Double
            For i = 0 To UpperBound - 1
                Result(i) = If(i < Index, Data(i), Data(i + 1))
            Next
            Return Result
        End Function

        ''' <summary>
        ''' The first Length entries of the array with Value inserted at Index, one entry longer.
        ''' </summary>
        Public Function AddEntry(ByVal Data() As Double, ByVal Length As Integer, ByVal Index As Integer, ByVal Value As Double) As Double()
            Dim Result(Length) As Double
            For i = 0 To Length
                If i < Index Then
                    Result(i) = Data(i)
                ElseIf i = Index Then
                    Result(i) = Value
                Else
                    Result(i) = Data(i - 1)
                End If
            Next
            Return Result
        End Function
    End Class
End Namespace
