''' <summary>
''' Holds one parameter set (substance, species, k_in, k_out, alpha, beta, background rate hb,
''' reference) and simulates it with Run. For each column of external concentrations, Run integrates
''' an internal concentration with dCi/dt = k_in*C - k_out*Ci, using adaptive Euler substeps or,
''' when ExactSolution is set, a closed form for constant C. It keeps the running maximum of Ci and
''' maps it to a log-logistic inhibition and a survival value. Everything is returned in one array
''' indexed by output row, quantity and column.
''' </summary>
Public Class GUTS_IT
    Private Substancevalue As String
    Private Speciesvalue As String
    Private k_invalue As Double
    Private k_outvalue As Double
    Private alphavalue As Double
    Private betavalue As Double
    Private hbvalue As Double
    Private Referencevalue As String

    Property Substance() As String
        Get
            Return Substancevalue
        End Get
        Set(ByVal value As String)
            Substancevalue = value
        End Set
    End Property

    Property Species() As String
        Get
            Return Speciesvalue
        End Get
        Set(ByVal value As String)
            Speciesvalue = value
        End Set
    End Property

    Property k_in() As Double
        Get
            Return k_invalue
        End Get
        Set(ByVal value As Double)
            k_invalue = value
        End Set
    End Property

    Property k_out() As Double
        Get
            Return k_outvalue
        End Get
        Set(ByVal value As Double)
            k_outvalue = value
        End Set
    End Property

    Property alpha() As Double
        Get
            Return alphavalue
        End Get
        Set(ByVal value As Double)
            alphavalue = value
        End Set
    End Property

    Property beta() As Double
        Get
            Return betavalue
        End Get
        Set(ByVal value As Double)
            betavalue = value
        End Set
    End Property

    Property hb() As Double
        Get
            Return hbvalue
        End Get
        Set(ByVal value As Double)
            hbvalue = value
        End Set
    End Property

    Property Reference() As String
        Get
            Return Referencevalue
        End Get
        Set(ByVal value As String)
            Referencevalue = value
        End Set
    End Property

    Sub New(ByVal Substance As String, ByVal Species As String, ByVal k_in As Double, ByVal k_out As Double, ByVal alpha As Double, ByVal beta As Double, ByVal backgroundmort As Double, ByVal Reference As String)
        Me.Substance = Substance
        Me.Species = Species
        Me.k_in = k_in
        Me.k_out = k_out
        Me.alpha = alpha
        Me.beta = beta
        Me.hb = backgroundmort
        Me.Reference = Reference
    End Sub

#Region "Solver"
    ''' <summary>
    ''' Returns RM(row, quantity, column), where quantity 0 is time, 1 the external concentration of
    ''' the last substep, 2 the internal concentration, 3 the inhibition and 4 the survival. Row 0
    ''' is the start state; row k ≥ 1 holds the end of step (k-1)*ReturnFormat. For example,
    ''' Stepsize 0.5 and ReturnFormat 2 put time 0.5 in row 1 and time 1.5 in row 2. ReturnFormat
    ''' must be nonzero for Mod.
    ''' </summary>
    Function Run(ByVal Stepsize As Double, ByVal EndPoint As Integer, ByVal NumOfConc As Integer, ByVal TimeConc() As Double, ByVal ExtConcMatrix(,) As Double, ByVal LinearInterpolation As Boolean, ByVal Change As Double, ByVal localerrorbound As Double, ByVal ReturnFormat As Integer) As Double(,,)
        ' Capacity is 24*EndPoint+2 rows, while ceil(MaxNoStps/ReturnFormat)+1 rows are written;
        ' Stepsize 0.1, EndPoint 10 and ReturnFormat 1 write 101 of the 242 rows.
        Dim RM(24 * EndPoint + 1, 4, NumOfConc) As Double
        Dim MaxNoStps As Integer = 1 / Stepsize * EndPoint
        Dim Time(MaxNoStps + 1) As Double
        Dim SubTime(100000) As Double

        Time(0) = 0
        SubTime(0) = 0
        Dim TimeConcCnt As Integer = 0
        Dim IntExt, IntLoksum, InhibitionLocal, IntLoksumOldExt, IntLoksumOldLoc, LocalError, LocalErrorExt As Double
        IntExt = 0
        IntLoksum = 0
        IntLoksumOldExt = 0
        InhibitionLocal = 0
        IntLoksumOldLoc = 0
        LocalError = 0
        LocalErrorExt = 0
        Dim ExponentStepsize As Integer = 1
        Dim IntermediateSum As Double = 0
        Dim IntermediateConc As Double = 0
        Dim ReturnFormatcouner As Integer = 0
        For col = 0 To NumOfConc
            Time(0) = 0
            IntLoksumOldExt = 0
            ExponentStepsize = 1
            RM(0, 0, col) = 0
            RM(0, 1, col) = ExtConcMatrix(0, col)
            RM(0, 2, col) = 0
            RM(0, 3, col) = 0
            RM(0, 4, col) = 1
            ReturnFormatcouner = 0
            TimeConcCnt = 0
            IntermediateSum = 0

            For cnt = 0 To MaxNoStps - 1
                If cnt Mod ReturnFormat = 0 Then ReturnFormatcouner += 1
                IntLoksumOldLoc = IntLoksumOldExt
                SubTime(1) = Time(cnt)
                For cnt2 = 1 To ExponentStepsize
                    SubTime(cnt2 + 1) = SubTime(cnt2) + Stepsize / ExponentStepsize
                    ' Advances at most one concentration interval per substep. TimeConc needs an
                    ' entry after every time reached, because TimeConcCnt+1 is read.
                    If SubTime(cnt2) > TimeConc(TimeConcCnt + 1) Then TimeConcCnt += 1
                    If ExactSolution Then
                        IntermediateConc = ExtConcMatrix(TimeConcCnt, col)
                    Else
                        If LinearInterpolation Then
                            IntermediateConc = LINT(New Double() {TimeConc(TimeConcCnt), TimeConc(TimeConcCnt + 1)}, New Double() {ExtConcMatrix(TimeConcCnt, col), ExtConcMatrix(TimeConcCnt + 1, col)}, SubTime(cnt2 + 1))
                        Else
                            IntermediateConc = ExpoINT(New Double() {TimeConc(TimeConcCnt), TimeConc(TimeConcCnt + 1)}, New Double() {ExtConcMatrix(TimeConcCnt, col), ExtConcMatrix(TimeConcCnt + 1, col)}, SubTime(cnt2 + 1))
                        End If
                    End If
                    If ExactSolution = True Then
                        ' Closed form from time 0 at constant C: k_in = k_out = 1, C = 2 and t =
                        ' ln 2 give 2*(1-0.5) = 1. The other branch is an explicit Euler substep
                        ' from the previous substep value.
                        IntExt = k_invalue / k_outvalue * IntermediateConc * (1 - Math.Exp(-k_outvalue * SubTime(cnt2 + 1)))
                    Else : IntExt = IntLoksumOldLoc + Stepsize / ExponentStepsize * (k_invalue * IntermediateConc - k_outvalue * IntLoksumOldLoc)
                    End If
                    If IntExt = 0 Then
                        LocalError = 0
                    Else : LocalError = Math.Abs(IntExt - IntLoksumOldLoc) / IntExt
                    End If
                    IntLoksumOldLoc = IntExt
                Next
                If IntLoksum > 0 Then LocalErrorExt = Math.Abs(IntLoksum - IntExt) / IntLoksum Else LocalErrorExt = 0
                IntLoksum = IntExt

                If ExactSolution Then LocalError = 0 : LocalErrorExt = 0

                ' A rejected step doubles the substeps (1, 2, 4 … 16384) and steps cnt back so the
                ' loop repeats the same step; the output row counter is taken back with it. At
                ' 16384 substeps the step is accepted whatever the error.
                If ((LocalError > Change) Or (LocalErrorExt > localerrorbound)) And (ExponentStepsize < 10000) Then
                    ExponentStepsize = 2 * ExponentStepsize
                    If cnt Mod ReturnFormat = 0 Then ReturnFormatcouner -= 1
                    cnt -= 1
                Else
                    Time(cnt + 1) = Time(cnt) + Stepsize
                    ' IntermediateSum is the column's running maximum of the internal
                    ' concentration, so inhibition follows the peak rather than the current value.
                    If IntLoksum > IntermediateSum Then IntermediateSum = IntLoksum
                    If (cnt Mod ReturnFormat = 0) Then
                        RM(ReturnFormatcouner, 0, col) = Time(cnt + 1)
                        RM(ReturnFormatcouner, 1, col) = IntermediateConc
                        RM(ReturnFormatcouner, 2, col) = IntLoksum
                        ' Computes 1/(1+(max/alpha)^-beta): max = alpha gives 0.5, and max = 0
                        ' with beta > 0 gives 0, since 0 raised to a negative power is infinity.
                        InhibitionLocal = (1 + (IntermediateSum / Me.alphavalue) ^ (-Me.betavalue)) ^ (-1)
                        RM(ReturnFormatcouner, 3, col) = InhibitionLocal
                        ' For example, inhibition 0.5, hb 0.1 and t 10 give 0.5*exp(-1) ≈ 0.184.
                        RM(ReturnFormatcouner, 4, col) = (1 - InhibitionLocal) * Math.Exp(-Me.hbvalue * Time(cnt + 1))
                    End If
                    ExponentStepsize = 1
                    IntLoksumOldExt = IntLoksum
                End If
            Next
        Next
        Return RM
    End Function

#End Region

End Class
