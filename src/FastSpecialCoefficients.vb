''' <summary>
''' Holds the five coefficients of one second-order IIR stage, in the form FastBiquad.Update reads
''' them, and supplies a table of 21 four-stage cascades for FastIIRFilter. The constructor maps its
''' arguments into those fields. The gain becomes A0, the two UPV_B arguments scaled by the gain
''' become A1 and A2, and the two UPV_A arguments, negated, become B1 and B2. ThirdOctaveFilters
''' builds a fresh table on each call, one FastIIRFilterCoefficients per labelled band, and fills
''' each one stage by stage through that constructor.
''' </summary>
Public Class FastCoefficients
    Private _A0 As Single   'constant
    Private _A1 As Single   'delay 1 Signal
    Private _A2 As Single   'delay 2 Signal
    Private _B1 As Single   'delay 1 Output
    Private _B2 As Single   'delay 2 Output

    Public Property A0() As Single
        Get
            A0 = _A0
        End Get
        Set(ByVal Value As Single)
            _A0 = Value
        End Set
    End Property

    Public Property A1() As Single
        Get
            A1 = _A1
        End Get
        Set(ByVal Value As Single)
            _A1 = Value
        End Set
    End Property

    Public Property A2() As Single
        Get
            A2 = _A2
        End Get
        Set(ByVal Value As Single)
            _A2 = Value
        End Set
    End Property

    Public Property B1() As Single
        Get
            B1 = _B1
        End Get
        Set(ByVal Value As Single)
            _B1 = Value
        End Set
    End Property

    Public Property B2() As Single
        Get
            B2 = _B2
        End Get
        Set(ByVal Value As Single)
            _B2 = Value
        End Set
    End Property

    ''' <summary>
    ''' FastBiquad.Update subtracts B1·y1 and B2·y2, so the negation here means UPV_A1 and UPV_A2
    ''' end up added as weights on the previous two outputs. Example: gain 2, UPV_A1 0.5, UPV_A2
    ''' −0.25, UPV_B1 3 and UPV_B2 1 give A0 2, A1 6, A2 2, B1 −0.5 and B2 0.25.
    ''' </summary>
    Public Sub New(ByVal UPV_Gain As Single, ByVal UPV_A1 As Single, ByVal UPV_A2 As Single, _
                    ByVal UPV_B1 As Single, ByVal UPV_B2 As Single)


        _A0 = UPV_Gain
        ' The gain is folded into all three input weights, so Update needs no separate gain
        ' multiply.
        _A1 = UPV_Gain * UPV_B1
        _A2 = UPV_Gain * UPV_B2

        _B1 = -UPV_A1
        _B2 = -UPV_A2

    End Sub

End Class


Public Class FastSpecialCoefficients

    Public Shared Function ThirdOctaveFilters() As FastIIRFilterCoefficients()
        Dim I As Integer
        ' Upper bound 20 gives 21 entries; the loop below covers the same range, so no entry is
        ' left Nothing.
        Dim IIRCoeffs(20) As FastIIRFilterCoefficients

        For I = 0 To 20
            ' MaxInd 3 gives four stage slots, 0 to 3, and each is set below. A FastIIRFilter
            ' built from one entry therefore takes BiquadNumber 4 together with that entry's
            ' StageCoefficients array.
            IIRCoeffs(I) = New FastIIRFilterCoefficients(3)
        Next

        'IIR-Filter 20.00 Hz third-octave filter
        IIRCoeffs(0).StageCoefficients(0) = New FastCoefficients(4.4146656E-08!, 1.9978323!, -0.9980187!, 2.0!, 1.0!)
        ' Band 0, stage 0: gain 4.4146656E-08 gives A0 4.4146656E-08, A1 8.8293312E-08 (gain × 2),
        ' A2 4.4146656E-08, B1 −1.9978323 and B2 0.9980187. From this stage on the gain is 1, so
        ' the values pass through unscaled: A0 1, A1 −1.9993778, A2 1, B1 −1.9980234, B2
        ' 0.99818057.
        IIRCoeffs(0).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9980234!, -0.99818057!, -1.9993778!, 1.0!)
        ' Stages 1 and 2 of every band pass gain 1 and a last argument of 1, so only the middle
        ' input weight and the two feedback weights vary. Here those are A1 −1.9999528, B1
        ' −1.9989771 and B2 0.9991892.
        IIRCoeffs(0).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9989771!, -0.9991892!, -1.9999528!, 1.0!)
        ' Every band's last stage passes −2 and 1, which gives input weights 1, −2, 1. These sum
        ' to 0, so a constant input contributes nothing on this stage's input side.
        IIRCoeffs(0).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9992071!, -0.99934536!, -2.0!, 1.0!)

        'IIR-Filter 25.00 Hz third-octave filter
        IIRCoeffs(1).StageCoefficients(0) = New FastCoefficients(6.992056E-08!, 1.997211!, -0.9975063!, 2.0!, 1.0!)
        IIRCoeffs(1).StageCoefficients(1) = New FastCoefficients(1.0!, 1.997461!, -0.99771005!, -1.9990141!, 1.0!)
        IIRCoeffs(1).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9986432!, -0.9989794!, -1.9999253!, 1.0!)
        IIRCoeffs(1).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9989568!, -0.99917597!, -2.0!, 1.0!)

        'IIR-Filter 31.50 Hz third-octave filter
        IIRCoeffs(2).StageCoefficients(0) = New FastCoefficients(1.10735186E-07!, 1.9963936!, -0.9968616!, 2.0!, 1.0!)
        ' Stage 0 of each band, on the line above, passes 2 and 1, so its input weights are gain ×
        ' (1, 2, 1). For an input alternating +1, −1, +1 these sum to gain × (1 − 2 + 1) = 0.
        IIRCoeffs(2).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9967233!, -0.9971179!, -1.9984375!, 1.0!)
        IIRCoeffs(2).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9981824!, -0.9987153!, -1.9998815!, 1.0!)
        IIRCoeffs(2).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9986154!, -0.9989627!, -2.0!, 1.0!)

        'IIR-Filter 40.00 Hz third-octave filter
        IIRCoeffs(3).StageCoefficients(0) = New FastCoefficients(1.7533985E-07!, 1.9953091!, -0.99605054!, 2.0!, 1.0!)
        ' For a constant input whose output has settled, stage 0's output equals its input-weight
        ' sum times the input, divided by 1 − UPV_A1 − UPV_A2. In band 3 that divisor is 1 −
        ' 1.9953091 + 0.99605054 = 0.00074144.
        IIRCoeffs(3).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9957477!, -0.99637294!, -1.997524!, 1.0!)
        IIRCoeffs(3).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9975386!, -0.99838287!, -1.9998121!, 1.0!)
        IIRCoeffs(3).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9981439!, -0.99869424!, -2.0!, 1.0!)

        'IIR-Filter 50.00 Hz third-octave filter
        IIRCoeffs(4).StageCoefficients(0) = New FastCoefficients(2.7756204E-07!, 1.9938562!, -0.9950306!, 2.0!, 1.0!)
        ' Band 4, stage 0: gain 2.7756204E-07 gives A0 2.7756204E-07, A1 5.5512408E-07 and A2
        ' 2.7756204E-07, with B1 −1.9938562 and B2 0.9950306.
        IIRCoeffs(4).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9944456!, -0.99543595!, -1.9960767!, 1.0!)
        IIRCoeffs(4).StageCoefficients(2) = New FastCoefficients(1.0!, 1.996627!, -0.9979646!, -1.9997022!, 1.0!)
        IIRCoeffs(4).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9974844!, -0.9983564!, -2.0!, 1.0!)

        'IIR-Filter 63.00 Hz third-octave filter
        IIRCoeffs(5).StageCoefficients(0) = New FastCoefficients(4.3928586E-07!, 1.9918879!, -0.99374795!, 2.0!, 1.0!)
        IIRCoeffs(5).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9926889!, -0.9942575!, -1.9937842!, 1.0!)
        IIRCoeffs(5).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9953189!, -0.9974384!, -1.9995282!, 1.0!)
        IIRCoeffs(5).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9965496!, -0.99793124!, -2.0!, 1.0!)

        'IIR-Filter 80 Hz third-octave filter
        IIRCoeffs(6).StageCoefficients(0) = New FastCoefficients(6.9505205E-07!, 1.9891903!, -0.9921356!, 2.0!, 1.0!)
        IIRCoeffs(6).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9902918!, -0.9927759!, -1.990154!, 1.0!)
        IIRCoeffs(6).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9934187!, -0.9967763!, -1.9992522!, 1.0!)
        IIRCoeffs(6).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9952072!, -0.99739623!, -2.0!, 1.0!)

        'IIR-Filter 100.00 Hz third-octave filter
        IIRCoeffs(7).StageCoefficients(0) = New FastCoefficients(1.0994195E-06!, 1.985447!, -0.99010956!, 2.0!, 1.0!)
        ' The stage-0 gains grow band by band, from 4.4146656E-08 in band 0 to 6.191116E-04 in
        ' band 20. Stages 1 to 3 stay at gain 1, so each cascade's overall scale sits entirely in
        ' its first stage.
        IIRCoeffs(7).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9869809!, -0.9909137!, -1.9844087!, 1.0!)
        IIRCoeffs(7).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9906253!, -0.99594355!, -1.9988151!, 1.0!)
        IIRCoeffs(7).StageCoefficients(3) = New FastCoefficients(1.0!, 1.993255!, -0.996723!, -2.0!, 1.0!)

        'IIR-Filter 125.00 Hz third-octave filter
        IIRCoeffs(8).StageCoefficients(0) = New FastCoefficients(1.7385776E-06!, 1.9801865!, -0.987565!, 2.0!, 1.0!)
        IIRCoeffs(8).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9823494!, -0.988574!, -1.9753236!, 1.0!)
        IIRCoeffs(8).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9864742!, -0.9948965!, -1.9981225!, 1.0!)
        IIRCoeffs(8).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9903829!, -0.99587595!, -2.0!, 1.0!)

        'IIR-Filter 160.00 Hz third-octave filter
        IIRCoeffs(9).StageCoefficients(0) = New FastCoefficients(2.748807E-06!, 1.9727!, -0.9843712!, 2.0!, 1.0!)
        ' Band 9, stage 1, traced through FastBiquad.Update: y = x − 1.9609755·x1 + x2 +
        ' 1.9757881·y1 − 0.98563594·y2.
        IIRCoeffs(9).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9757881!, -0.98563594!, -1.9609755!, 1.0!)
        IIRCoeffs(9).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9802462!, -0.99358034!, -1.9970254!, 1.0!)
        IIRCoeffs(9).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9861114!, -0.9948102!, -2.0!, 1.0!)

        'IIR-Filter 200.00 Hz third-octave filter
        IIRCoeffs(10).StageCoefficients(0) = New FastCoefficients(4.345949E-06!, 1.961916!, -0.9803658!, 2.0!, 1.0!)
        IIRCoeffs(10).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9663771!, -0.98194855!, -1.9383631!, 1.0!)
        IIRCoeffs(10).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9708253!, -0.9919269!, -1.9952883!, 1.0!)
        IIRCoeffs(10).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9796982!, -0.9934696!, -2.0!, 1.0!)

        'IIR-Filter 250.00 Hz third-octave filter
        IIRCoeffs(11).StageCoefficients(0) = New FastCoefficients(6.873078E-06!, 1.9462082!, -0.97534823!, 2.0!, 1.0!)
        IIRCoeffs(11).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9527223!, -0.9773244!, -1.9028454!, 1.0!)
        IIRCoeffs(11).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9564787!, -0.98985153!, -1.9925394!, 1.0!)
        IIRCoeffs(11).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9699912!, -0.99178326!, -2.0!, 1.0!)

        'IIR-Filter 315 Hz third-octave filter
        IIRCoeffs(12).StageCoefficients(0) = New FastCoefficients(1.0880945E-05!, 1.9230946!, -0.96906936!, 2.0!, 1.0!)
        IIRCoeffs(12).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9326955!, -0.97152895!, -1.8473264!, 1.0!)
        IIRCoeffs(12).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9345104!, -0.98724854!, -1.9881922!, 1.0!)
        IIRCoeffs(12).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9551958!, -0.98966134!, -2.0!, 1.0!)

        'IIR-Filter 400 Hz third-octave filter
        IIRCoeffs(13).StageCoefficients(0) = New FastCoefficients(1.7260194E-05!, 1.8888117!, -0.9612274!, 2.0!, 1.0!)
        IIRCoeffs(13).StageCoefficients(1) = New FastCoefficients(1.0!, 1.9030669!, -0.96427405!, -1.7612585!, 1.0!)
        IIRCoeffs(13).StageCoefficients(2) = New FastCoefficients(1.0!, 1.9007586!, -0.98398954!, -1.981328!, 1.0!)
        IIRCoeffs(13).StageCoefficients(3) = New FastCoefficients(1.0!, 1.9325324!, -0.98699135!, -2.0!, 1.0!)

        'IIR-Filter 500 Hz third-octave filter
        IIRCoeffs(14).StageCoefficients(0) = New FastCoefficients(2.7480997E-05!, 1.8376626!, -0.95145655!, 2.0!, 1.0!)
        IIRCoeffs(14).StageCoefficients(1) = New FastCoefficients(1.0!, 1.8589337!, -0.9552034!, -1.6295184!, 1.0!)
        IIRCoeffs(14).StageCoefficients(2) = New FastCoefficients(1.0!, 1.848828!, -0.9799187!, -1.9705148!, 1.0!)
        IIRCoeffs(14).StageCoefficients(3) = New FastCoefficients(1.0!, 1.8977014!, -0.9836304!, -2.0!, 1.0!)

        'IIR-Filter 630 Hz third-octave filter
        IIRCoeffs(15).StageCoefficients(0) = New FastCoefficients(4.40396E-05!, 1.7610871!, -0.9393165!, 2.0!, 1.0!)
        IIRCoeffs(15).StageCoefficients(1) = New FastCoefficients(1.0!, 1.7928938!, -0.94387394!, -1.4317309!, 1.0!)
        IIRCoeffs(15).StageCoefficients(2) = New FastCoefficients(1.0!, 1.7689813!, -0.97485!, -1.9535378!, 1.0!)
        IIRCoeffs(15).StageCoefficients(3) = New FastCoefficients(1.0!, 1.8440818!, -0.9793945!, -2.0!, 1.0!)

        'IIR-Filter 800 Hz third-octave filter
        IIRCoeffs(16).StageCoefficients(0) = New FastCoefficients(7.132204E-05!, 1.6464875!, -0.9242941!, 2.0!, 1.0!)
        IIRCoeffs(16).StageCoefficients(1) = New FastCoefficients(1.0!, 1.6939638!, -0.9297407!, -1.1435363!, 1.0!)
        IIRCoeffs(16).StageCoefficients(2) = New FastCoefficients(1.0!, 1.6467229!, -0.9685713!, -1.9270371!, 1.0!)
        IIRCoeffs(16).StageCoefficients(3) = New FastCoefficients(1.0!, 1.7616289!, -0.97404575!, -2.0!, 1.0!)

        'IIR-Filter 1000 Hz third-octave filter
        IIRCoeffs(17).StageCoefficients(0) = New FastCoefficients(0.00011738496!, 1.4758589!, -0.90580636!, 2.0!, 1.0!)
        IIRCoeffs(17).StageCoefficients(1) = New FastCoefficients(1.0!, 1.5462309!, -0.91212577!, -0.7420717!, 1.0!)
        IIRCoeffs(17).StageCoefficients(2) = New FastCoefficients(1.0!, 1.4611603!, -0.96085584!, -1.886053!, 1.0!)
        IIRCoeffs(17).StageCoefficients(3) = New FastCoefficients(1.0!, 1.6353954!, -0.96726817!, -2.0!, 1.0!)

        'IIR-Filter 1250 Hz third-octave filter
        IIRCoeffs(18).StageCoefficients(0) = New FastCoefficients(0.00019772685!, 1.2248467!, -0.88322777!, 2.0!, 1.0!)
        IIRCoeffs(18).StageCoefficients(1) = New FastCoefficients(1.0!, 1.3276603!, -0.8901743!, -0.21870938!, 1.0!)
        IIRCoeffs(18).StageCoefficients(2) = New FastCoefficients(1.0!, 1.1839467!, -0.95149773!, -1.8236407!, 1.0!)
        IIRCoeffs(18).StageCoefficients(3) = New FastCoefficients(1.0!, 1.4439274!, -0.9586251!, -2.0!, 1.0!)

        'IIR-Filter 1600 Hz third-octave filter
        IIRCoeffs(19).StageCoefficients(0) = New FastCoefficients(0.00034345873!, 0.8638358!, -0.85596573!, 2.0!, 1.0!)
        ' Stage 1's fourth argument is negative in bands 0 to 18, ending at −0.21870938. It turns
        ' positive here at 0.4011283, and reaches 1.0406977 in band 20, so A1 of stage 1 is
        ' positive only in the last two bands.
        IIRCoeffs(19).StageCoefficients(1) = New FastCoefficients(1.0!, 1.0102392!, -0.8627736!, 0.4011283!, 1.0!)
        IIRCoeffs(19).StageCoefficients(2) = New FastCoefficients(1.0!, 0.7809479!, -0.9404018!, -1.7310711!, 1.0!)
        IIRCoeffs(19).StageCoefficients(3) = New FastCoefficients(1.0!, 1.1583968!, -0.947475!, -2.0!, 1.0!)

        'IIR-Filter 2000 Hz third-octave filter
        IIRCoeffs(20).StageCoefficients(0) = New FastCoefficients(0.0006191116!, 0.3648808!, -0.82365596!, 2.0!, 1.0!)
        IIRCoeffs(20).StageCoefficients(1) = New FastCoefficients(1.0!, 0.5644871!, -0.82836705!, 1.0406977!, 1.0!)
        IIRCoeffs(20).StageCoefficients(2) = New FastCoefficients(1.0!, 0.22174458!, -0.92781293!, -1.6001252!, 1.0!)
        IIRCoeffs(20).StageCoefficients(3) = New FastCoefficients(1.0!, 0.7449677!, -0.93277305!, -2.0!, 1.0!)

        ' Filters built from the same entry share its FastCoefficients objects, so setting A0 or
        ' another field on one object changes every such filter. Each FastBiquad still keeps its
        ' own sample history.
        Return IIRCoeffs

    End Function

End Class
