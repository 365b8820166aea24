' Stand-in for the Microsoft.SolverFoundation solver library, which no registry serves: a bounded
' Nelder-Mead minimiser with the members the program calls. A variable whose lower and upper bounds
' are equal stays fixed, every point is kept within the bounds, and the search stops when the
' simplex has shrunk to the tolerance or after the evaluation limit. The objective gets the point
' itself: a value it writes into the point (a tied or held parameter) stays with that point.
Namespace Global.Microsoft.SolverFoundation.Services

    Public Enum NonlinearResult
        Invalid
        Interrupted
        LocalOptimal
        Optimal
        Feasible
        Unbounded
        Infeasible
    End Enum

    Public Interface INonlinearSolution
        ReadOnly Property Result As NonlinearResult
        ''' <summary>The objective at the optimum (the program has goal 0 only).</summary>
        Function GetSolutionValue(goalIndex As Integer) As Double
        ''' <summary>Variable i of the start vector is vid i + 1.</summary>
        Function GetValue(vid As Integer) As Double
    End Interface
End Namespace

Namespace Global.Microsoft.SolverFoundation.Solvers

    Public Class NelderMeadSolver
        Implements Services.INonlinearSolution

        Public Shared Property MaximumEvaluations As Integer = 5000
        Public Shared Property Tolerance As Double = 0.00000001

        Private ReadOnly point As Double()
        Private ReadOnly value As Double
        Private ReadOnly state As Services.NonlinearResult

        Private Sub New(point As Double(), value As Double, state As Services.NonlinearResult)
            Me.point = point
            Me.value = value
            Me.state = state
        End Sub

        Public ReadOnly Property Result As Services.NonlinearResult Implements Services.INonlinearSolution.Result
            Get
                Return state
            End Get
        End Property

        Public Function GetSolutionValue(goalIndex As Integer) As Double Implements Services.INonlinearSolution.GetSolutionValue
            ' The goal index is ignored in this stub: any index returns the one minimised value.
            ' The library's solution instead gives the value of the goal with that index.
            Return value
        End Function

        Public Function GetValue(vid As Integer) As Double Implements Services.INonlinearSolution.GetValue
            Return point(vid - 1)
        End Function

        ''' <summary>Minimises f from startingPoint within lowerBounds and upperBounds.</summary>
        Public Shared Function Solve(f As Func(Of Double(), Double), startingPoint As Double(), lowerBounds As Double(), upperBounds As Double()) As Services.INonlinearSolution
            Dim n = startingPoint.Length
            Dim start(n - 1) As Double
            Dim free As New List(Of Integer)
            For i = 0 To n - 1
                start(i) = Math.Min(Math.Max(startingPoint(i), lowerBounds(i)), upperBounds(i))
                If upperBounds(i) > lowerBounds(i) Then free.Add(i)
            Next

            Dim evaluations = 0
            Dim evaluate = Function(p As Double()) As Double
                               evaluations += 1
                               Dim v = f(p)
                               Return If(Double.IsNaN(v), Double.PositiveInfinity, v)
                           End Function
            Dim clamp = Function(p As Double()) As Double()
                            For Each i In free
                                p(i) = Math.Min(Math.Max(p(i), lowerBounds(i)), upperBounds(i))
                            Next
                            Return p
                        End Function

            ' The first simplex: the start and one step along each free variable, inside the bounds.
            Dim m = free.Count
            Dim simplex As New List(Of Double())
            simplex.Add(start)
            For Each i In free
                Dim p = CType(start.Clone(), Double())
                Dim stepSize = If(start(i) <> 0, 0.25 * Math.Abs(start(i)), 0.001 * (upperBounds(i) - lowerBounds(i)))
                p(i) = If(start(i) + stepSize <= upperBounds(i), start(i) + stepSize, start(i) - stepSize)
                simplex.Add(clamp(p))
            Next
            Dim values = simplex.Select(Function(p) evaluate(p)).ToList()

            Dim converged = (m = 0)
            While Not converged AndAlso evaluations < MaximumEvaluations
                Dim order = Enumerable.Range(0, m + 1).OrderBy(Function(k) values(k)).ToList()
                simplex = order.Select(Function(k) simplex(k)).ToList()
                values = order.Select(Function(k) values(k)).ToList()

                Dim spread = Math.Abs(values(m) - values(0))
                Dim size = 0.0
                For k = 1 To m
                    For Each i In free
                        size = Math.Max(size, Math.Abs(simplex(k)(i) - simplex(0)(i)) / Math.Max(1.0, Math.Abs(simplex(0)(i))))
                    Next
                Next
                If spread <= Tolerance * (Math.Abs(values(0)) + Tolerance) AndAlso size <= Math.Sqrt(Tolerance) OrElse Double.IsInfinity(values(0)) AndAlso values(0) < 0 Then
                    converged = True
                    Exit While
                End If

                Dim centroid = CType(start.Clone(), Double())
                For Each i In free
                    centroid(i) = 0
                    For k = 0 To m - 1
                        centroid(i) += simplex(k)(i) / m
                    Next
                Next
                Dim along = Function(factor As Double) As Double()
                                Dim p = CType(centroid.Clone(), Double())
                                For Each i In free
                                    p(i) = centroid(i) + factor * (simplex(m)(i) - centroid(i))
                                Next
                                Return clamp(p)
                            End Function

                Dim reflected = along(-1.0)
                Dim reflectedValue = evaluate(reflected)
                If reflectedValue < values(0) Then
                    Dim expanded = along(-2.0)
                    Dim expandedValue = evaluate(expanded)
                    If expandedValue < reflectedValue Then
                        simplex(m) = expanded : values(m) = expandedValue
                    Else
                        simplex(m) = reflected : values(m) = reflectedValue
                    End If
                ElseIf reflectedValue < values(m - 1) Then
                    simplex(m) = reflected : values(m) = reflectedValue
                Else
                    Dim contracted = If(reflectedValue < values(m), along(-0.5), along(0.5))
                    Dim contractedValue = evaluate(contracted)
                    If contractedValue < Math.Min(reflectedValue, values(m)) Then
                        simplex(m) = contracted : values(m) = contractedValue
                    Else
                        ' Shrink every point halfway towards the best one.
                        For k = 1 To m
                            For Each i In free
                                simplex(k)(i) = simplex(0)(i) + 0.5 * (simplex(k)(i) - simplex(0)(i))
                            Next
                            values(k) = evaluate(simplex(k))
                        Next
                    End If
                End If
            End While

            Dim best = Enumerable.Range(0, m + 1).OrderBy(Function(k) values(k)).First()
            Dim state = If(converged, Services.NonlinearResult.LocalOptimal, Services.NonlinearResult.Interrupted)
            Return New NelderMeadSolver(simplex(best), values(best), state)
        End Function
    End Class
End Namespace
