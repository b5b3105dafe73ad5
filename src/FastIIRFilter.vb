''' <summary>
''' Runs samples through a cascade of second-order IIR sections. FastIIRFilter builds one FastBiquad
''' per FastCoefficients entry. On each Update it feeds the input to the first stage and each
''' stage's output to the next, and it exposes the last stage's output. Each FastBiquad keeps its
''' own last two inputs and outputs, so the stages are updated in order, once per sample.
''' FastIIRFilterCoefficients only holds the coefficient array for one such cascade.
''' </summary>
Public Class FastIIRFilterCoefficients
    Private _StageCoefficients() As FastCoefficients

    ''' <summary>
    ''' MaxInd is an upper bound, so MaxInd 3 gives four stage slots, each Nothing until assigned.
    ''' </summary>
    Public Sub New(ByVal MaxInd As Integer)
        ReDim _StageCoefficients(MaxInd)
    End Sub

    Public Property StageCoefficients() As FastCoefficients()
        Get
            StageCoefficients = _StageCoefficients
        End Get
        Set(ByVal Value As FastCoefficients())
            _StageCoefficients = Value
        End Set
    End Property

End Class


Public Class FastBiquad
    Private _Coeffs As FastCoefficients
    ''' <summary>
    ''' Numeric arrays start zero-filled, so the first outputs treat earlier inputs and outputs as
    ''' 0.
    ''' </summary>
    Private Si(2), So(2), Sint(1) As Single
    '         ^    ^    ^
    '         |    |    |
    ' current |    |  old
    '         |  oldest

    Public Sub New(ByVal FilterCoefficients As FastCoefficients)
        _Coeffs = FilterCoefficients
        Sint(0) = 0.0!
        Sint(1) = 0.0!
    End Sub

    Public Property Coefficients() As FastCoefficients
        Get
            Coefficients = _Coeffs
        End Get
        Set(ByVal Value As FastCoefficients)
            _Coeffs = Value
        End Set
    End Property

    ''' <summary>
    ''' Computes one output, then shifts each history oldest-first so that every value is copied
    ''' before it is overwritten.
    ''' </summary>
    Public Sub Update(ByVal InputSample As Single)
        Si(0) = InputSample
        ' y = A0·x + A1·x1 + A2·x2 − B1·y1 − B2·y2, where x1 and y1 are one step back.
        So(0) = _Coeffs.A0 * Si(0) + _Coeffs.A1 * Si(1) + _Coeffs.A2 * Si(2) - _Coeffs.B1 * So(1) - _Coeffs.B2 * So(2)
        'shift current value into oldest
        Si(2) = Si(1)
        Si(1) = Si(0)
        'shift current value into oldest
        So(2) = So(1)
        So(1) = So(0)
    End Sub

    Public ReadOnly Property OutputSample() As Single
        Get
            OutputSample = So(0)
        End Get
    End Property
End Class


Public Class FastIIRFilter
    Private Stage() As FastBiquad

    Public Sub New(ByVal BiquadNumber As Byte, ByVal FilterCoefficients() As FastCoefficients)
        Dim I As Byte
        ReDim Stage(BiquadNumber - 1)

        '********************************************************************
        'Initialize each stage of the filter
        '********************************************************************
        Stage(0) = New FastBiquad(FilterCoefficients(0))
        ' Fills the middle stages; the first and last stages are set outside the loop, and with
        ' two stages the loop does not run.
        For I = 1 To BiquadNumber - 2
            Stage(I) = New FastBiquad(FilterCoefficients(I))
        Next

        Stage(BiquadNumber - 1) = New FastBiquad(FilterCoefficients(BiquadNumber - 1))
        '********************************************************************

    End Sub


    ''' <summary>
    ''' For an out-of-range index the getter returns Nothing and the setter does nothing.
    ''' </summary>
    Default Public Property Coefficients(ByVal Index As Integer) As FastCoefficients
        Get
            If Index >= 0 And Index <= Stage.Length - 1 Then
                Coefficients = Stage(Index).Coefficients
            End If
        End Get

        Set(ByVal Value As FastCoefficients)
            If Index >= 0 And Index <= Stage.Length - 1 Then
                Stage(Index).Coefficients = Value
            End If
        End Set

    End Property


    Public Sub Update(ByVal InputSample As Single)
        Dim I As Byte
        Stage(0).Update(InputSample)
        For I = 1 To Stage.Length - 1
            Stage(I).Update(Stage(I - 1).OutputSample)
        Next
    End Sub


    Public ReadOnly Property OutputSample() As Single
        Get
            Return Stage(Stage.Length - 1).OutputSample
        End Get
    End Property

End Class
