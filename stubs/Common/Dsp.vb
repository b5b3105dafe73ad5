' Signal helpers shared by the stand-ins in stubs/ (analyzer and wavfilter.exe): WAV files, FFT
' filtering with a frequency response, resampling, and frequency-response lists.
Imports System.Globalization
Imports System.IO

Public Module Dsp

    Public ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>
    ''' Turns a path as the program writes it into one of this machine: "\" becomes the directory
    ''' separator, and a drive letter "X:" becomes DriveRoot(X).
    ''' </summary>
    Public Function LocalPath(ByVal FileName As String, ByVal DriveRoot As Func(Of Char, String)) As String
        If FileName.Length >= 2 AndAlso FileName(1) = ":"c AndAlso Char.IsLetter(FileName(0)) AndAlso Path.DirectorySeparatorChar = "/"c Then
            FileName = DriveRoot(Char.ToUpper(FileName(0))) & "/" & FileName.Substring(2)
        End If
        Return FileName.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' Reads a PCM (16, 24 or 32 bit) or 32-bit float WAV file as one channel scaled to full
    ''' scale 1; a file with more channels gives its first channel.
    ''' </summary>
    Public Function ReadWav(ByVal FileName As String, ByRef Rate As Integer) As Double()
        Using Reader As New BinaryReader(File.OpenRead(FileName))
            If New String(Reader.ReadChars(4)) <> "RIFF" Then Throw New InvalidDataException("not a RIFF file")
            Reader.ReadInt32()
            If New String(Reader.ReadChars(4)) <> "WAVE" Then Throw New InvalidDataException("not a WAVE file")
            Dim Format, Channels, Bits As Integer
            Do
                Dim Id As String = New String(Reader.ReadChars(4))
                Dim Size As Integer = Reader.ReadInt32()
                If Id = "fmt " Then
                    Format = Reader.ReadInt16()
                    Channels = Reader.ReadInt16()
                    Rate = Reader.ReadInt32()
                    Reader.ReadInt32()
                    Reader.ReadInt16()
                    Bits = Reader.ReadInt16()
                    Reader.ReadBytes(Size - 16)
                ElseIf Id = "data" Then
                    Dim Frame As Integer = Channels * Bits \ 8
                    Dim Count As Integer = CInt(Math.Min(Size, Reader.BaseStream.Length - Reader.BaseStream.Position)) \ Frame
                    Dim Samples(Count - 1) As Double
                    For Index As Integer = 0 To Count - 1
                        Dim Raw() As Byte = Reader.ReadBytes(Frame)
                        ' 8-bit PCM matches none of these cases, so each of its samples stays 0
                        ' instead of being read as the unsigned bytes the WAV format uses at that
                        ' depth.
                        Select Case Bits
                            Case 16 : Samples(Index) = BitConverter.ToInt16(Raw, 0) / 32768.0
                            Case 24 : Samples(Index) = ((CInt(Raw(0)) << 8 Or CInt(Raw(1)) << 16 Or CInt(Raw(2)) << 24) >> 8) / 8388608.0
                            Case 32
                                ' Only format code 3 is taken as float here. A 32-bit float file
                                ' whose fmt chunk carries the extensible format code is read as
                                ' integers instead.
                                If Format = 3 Then
                                    Samples(Index) = BitConverter.ToSingle(Raw, 0)
                                Else
                                    Samples(Index) = BitConverter.ToInt32(Raw, 0) / 2147483648.0
                                End If
                        End Select
                    Next
                    Return Samples
                Else
                    Reader.ReadBytes(Size + (Size And 1))
                End If
            Loop
        End Using
    End Function

    ''' <summary>
    ''' Writes a mono PCM WAV file of 16 or 32 bits; samples beyond full scale are clipped.
    ''' </summary>
    Public Sub WriteWav(ByVal FileName As String, ByVal Samples() As Double, ByVal Rate As Integer, ByVal Bits As Integer)
        Using Writer As New BinaryWriter(File.Create(FileName))
            Dim Bytes As Integer = Bits \ 8
            Writer.Write("RIFF".ToCharArray)
            Writer.Write(36 + Samples.Length * Bytes)
            Writer.Write("WAVEfmt ".ToCharArray)
            Writer.Write(16)
            Writer.Write(CShort(1))
            Writer.Write(CShort(1))
            Writer.Write(Rate)
            Writer.Write(Rate * Bytes)
            Writer.Write(CShort(Bytes))
            Writer.Write(CShort(Bits))
            Writer.Write("data".ToCharArray)
            Writer.Write(Samples.Length * Bytes)
            For Each Sample As Double In Samples
                Dim Clipped As Double = Math.Max(-1.0, Math.Min(Sample, 1.0 - 1.0 / 32768.0))
                If Bits = 16 Then
                    Writer.Write(CShort(Math.Round(Clipped * 32767.0)))
                Else
                    Writer.Write(CInt(Math.Round(Clipped * 2147483647.0)))
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' In-place radix-2 FFT; the length must be a power of two. Inverse includes the 1/N factor.
    ''' </summary>
    Public Sub Fft(ByVal Re() As Double, ByVal Im() As Double, ByVal Inverse As Boolean)
        Dim N As Integer = Re.Length
        Dim J As Integer = 0
        For I As Integer = 0 To N - 2
            If I < J Then
                Dim T As Double = Re(I) : Re(I) = Re(J) : Re(J) = T
                T = Im(I) : Im(I) = Im(J) : Im(J) = T
            End If
            Dim M As Integer = N >> 1
            Do While M >= 1 AndAlso (J And M) <> 0
                J = J Xor M
                M >>= 1
            Loop
            J = J Or M
        Next
        Dim Size As Integer = 2
        Do While Size <= N
            Dim Angle As Double = If(Inverse, 2, -2) * Math.PI / Size
            Dim WRe As Double = Math.Cos(Angle), WIm As Double = Math.Sin(Angle)
            For Start As Integer = 0 To N - 1 Step Size
                Dim URe As Double = 1, UIm As Double = 0
                For K As Integer = 0 To Size \ 2 - 1
                    Dim A As Integer = Start + K, B As Integer = Start + K + Size \ 2
                    Dim TRe As Double = Re(B) * URe - Im(B) * UIm
                    Dim TIm As Double = Re(B) * UIm + Im(B) * URe
                    Re(B) = Re(A) - TRe : Im(B) = Im(A) - TIm
                    Re(A) += TRe : Im(A) += TIm
                    Dim NextRe As Double = URe * WRe - UIm * WIm
                    UIm = URe * WIm + UIm * WRe
                    URe = NextRe
                Next
            Next
            Size <<= 1
        Loop
        If Inverse Then
            For I As Integer = 0 To N - 1
                Re(I) /= N : Im(I) /= N
            Next
        End If
    End Sub

    Public Function PowerOfTwo(ByVal Length As Integer) As Integer
        Dim N As Integer = 1
        Do While N < Length
            N <<= 1
        Loop
        Return N
    End Function

    ''' <summary>
    ''' Filters Samples with the linear gain Gain(frequency in Hz), without phase shift.
    ''' </summary>
    Public Function Filter(ByVal Samples() As Double, ByVal Rate As Integer, ByVal Gain As Func(Of Double, Double)) As Double()
        Dim N As Integer = PowerOfTwo(Samples.Length * 2)
        Dim Re(N - 1), Im(N - 1) As Double
        Array.Copy(Samples, Re, Samples.Length)
        Fft(Re, Im, False)
        For K As Integer = 0 To N \ 2
            Dim G As Double = Gain(K * CDbl(Rate) / N)
            Re(K) *= G : Im(K) *= G
            If K > 0 And K < N \ 2 Then
                Re(N - K) *= G : Im(N - K) *= G
            End If
        Next
        Fft(Re, Im, True)
        Dim Result(Samples.Length - 1) As Double
        Array.Copy(Re, Result, Samples.Length)
        Return Result
    End Function

    ''' <summary>
    ''' Linear-interpolation resampling.
    ''' </summary>
    Public Function Resample(ByVal Samples() As Double, ByVal FromRate As Integer, ByVal ToRate As Integer) As Double()
        If FromRate = ToRate OrElse Samples.Length = 0 Then Return Samples
        Dim Count As Integer = CInt(Math.Round(Samples.LongLength * CDbl(ToRate) / FromRate))
        Dim Result(Count - 1) As Double
        For Index As Integer = 0 To Count - 1
            Dim Position As Double = Index * CDbl(FromRate) / ToRate
            Dim Left As Integer = CInt(Math.Floor(Position))
            Dim Fraction As Double = Position - Left
            Dim Right As Integer = Math.Min(Left + 1, Samples.Length - 1)
            Result(Index) = Samples(Math.Min(Left, Samples.Length - 1)) * (1 - Fraction) + Samples(Right) * Fraction
        Next
        Return Result
    End Function

    Public Function Rms(ByVal Samples() As Double) As Double
        If Samples.Length = 0 Then Return 0
        Dim Sum As Double = 0
        For Each Sample As Double In Samples
            Sum += Sample * Sample
        Next
        Return Math.Sqrt(Sum / Samples.Length)
    End Function

End Module

''' <summary>
''' A frequency response: points of frequency (Hz) and level (dB), interpolated over log frequency
''' and held constant beyond its ends. Written as "f:dB,f:dB,..." in settings files, and as lines
''' "frequency TAB dB" in response files (lines that do not hold two numbers are skipped).
''' </summary>
Public Class Response

    Public ReadOnly Frequencies As New List(Of Double)
    Public ReadOnly Levels As New List(Of Double)

    Public Shared Function Parse(ByVal Text As String) As Response
        Dim Result As New Response
        For Each Point As String In Text.Split(","c)
            Dim Parts() As String = Point.Split(":"c)
            If Parts.Length = 2 Then Result.Add(Double.Parse(Parts(0), Invariant), Double.Parse(Parts(1), Invariant))
        Next
        Return Result
    End Function

    Public Shared Function Load(ByVal FileName As String) As Response
        Dim Result As New Response
        For Each Line As String In File.ReadAllLines(FileName)
            Dim Parts() As String = Line.Split(New Char() {ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim F, L As Double
            If Parts.Length >= 2 AndAlso Double.TryParse(Parts(0), NumberStyles.Float, Invariant, F) AndAlso
               Double.TryParse(Parts(1), NumberStyles.Float, Invariant, L) Then Result.Add(F, L)
        Next
        Return Result
    End Function

    Public Sub Save(ByVal FileName As String)
        Using Writer As New StreamWriter(FileName)
            For Index As Integer = 0 To Frequencies.Count - 1
                Writer.WriteLine(Frequencies(Index).ToString("0.###", Invariant) & ControlChars.Tab & Levels(Index).ToString("0.###", Invariant))
            Next
        End Using
    End Sub

    Public Sub Add(ByVal Frequency As Double, ByVal Level As Double)
        Frequencies.Add(Frequency)
        Levels.Add(Level)
    End Sub

    Public Function LevelAt(ByVal Frequency As Double) As Double
        If Frequencies.Count = 0 Then Return 0
        If Frequency <= Frequencies(0) Then Return Levels(0)
        For Index As Integer = 1 To Frequencies.Count - 1
            If Frequency <= Frequencies(Index) Then
                Dim T As Double = Math.Log(Frequency / Frequencies(Index - 1)) / Math.Log(Frequencies(Index) / Frequencies(Index - 1))
                Return Levels(Index - 1) + T * (Levels(Index) - Levels(Index - 1))
            End If
        Next
        Return Levels(Levels.Count - 1)
    End Function

    Public Function GainAt(ByVal Frequency As Double) As Double
        Return 10 ^ (LevelAt(Frequency) / 20)
    End Function

End Class
