''' <summary>
''' Holds a threshold-based parameter set (k_in, k_out, killing rate, threshold, background rate hb,
''' plus substance, species and reference text) and simulates it with Run. For each column of
''' external concentrations, Run integrates the internal concentration and a cumulative hazard that
''' grows by killingrate times the excess of internal concentration over threshold. It uses adaptive
''' Euler substeps or, when ExactSolution is set, closed forms for constant concentration. Survival
''' is exp of minus that hazard and the background term, and all results land in one array indexed
''' by output row, quantity and column.
''' </summary>
Public Class GUTS_SD
    Private Substancevalue As String
    Private Speciesvalue As String
    Private k_invalue As Double
    Private k_outvalue As Double
    Private killingratevalue As Double
    Private thresholdvalue As Double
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

    Property killingrate() As Double
        Get
            Return killingratevalue
        End Get
        Set(ByVal value As Double)
            killingratevalue = value
        End Set
    End Property

    Property threshold() As Double
        Get
            Return thresholdvalue
        End Get
        Set(ByVal value As Double)
            thresholdvalue = value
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

    Sub New(ByVal Substance As String, ByVal Species As String, ByVal k_in As Double, ByVal k_out As Double, ByVal killingrate As Double, ByVal threshold As Double, ByVal backgroundmort As Double, ByVal Reference As String)
        Me.Substance = Substance
        Me.Species = Species
        Me.k_in = k_in
        Me.k_out = k_out
        Me.killingrate = killingrate
        Me.threshold = threshold
        Me.hb = backgroundmort
        Me.Reference = Reference
    End Sub

#Region "Solver"
    ''' <summary>
    ''' Returns RM(row, quantity, column), where quantity 0 is time, 1 the external concentration, 2
    ''' the internal concentration, 3 the cumulative hazard and 4 the survival. Row 0 is the start
    ''' state and row k ≥ 1 holds the end of step (k-1)*ReturnFormat.
    ''' </summary>
    Function Run(ByVal Stepsize As Double, ByVal EndPoint As Integer, ByVal NumOfConc As Integer, ByVal TimeConc() As Double, ByVal ExtConcMatrix(,) As Double, ByVal LinearInterpolation As Boolean, ByVal Change As Double, ByVal localerrorbound As Double, ByVal ReturnFormat As Integer) As Double(,,)
        Dim RM(24 * EndPoint + 1, 4, NumOfConc) As Double
        Dim MaxNoStps As Integer = 1 / Stepsize * EndPoint
        Dim Time(MaxNoStps + 1) As Double
        ' Up to 16384 substeps are possible (doubling from 1 while below 10000), so indices reach
        ' 16385.
        Dim SubTime(100000) As Double

        Time(0) = 0
        SubTime(0) = 0
        Dim TimeConcCnt As Integer = 0
        Dim IntExt, SumExt, Sum, IntLoksum, IntLoksumOldExt, IntLoksumOldLoc, SumOldExt, SumOldLoc, LocalErrorExt, LocalError, LocalErrorSum, LocalErrorSumExt As Double
        IntExt = 0
        IntLoksum = 0
        Sum = 0
        IntLoksumOldExt = 0
        SumExt = 0
        IntLoksumOldLoc = 0
        SumOldExt = 0
        SumOldLoc = 0
        LocalErrorExt = 0
        LocalError = 0
        LocalErrorSum = 0
        LocalErrorSumExt = 0
        Dim ExponentStepsize As Integer = 1
        Dim IntermediateConc As Double = 0
        Dim ReturnFormatcouner As Integer = 0
        Dim IntExtADJ As Double = 0
        ' Per column, the step state, substep count, output row and interval are reset. IntLoksum
        ' and Sum keep the previous column's last values for the first step's error ratios.
        For col = 0 To NumOfConc
            Time(0) = 0
            IntLoksumOldExt = 0
            SumOldExt = 0
            ExponentStepsize = 1
            RM(0, 0, col) = 0
            RM(0, 1, col) = ExtConcMatrix(0, col)
            RM(0, 2, col) = 0
            RM(0, 3, col) = 0
            RM(0, 4, col) = 1
            ReturnFormatcouner = 0
            TimeConcCnt = 0

            For cnt = 0 To MaxNoStps - 1
                If cnt Mod ReturnFormat = 0 Then ReturnFormatcouner += 1
                ' Every attempt restarts from the last accepted values, so a rejected attempt does
                ' not shift the starting point.
                IntLoksumOldLoc = IntLoksumOldExt
                SumOldLoc = SumOldExt
                SubTime(1) = Time(cnt)
                For cnt2 = 1 To ExponentStepsize
                    SubTime(cnt2 + 1) = SubTime(cnt2) + Stepsize / ExponentStepsize
                    If SubTime(cnt2) > TimeConc(TimeConcCnt + 1) Then TimeConcCnt += 1
                    '###Schwellwertextension
                    If ExactSolution Then
                        IntermediateConc = ExtConcMatrix(TimeConcCnt, col)
                        ' Computes the time t* at which the closed-form internal concentration
                        ' k_in/k_out*C*(1-exp(-k_out*t)) reaches threshold z: t* = -ln(1 -
                        ' k_out*z/(k_in*C))/k_out. This is defined only when the ratio is below 1;
                        ' otherwise z is never reached and IntExtADJ is 0. For example, k_in =
                        ' k_out = 1, C = 2 and z = 1 give t* = ln 2 ≈ 0.693.
                        If (IntermediateConc > 0) And (Me.k_outvalue * Me.thresholdvalue) / (Me.k_invalue * IntermediateConc) < 1 Then
                            IntExtADJ = -1 / Me.k_outvalue * (Math.Log(1 - (Me.k_outvalue * Me.thresholdvalue) / (Me.k_invalue * IntermediateConc)))
                        Else : IntExtADJ = 0
                        End If
                    Else
                        If LinearInterpolation Then
                            IntermediateConc = LINT(New Double() {TimeConc(TimeConcCnt), TimeConc(TimeConcCnt + 1)}, New Double() {ExtConcMatrix(TimeConcCnt, col), ExtConcMatrix(TimeConcCnt + 1, col)}, SubTime(cnt2 + 1))
                        Else : IntermediateConc = ExpoINT(New Double() {TimeConc(TimeConcCnt), TimeConc(TimeConcCnt + 1)}, New Double() {ExtConcMatrix(TimeConcCnt, col), ExtConcMatrix(TimeConcCnt + 1, col)}, SubTime(cnt2 + 1))
                        End If
                    End If
                    If IntermediateConc < 0 Then IntermediateConc = IntermediateConc
                    If ExactSolution = True Then
                        IntExt = k_invalue / k_outvalue * IntermediateConc * (1 - Math.Exp(-k_outvalue * SubTime(cnt2 + 1)))
                        ' IntExtADJ 0 is read as no damage at all; a threshold of 0 also lands
                        ' here, because t* then computes to 0.
                        If IntExtADJ = 0 Then
                            SumExt = 0
                        Else
                            If SubTime(cnt2 + 1) < IntExtADJ Then
                                SumExt = 0
                            Else
                                ' Integral of killingrate*(Ci(s) - z) from t* to t with Ci in
                                ' closed form; the last term is the integral of the exponential
                                ' part of Ci.
                                SumExt = Me.killingratevalue * (Me.k_invalue / Me.k_outvalue * IntermediateConc * (SubTime(cnt2 + 1) - IntExtADJ) - Me.thresholdvalue * (SubTime(cnt2 + 1) - IntExtADJ) + Me.k_invalue / (Me.k_outvalue * Me.k_outvalue) * IntermediateConc * (Math.Exp(-Me.k_outvalue * SubTime(cnt2 + 1)) - Math.Exp(-Me.k_outvalue * IntExtADJ)))
                            End If
                        End If
                    Else
                        IntExt = IntLoksumOldLoc + Stepsize / ExponentStepsize * (k_invalue * IntermediateConc - k_outvalue * IntLoksumOldLoc)
                        ' The Euler hazard substep uses the internal concentration at the substep
                        ' start and only its excess over threshold, so below threshold the hazard
                        ' does not change.
                        SumExt = SumOldLoc + Stepsize / ExponentStepsize * (Me.killingrate * (Math.Max(IntLoksumOldLoc - Me.threshold, 0)))
                    End If
                    If IntExt = 0 Then
                        LocalError = 0
                    Else : LocalError = Math.Abs(IntExt - IntLoksumOldLoc) / IntExt
                    End If
                    ' Relative change of the hazard over the last substep; a zero hazard gives 0.
                    If SumExt = 0 Then
                        LocalErrorSum = 0
                    Else : LocalErrorSum = Math.Abs(SumExt - SumOldLoc) / SumExt
                    End If
                    IntLoksumOldLoc = IntExt
                    SumOldLoc = SumExt
                Next
                '###Schwellwerterweiterung
                LocalErrorExt = Math.Abs(IntLoksum - IntExt) / IntLoksum
                IntLoksum = IntExt
                ' The step-level ratios divide by the previous value unguarded. A zero divisor
                ' gives infinity, which forces a refinement, or NaN when both values are zero,
                ' which compares false. At the first step with C > 0, IntLoksum is 0 and IntExt is
                ' positive, so the step is refined at least once, while a zero Sum and SumExt give
                ' NaN.
                LocalErrorSumExt = Math.Abs(Sum - SumExt) / Sum
                Sum = SumExt
                ' Exact mode zeroes all four ratios, so steps are never refined.
                If ExactSolution Then
                    LocalError = 0
                    LocalErrorExt = 0
                    LocalErrorSum = 0
                    LocalErrorSumExt = 0
                End If
                ' If any of the four ratios exceeds its bound, the substeps double and the step is
                ' repeated with cnt stepped back, until ExponentStepsize reaches 16384.
                If ((LocalError > Change) Or (LocalErrorSum > Change) Or (LocalErrorExt > localerrorbound) Or (LocalErrorSumExt > localerrorbound)) And (ExponentStepsize < 10000) Then
                    ExponentStepsize = 2 * ExponentStepsize
                    If cnt Mod ReturnFormat = 0 Then ReturnFormatcouner -= 1
                    cnt -= 1
                Else
                    Time(cnt + 1) = Time(cnt) + Stepsize
                    If cnt Mod ReturnFormat = 0 Then
                        RM(ReturnFormatcouner, 0, col) = Time(cnt + 1)
                        RM(ReturnFormatcouner, 1, col) = IntermediateConc
                        RM(ReturnFormatcouner, 2, col) = IntLoksum
                        RM(ReturnFormatcouner, 3, col) = Sum
                        ' For example, Sum 0.693 and hb 0 give survival 0.5; hb 0.1 at t 10
                        ' multiplies that by exp(-1).
                        RM(ReturnFormatcouner, 4, col) = Math.Exp(-Sum - Me.hbvalue * Time(cnt + 1))
                    End If
                    ExponentStepsize = 1
                    IntLoksumOldExt = IntLoksum
                    SumOldExt = Sum
                End If
            Next
        Next
        Return RM
    End Function
#End Region

End Class
