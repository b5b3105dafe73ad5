' Finds the lag at which two sample streams line up by building a running cross-correlation. Each
' Update or LengthUpdate call stores the new pair. For every lag it can already reach, it adds the
' product of one stream's current sample with the other stream's sample from that many updates
' back, and it counts the products per lag. CorrelationResult turns the sums into per-lag means
' and returns their envelope, and Delay picks the envelope's peak. In bidirectional mode the lags
' are centred on _BorderIndex, so both signs are kept. The write slot grows by one per update
' until Reset returns it to 0.
Imports System.math

Public Class FastCorrelator
    ''' <summary>
    ''' Sum of products per lag; divided by the matching _Divider count to give a mean.
    ''' </summary>
    Private _CrossCorrelation() As Single
    ''' <summary>
    ''' Written at slot _LatestSample1, which never wraps, so the array needs one slot per update
    ''' since Reset.
    ''' </summary>
    Private _Sample1History() As Single
    Private _Sample2History() As Single
    Private _LatestSample1 As Integer = 0
    Private _BufferLevel As Integer = 0
    Private _Length As Integer
    ''' <summary>
    ''' Per-lag cap read only by LengthUpdate; constructors that do not take it leave it at 0, and
    ''' then LengthUpdate adds nothing.
    ''' </summary>
    Private _CalculationLength As Integer
    Private _SampleCount As Integer
    Private _Divider() As Integer
    Private _Bidirectional As Boolean = False
    ''' <summary>
    ''' Position of lag 0 when bidirectional; lower indices hold negative lags and higher ones
    ''' positive lags.
    ''' </summary>
    Private _BorderIndex As Integer


    ''' <summary>
    ''' Direct discrete sum HT(n) = (1/π)·Σ Real(m)/(n − m) over every m ≠ n, costing Length² steps.
    ''' For {0, 1, 0} it gives about −0.318, 0, +0.318, and an empty input returns an empty array.
    ''' </summary>
    Public Function HilbertTransform(ByVal Real() As Single) As Single()
        'See the URL http://scienceworld.wolfram.com/physics/HilbertTransform.html
        Dim HT(Real.Length - 1) As Single
        For n As Integer = 0 To Real.Length - 1
            HT(n) = 0
            For m As Integer = 0 To Real.Length - 1
                If Not (n = m) Then HT(n) += Real(m) / (n - m)
            Next
            HT(n) /= Math.PI
        Next
        Return HT
    End Function


    ''' <summary>
    ''' For each lag, r is the mean product and h is its Hilbert value; the entry is sqrt(r² + h²),
    ''' so no entry is negative. A lag with no products yet divides 0 by 0, which yields NaN for
    ''' Single.
    ''' </summary>
    Public ReadOnly Property CorrelationResult() As Single()

        Get
            Dim ResultComplex(_Length - 1) As Single
            Dim HilbertTransformComplex() As Single
            Dim Result(_Length - 1) As Single
            Dim J As Integer
            For J = 0 To _Length - 1
                'Mean value of the correlation function per length step
                ResultComplex(J) = _CrossCorrelation(J) / _Divider(J)
            Next J

            ' Recomputed on every read, so this property and Delay each pay for a full Length²
            ' transform.
            HilbertTransformComplex = HilbertTransform(ResultComplex)
            For J = 0 To _Length - 1
                'The modulus in the complex plane
                Result(J) = CSng(Math.Sqrt(ResultComplex(J) * ResultComplex(J) + HilbertTransformComplex(J) * HilbertTransformComplex(J)))
            Next J

            'Returning the modulus
            Return Result

        End Get

    End Property


    ''' <summary>
    ''' Single-direction mode; the history gets 2 × Length slots, which bounds the number of updates
    ''' before a Reset.
    ''' </summary>
    Public Sub New(ByVal Length As Integer)
        Dim J As Integer
        _Length = Length
        ReDim _CrossCorrelation(_Length - 1)
        ReDim _Divider(_Length - 1)
        For J = 0 To _Length - 1
            _CrossCorrelation(J) = 0
        Next
        ReDim _Sample1History(2 * Length - 1)
    End Sub


    ''' <summary>
    ''' ReDim takes an upper bound, so the history gets SampleCount + 1 slots.
    ''' </summary>
    Public Sub New(ByVal Length As Integer, ByVal SampleCount As Integer)
        Dim J As Integer
        _Length = Length
        _SampleCount = SampleCount
        ReDim _CrossCorrelation(_Length - 1)
        ReDim _Divider(_Length - 1)
        For J = 0 To _Length - 1
            _CrossCorrelation(J) = 0
        Next
        ReDim _Sample1History(SampleCount)
    End Sub

    Public Sub New(ByVal Length As Integer, ByVal SampleCount As Integer, ByVal CalculationLength As Integer)
        Dim J As Integer
        _Length = Length
        _SampleCount = SampleCount
        _CalculationLength = CalculationLength
        ReDim _CrossCorrelation(_Length - 1)
        ReDim _Divider(_Length - 1)
        For J = 0 To _Length - 1
            _CrossCorrelation(J) = 0
            _Divider(J) = 0
        Next
        ReDim _Sample1History(SampleCount)
    End Sub


    Public Sub New(ByVal Length As Integer, ByVal SampleCount As Integer, ByVal Bidirectional As Boolean)
        Dim J As Integer
        _Length = Length
        _SampleCount = SampleCount
        _Bidirectional = Bidirectional
        ReDim _CrossCorrelation(_Length - 1)
        ReDim _Divider(_Length - 1)
        For J = 0 To _Length - 1
            _CrossCorrelation(J) = 0
        Next
        ReDim _Sample1History(SampleCount)
        If Bidirectional Then
            ReDim _Sample2History(SampleCount)
            ' Assigning the Double rounds to nearest with ties to even: Length 10 gives 4.999 → 5
            ' and Length 11 gives 5.499 → 5. Without the 0.001, Length 11 would give 5.5 → 6 while
            ' Length 13 gives 6.5 → 6, so the offset makes every length land on Length \ 2.
            _BorderIndex = 0.5 * _Length - 1.0E-03
        End If
    End Sub

    Public Sub New(ByVal Length As Integer, ByVal SampleCount As Integer, ByVal Bidirectional As Boolean, ByVal CalculationLength As Integer)
        Dim J As Integer
        _Length = Length
        _CalculationLength = CalculationLength
        _Bidirectional = Bidirectional
        _SampleCount = SampleCount
        ReDim _CrossCorrelation(_Length - 1)
        ReDim _Divider(_Length - 1)
        For J = 0 To _Length - 1
            _CrossCorrelation(J) = 0
            _Divider(J) = 0
        Next
        ReDim _Sample1History(SampleCount)
        If Bidirectional Then
            ReDim _Sample2History(SampleCount)
            _BorderIndex = 0.5 * _Length - 1.0E-03
        End If
    End Sub


    ''' <summary>
    ''' Clears the sums, the counts and the Sample1 history and rewinds the write slot, so the next
    ''' update is treated as the first.
    ''' </summary>
    Public Sub Reset()
        Dim J As Integer
        _LatestSample1 = 0
        _BufferLevel = 0
        For J = 0 To _Length - 1
            _Divider(J) = 0
            _CrossCorrelation(J) = 0
        Next
        For J = 0 To _Sample1History.Length - 1
            _Sample1History(J) = 0
        Next
    End Sub


    ''' <summary>
    ''' Adds one product per reachable lag with no cap. In bidirectional mode, once _BufferLevel has
    ''' been incremented to n, a call reaches lags up to n − 1 on each side, limited by
    ''' _BorderIndex.
    ''' </summary>
    Public Sub Update(ByVal Sample1 As Single, ByVal Sample2 As Single)
        Dim I, J, InnerBoundary As Integer
        Try

            If _Bidirectional Then
                _Sample1History(_LatestSample1) = Sample1
                _Sample2History(_LatestSample1) = Sample2
                _BufferLevel += 1

                _CrossCorrelation(_BorderIndex) += (Sample2 * Sample1)
                _Divider(_BorderIndex) += 1

                ' The inner bound never exceeds _BufferLevel, so only slots written since the last
                ' Reset are ever read back. Lags run up to _BorderIndex, so slot 0 is filled too;
                ' above the border an even length has one lag fewer.
                If _BufferLevel > _BorderIndex Then
                    InnerBoundary = _BorderIndex + 1
                Else
                    InnerBoundary = _BufferLevel
                End If
                For I = 1 To InnerBoundary - 1
                    _CrossCorrelation(_BorderIndex - I) += (Sample1 * _Sample2History(_LatestSample1 - I))
                    _Divider(_BorderIndex - I) += 1
                    If _BorderIndex + I < _Length Then
                        _CrossCorrelation(_BorderIndex + I) += (Sample2 * _Sample1History(_LatestSample1 - I))
                        _Divider(_BorderIndex + I) += 1
                    End If
                Next
            Else
                ' The bound uses the count before this pair is stored. So the first call after
                ' Reset only stores the pair, and the second call gives lag 0 its first product,
                ' current Sample2 times current Sample1.
                If _BufferLevel >= _Length Then
                    InnerBoundary = _Length
                Else
                    InnerBoundary = _BufferLevel
                End If
                _Sample1History(_LatestSample1) = Sample1
                _BufferLevel += 1
                For J = 0 To InnerBoundary - 1
                    ' Lag J pairs the current Sample2 with Sample1 from J updates ago.
                    _CrossCorrelation(J) += (Sample2 * _Sample1History(_LatestSample1 - J))
                    _Divider(J) += 1
                Next
            End If

            _LatestSample1 += 1

        Catch e As Exception
            ' Any failure, such as an index past the end of a history array, is rethrown as a
            ' plain Exception whose message is the original's full text, stack trace included.
            Throw New Exception(e.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Same pairings as Update, but a lag stops accumulating once its count reaches
    ''' _CalculationLength, so its mean covers only its first products. With a cap of 3, each lag
    ''' keeps the first three products it receives and ignores the rest.
    ''' </summary>
    Public Sub LengthUpdate(ByVal Sample1 As Single, ByVal Sample2 As Single)
        Dim J, InnerBoundary As Integer
        Try

            If _Bidirectional Then
                _Sample1History(_LatestSample1) = Sample1
                _Sample2History(_LatestSample1) = Sample2
                _BufferLevel += 1
                ' Lag J pairs the current sample of one stream with the sample J updates ago of the
                ' other; lag 0 sits at _BorderIndex.
                For J = 0 To _BorderIndex
                    If _BufferLevel >= (J + 1) And _Divider(_BorderIndex - J) < _CalculationLength Then
                        _CrossCorrelation(_BorderIndex - J) += (Sample1 * _Sample2History(_LatestSample1 - J))
                        _Divider(_BorderIndex - J) += 1
                    End If
                Next
                ' Positive lags run up to the last index, which is Length − 1 − _BorderIndex steps
                ' above the border.
                For J = 1 To _Length - 1 - _BorderIndex
                    If _BufferLevel >= (J + 1) And _Divider(_BorderIndex + J) < _CalculationLength Then
                        _CrossCorrelation(_BorderIndex + J) += (Sample2 * _Sample1History(_LatestSample1 - J))
                        _Divider(_BorderIndex + J) += 1
                    End If
                Next

            Else
                If _BufferLevel >= _Length Then
                    InnerBoundary = _Length
                Else
                    InnerBoundary = _BufferLevel
                End If
                _Sample1History(_LatestSample1) = Sample1
                _BufferLevel += 1
                For J = 0 To InnerBoundary - 1
                    If _Divider(J) < _CalculationLength Then
                        _CrossCorrelation(J) += (Sample2 * _Sample1History(_LatestSample1 - J))
                        _Divider(J) += 1
                    End If
                Next
            End If

            _LatestSample1 += 1

        Catch e As Exception
            Throw New Exception(e.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' The strict &gt; keeps the earliest index on ties, and if nothing exceeds 0 the result stays
    ''' 0. Bidirectional example with Length 10: the border is 5, a peak at index 7 gives +2, and a
    ''' peak at index 3 gives −2.
    ''' </summary>
    Public ReadOnly Property Delay() As Integer
        Get
            Dim I, DelayIndex As Integer
            Dim Result() As Single = CorrelationResult
            Dim Maximum As Single = 0.0F

            For I = 0 To _Length - 1
                If Math.Abs(Result(I)) > Maximum Then
                    Maximum = Math.Abs(Result(I))
                    If _Bidirectional Then
                        DelayIndex = I - _BorderIndex
                    Else
                        DelayIndex = I
                    End If
                End If
            Next

            Return DelayIndex

        End Get
    End Property

    ''' <summary>
    ''' Lists every index whose raw sum (not the mean or the envelope) has no strictly larger sum
    ''' within 20 indices on either side. Equal neighbours both qualify, so sums {2, 2, 0} give {0,
    ''' 1}. The indices are not shifted by _BorderIndex. The largest sum always qualifies, so a
    ''' non-empty array yields at least one entry.
    ''' </summary>
    Public ReadOnly Property ProbableDelay() As IntegerArray
        Get
            Dim I, J, ProbLimit As Integer
            Dim Maximum As Boolean
            Dim First As Boolean = True
            Dim IntValues As New IntegerArray
            ProbLimit = 20


            ' Starts with one slot, which the first hit overwrites; with no lags at all the result
            ' is {0}.
            ReDim IntValues.IntegerValue(0)

            For I = 0 To _CrossCorrelation.Length - 1
                Maximum = True
                For J = I - ProbLimit To I + ProbLimit
                    If J >= 0 And J < _CrossCorrelation.Length Then
                        If _CrossCorrelation(J) > _CrossCorrelation(I) Then
                            Maximum = False
                        End If
                    End If
                Next
                If Maximum Then
                    If First Then
                        IntValues.IntegerValue(0) = I
                        First = False
                    Else
                        ' Grows by one slot per further hit and keeps the earlier hits.
                        ReDim Preserve IntValues.IntegerValue(IntValues.IntegerValue.Length)
                        IntValues.IntegerValue(IntValues.IntegerValue.Length - 1) = I
                    End If
                End If
            Next


            Return IntValues


        End Get
    End Property

    Structure IntegerArray
        Dim IntegerValue() As Integer
    End Structure

End Class
