''' <summary>
''' Computes root-mean-square levels of a sample stream fed one value at a time through Update. A
''' running sum of squares since the last reset gives TotalRMS. When built with a length and count,
''' it also keeps that many staggered windows; when one fills, its level goes to RMS, the
''' DataAvailable flag is set and DataReady is raised, at most once per Update. The parameterless
''' constructor leaves out the windows, so only TotalRMS changes.
''' </summary>
Public Class FastRMSDetector
#Region "Properties"
    Dim Sum() As Single
    Dim TotalSum As Double
    Dim TotalSampleCount As Long
    Dim SampleCount() As Long
    Dim _Count As Byte
    Dim _AverageLength As Long
    Dim _OutBuffer As Double
    Dim _DataAvailable As Boolean = False
#End Region
#Region "Event"
    ''' <summary>
    ''' Only the parameterless constructor clears this; when it is False, Update and Reset skip the
    ''' windows and change only the totals.
    ''' </summary>
    Dim Extended As Boolean = True
    Public Event DataReady()
#End Region
#Region "New,reset"
    Public Sub New(ByVal AverageLength As Long, ByVal Count As Byte)
        _AverageLength = AverageLength
        _Count = Count
        ReDim SampleCount(Count - 1)
        ReDim Sum(Count - 1)
        Reset()

    End Sub
    Public Sub New()
        Extended = False
        TotalSum = 0
        TotalSampleCount = 0
    End Sub
    Public Sub Reset()
        TotalSum = 0
        TotalSampleCount = 0
        If Extended AndAlso Sum IsNot Nothing Then
            For i As Integer = 0 To Sum.Length - 1
                Sum(i) = 0
                ' Staggers window starts evenly: a length of 1000 and a count of 4 give starts 0,
                ' 250, 500 and 750 samples late, so after the first window a level is ready every
                ' 250 samples, each from a full window.
                SampleCount(i) = -i * _AverageLength / _Count
            Next
        End If
    End Sub
    Public Sub Reset(ByVal AverageLength As Long, ByVal Count As Byte)
        TotalSum = 0
        TotalSampleCount = 0
        ' An instance built without windows ignores the new length and count and only clears its
        ' totals.
        If Extended AndAlso Sum IsNot Nothing Then
            _AverageLength = AverageLength
            _Count = Count
            ReDim SampleCount(Count - 1)
            ReDim Sum(Count - 1)
            For i As Integer = 0 To Sum.Length - 1
                Sum(i) = 0
                SampleCount(i) = -i * _AverageLength / _Count
            Next
        End If
    End Sub
#End Region
#Region "Update"
    Public Sub Update(ByVal Sample As Single)
        Dim DataReadyEventFlag As Boolean = False
        Dim i As Integer
        Dim SampleSq As Single = Sample * Sample
        TotalSum += SampleSq
        TotalSampleCount += 1
        If Extended Then
            If Sum IsNot Nothing Then
                For i = 0 To Sum.Length - 1

                    ' A window takes samples only once its start delay has run out. Dividing each
                    ' square by the length makes the sum equal the mean square when the window
                    ' fills: length 4 with samples of 2 adds 1 each time, giving 4 and a level of
                    ' 2.
                    If SampleCount(i) >= 0 Then Sum(i) += SampleSq / _AverageLength
                    SampleCount(i) += 1
                    If SampleCount(i) >= _AverageLength Then
                        ' If several windows fill in one call, the level of the last one is kept.
                        _OutBuffer = Math.Sqrt(Sum(i))
                        DataReadyEventFlag = True
                        _DataAvailable = True
                        SampleCount(i) = 0
                        Sum(i) = 0
                    End If
                Next
            End If
            If DataReadyEventFlag Then
                RaiseEvent DataReady()
            End If
        End If
    End Sub
#End Region
#Region "Prop"
    Public ReadOnly Property RMS() As Single
        Get
            ' Returns at least Single.Epsilon, so it is never zero, even before any window has
            ' filled.
            If _OutBuffer > Single.Epsilon Then
                Return _OutBuffer
            Else
                Return Single.Epsilon
            End If
        End Get
    End Property
    Public ReadOnly Property TotalRMS() As Single
        Get
            ' With no samples since the last reset this is 0/0, which gives NaN.
            Return Math.Sqrt(TotalSum / TotalSampleCount)
        End Get
    End Property
    Public Property AverageLength() As Long
        Get
            Return _AverageLength
        End Get
        Set(ByVal value As Long)
            _AverageLength = value
        End Set
    End Property
    Public ReadOnly Property DataAvailable() As Boolean
        Get
            Dim Available As Boolean = _DataAvailable
            ' Reading clears the flag, so a second read returns False until another window fills.
            _DataAvailable = False
            Return Available
        End Get
    End Property
#End Region
End Class
