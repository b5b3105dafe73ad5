' Stand-in for wavfilter.exe, the outside program that equalizes a speech file for the artificial
' mouth. Usage: wavfilter "<in.wav>" "<out.wav>" "<equalization>" -b <bits> -f <taps>
' It reads the equalization file that the analyzer stores (lines "frequency TAB dB"), builds a
' linear-phase FIR filter of the given number of taps from that response (frequency sampling,
' Hann window), filters the input with it (the filter's delay removed, so the output lines up with
' the input), lowers the result when its peak would exceed full scale, and writes the output with
' the same length and rate and the given bits. SCALE.TXT in the current folder receives the
' linear factor that undoes that lowering ("." decimal point). An input named without an extension
' is the .wav file of that name.
Imports System.IO

Module WavFilter

    Function Main(ByVal Args() As String) As Integer
        Dim Files As New List(Of String)
        Dim Bits As Integer = 16, Taps As Integer = 1024
        For Index As Integer = 0 To Args.Length - 1
            Select Case Args(Index)
                Case "-b" : Index += 1 : Bits = CInt(Args(Index))
                Case "-f" : Index += 1 : Taps = CInt(Args(Index))
                Case Else : Files.Add(Args(Index))
            End Select
        Next
        If Files.Count <> 3 Then
            Console.Error.WriteLine("usage: wavfilter <in.wav> <out.wav> <equalization> -b <bits> -f <taps>")
            Return 2
        End If
        Try
            Dim Rate As Integer
            If Path.GetExtension(Files(0)) = String.Empty Then Files(0) &= ".wav"
            Dim Input() As Double = ReadWav(Files(0), Rate)
            Dim Equalization As Response = Response.Load(Files(2))

            ' Frequency sampling of the response, then a Hann-windowed, centred impulse response.
            Dim Re(Taps - 1), Im(Taps - 1) As Double
            For K As Integer = 0 To Taps \ 2
                Re(K) = Equalization.GainAt(K * CDbl(Rate) / Taps)
                If K > 0 Then Re(Taps - K) = Re(K)
            Next
            Fft(Re, Im, True)
            Dim Kernel(Taps - 1) As Double
            For N As Integer = 0 To Taps - 1
                Kernel(N) = Re((N + Taps \ 2) Mod Taps) * 0.5 * (1 - Math.Cos(2 * Math.PI * N / Taps))
            Next

            Dim Size As Integer = PowerOfTwo(Input.Length + Taps)
            Dim SignalRe(Size - 1), SignalIm(Size - 1), KernelRe(Size - 1), KernelIm(Size - 1) As Double
            Array.Copy(Input, SignalRe, Input.Length)
            Array.Copy(Kernel, KernelRe, Taps)
            Fft(SignalRe, SignalIm, False)
            Fft(KernelRe, KernelIm, False)
            For K As Integer = 0 To Size - 1
                Dim Product As Double = SignalRe(K) * KernelRe(K) - SignalIm(K) * KernelIm(K)
                SignalIm(K) = SignalRe(K) * KernelIm(K) + SignalIm(K) * KernelRe(K)
                SignalRe(K) = Product
            Next
            Fft(SignalRe, SignalIm, True)
            Dim Output(Input.Length - 1) As Double
            Array.Copy(SignalRe, Taps \ 2, Output, 0, Input.Length)

            Dim Peak As Double = Output.Select(AddressOf Math.Abs).DefaultIfEmpty(0).Max
            Dim Scale As Double = If(Peak > 0.99, 0.99 / Peak, 1.0)
            WriteWav(Files(1), Output.Select(Function(S) S * Scale).ToArray, Rate, Bits)
            File.WriteAllText("SCALE.TXT", (1 / Scale).ToString("0.######", Invariant) & Environment.NewLine)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("wavfilter: " & ex.Message)
            Return 1
        End Try
    End Function

End Module
