''' <summary>
''' Holds the data of one study: descriptive text, treatment names, time points, external and
''' internal concentration matrices, survival counts and probabilities, and predicted survival
''' probabilities. Every property only stores and returns its field without checks. NumberTreatments
''' and NumberTimePoints are therefore kept apart from the arrays, and nothing ties them to array
''' sizes. Arrays are returned by reference, so changes made through a getter's result alter the
''' study's own data. The empty constructor sets nothing, so callers assign each property before
''' reading it.
''' </summary>
Public Class Study
    Private SpeciesValue, NameString, CodeString, CommentString, FileNameString As String
    Private NumberTreatmentsValue As Integer
    Private NamesTreatmentsString() As String
    Private newPropertyValue As String
    ''' <summary>
    ''' An auto-implemented property with its own hidden field, which stays Nothing until a caller
    ''' assigns a whole three-dimensional array.
    ''' </summary>
    Public Property PredictedSurvivalProbability As Double(,,)
    Private NumberTimePointsValue As Integer
    Private ExtKonzDataValue(,) As Double
    ''' <summary>
    ''' A separate field from ExtKonzDataValue, so assigning one leaves the other unchanged unless
    ''' both refer to the same array.
    ''' </summary>
    Private ModifiedExtKonzDataValue(,) As Double
    Private IntKonzDataValue(,) As Double
    Private CextUnitValue As String
    Private IndexValue As Integer
    ''' <summary>
    ''' Counts and probabilities are separate matrices, and setting one never updates the other.
    ''' </summary>
    Private SurvivalNumberDataValue(,) As Double
    Private SurvivalProbabilityDataValue(,) As Double
    Private MeasuredTimeValue() As Double
    ''' <summary>
    ''' Like the concentration pair, this is independent of MeasuredTimeValue.
    ''' </summary>
    Private ModifiedMeasuredTimeValue() As Double

    Property Index() As Integer
        Get
            Return IndexValue
        End Get
        Set(ByVal value As Integer)
            IndexValue = value
        End Set
    End Property
    Property CextUnit() As String
        Get
            Return CextUnitValue
        End Get
        Set(ByVal value As String)
            CextUnitValue = value
        End Set
    End Property
    Property NumberTimePoints() As Integer
        Get
            Return NumberTimePointsValue
        End Get
        Set(ByVal value As Integer)
            NumberTimePointsValue = value
        End Set
    End Property
    Property NumberTreatments() As Integer
        Get
            Return NumberTreatmentsValue
        End Get
        Set(ByVal value As Integer)
            NumberTreatmentsValue = value
        End Set
    End Property
    Property ExtKonzData() As Double(,)
        Get
            Return ExtKonzDataValue
        End Get
        Set(ByVal value As Double(,))
            ExtKonzDataValue = value
        End Set

    End Property
    Property ModifiedExtKonzData() As Double(,)
        Get
            Return ModifiedExtKonzDataValue
        End Get
        Set(ByVal value As Double(,))
            ModifiedExtKonzDataValue = value
        End Set
    End Property

    Property SurvivalNumberData() As Double(,)
        Get
            Return SurvivalNumberDataValue
        End Get
        Set(ByVal value As Double(,))
            SurvivalNumberDataValue = value
        End Set
    End Property
    Property SurvivalProbabilityData() As Double(,)
        Get
            Return SurvivalProbabilityDataValue
        End Get
        Set(ByVal value As Double(,))
            SurvivalProbabilityDataValue = value
        End Set
    End Property

    Property IntKonzData() As Double(,)
        Get
            Return IntKonzDataValue
        End Get
        Set(ByVal value As Double(,))
            IntKonzDataValue = value
        End Set
    End Property

    Property MeasuredTime() As Double()
        Get
            Return MeasuredTimeValue
        End Get
        Set(ByVal value As Double())
            MeasuredTimeValue = value
        End Set
    End Property

    Property ModifiedMeasuredTime() As Double()
        Get
            Return ModifiedMeasuredTimeValue
        End Get
        Set(ByVal value As Double())
            ModifiedMeasuredTimeValue = value
        End Set
    End Property

    Property NamesTreatments() As String()
        Get
            Return NamesTreatmentsString
        End Get
        Set(ByVal value As String())
            NamesTreatmentsString = value
        End Set
    End Property

    Property Name() As String
        Get
            Return NameString
        End Get
        Set(ByVal value As String)
            NameString = value
        End Set
    End Property

    Property FileName() As String
        Get
            Return FileNameString
        End Get
        Set(ByVal value As String)
            FileNameString = value
        End Set
    End Property

    Property Code() As String
        Get
            Return CodeString
        End Get
        Set(ByVal value As String)
            CodeString = value
        End Set
    End Property

    Property Comment() As String
        Get
            Return CommentString
        End Get
        Set(ByVal value As String)
            CommentString = value
        End Set
    End Property

    Property Species() As String
        Get
            Return SpeciesValue
        End Get
        Set(ByVal value As String)
            SpeciesValue = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every string and array as Nothing and both integers at 0.
    ''' </summary>
    Sub New()

    End Sub

End Class
