Imports System.IO
''' <summary>
''' Class for handling wave files.  This a heavily modified version of a class written a long long time ago.
''' Any wave file being pedantic, but it can handle 16, 24 or 32 bit PCM audio.  This is most definately 
''' not a general purpose wav file handler for all wav audio formats!!!!
''' </summary>
''' <remarks>Direct copied from the TestSequencor.</remarks>
Public Class WaveFile

#Region "Public function to construct samples from the read of the data page as it is represented in a structure"
    ''' <summary>
    ''' Returns a filled StereoSample by value, so later changes to the result do not affect the
    ''' arguments.
    ''' </summary>
    Public Shared Function MakeStereoSample(ByVal LeftChannel As Double, ByVal RightChannel As Double) As StereoSample
        Dim tmpSampleData As StereoSample
        tmpSampleData.LeftChannel = LeftChannel
        tmpSampleData.RightChannel = RightChannel
        Return tmpSampleData
    End Function

    ''' <summary>
    ''' Returns a filled StereoSample16Bit by value, holding the raw 16-bit values with no scaling.
    ''' </summary>
    Public Shared Function MakeStereoSample16Bit(ByVal LeftChannel As Int16, ByVal RightChannel As Int16) As StereoSample16Bit
        Dim tmpSampleData As StereoSample16Bit
        tmpSampleData.LeftChannel = LeftChannel
        tmpSampleData.RightChannel = RightChannel
        Return tmpSampleData
    End Function
#End Region

#Region "Enum to hold format tag value"
    ''' <summary>
    ''' Format tag in header information, as character representation of it.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum formatTagString As Integer
        ''' <summary>
        ''' Numeric values follow the wave format tag codes; of these, the writer only ever writes
        ''' PCM = 1.
        ''' </summary>
        Unknown = 0
        PCM = 1
        ADPCM = 2
        IEEEfloat = 3
        VSELP = 4
        IbmCVSD = 5
        aLaw = 6
        uLaw = 7
        DTS = 8
        DRM = 9
        OkiADPCM = 10
        ImaADPCM = 11
        MediaspaceADPCM = 12
        SierraADPCM = 13
        G723ADPcm = 14
        DIGISTD = 15
        DIGIFIX = 16
        DolbyAC2 = 30
        GSM610 = 31
        RockwellADPCM = 59
        RockwellDIGITALK = 60
        G721ADPCM = 40
        G728CELP = 41
        MPEG = 50
        RT24 = 52
        PAC = 53
        MP3 = 55
        G726ADPCM = 64
        G722ADPCM = 65
        IBMuLaw = 101
        IBMaLaw = 102
        IbmADPCM = 103
        Development = &HFFFF
    End Enum
#End Region

#Region "Format of wav header."
    ''' <summary>
    ''' Structure for holding the information that might be contained inbetween the header and the first data chunk.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure ExtraInfo
        Public FileSize As Integer
        Public TagLocation As Integer
        Public IsTagPresent As Boolean
    End Structure

    ''' <summary>
    ''' Structure for holding the information from the wave header data.  This is not meant to be 
    ''' an all inclusive wave file reader, its just meets the needs of this class, which is why
    ''' it may appear to have a few limitations with respect to what it can handle.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure HeaderData
        Public FormatStructure As String
        ''' <summary>
        ''' FileSize counts the whole file, which is the RIFF size field plus the 8 bytes of the
        ''' "RIFF" id and the size itself.
        ''' </summary>
        Public FileSize As Integer
        ''' <summary>
        ''' FileSizeNoHeader is the raw RIFF size field. WriteHeader writes it back unchanged, so it
        ''' must be set before StartFile.
        ''' </summary>
        Public FileSizeNoHeader As Integer
        Public RiffType As String
        Public FmtChunk As String
        Public FmtChunkSize As Integer
        Public FormatTag As Integer
        Public FormatTagString As String
        Public Channels As Int16
        Public SamplesPerSecond As Integer
        Public BytesPerSecond As Integer
        ''' <summary>
        ''' Bytes per frame across all channels, for example 2 bytes times 2 channels gives 4 for
        ''' 16-bit stereo.
        ''' </summary>
        Public BlockAlignment As Integer
        Public BitsPerSample As Integer
        Public DurationInSeconds As Double
        Public DurationInSecondsOK As Double
        Public ExtensionSize As Int16
        Public ValidBits As Int16
        Public ChannelMask As Integer
    End Structure
#End Region

#Region "Audio sample structures."
    ''' <summary>
    ''' Sample structure for stereo samples in .wav files.  This structure doesn't track which channel is which,
    ''' because that is set once, depending on what order the left channel and right channel information was 
    ''' reset into the class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure StereoSample
        Public LeftChannel As Double
        Public RightChannel As Double
    End Structure

    ''' <summary>
    ''' Sample structure for stereo samples in .wav files.  This structure doesn't track which channel is which,
    ''' because that is set once, depending on what order the left channel and right channel information was 
    ''' reset into the class.  This is for the case where the wave file samples are stored as 16 bit integer
    ''' values, or the user just wants to get what is stored in the file without large scale change.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure StereoSample16Bit
        Public LeftChannel As Int16
        Public RightChannel As Int16
    End Structure
#End Region

End Class

''' <summary>
''' Class to make reading wave files with this easier.
''' </summary>
''' <remarks>Copied from the TestSequencer wave file reader class.</remarks>
Public Class WaveFileReader
#Region "Members for the class."
    Private _FileToRead As String
    Private fs As FileStream
    Private br As BinaryReader
    Private bw As BinaryWriter
    Private _Header As WaveFile.HeaderData
    Private _ExtraData As WaveFile.ExtraInfo
    ''' <summary>
    ''' Absolute stream offset just past the last byte of the data chunk.
    ''' </summary>
    Private ChunkEnd As Long
    Private SampleCount As Long
    ''' <summary>
    ''' Full-scale divisors for signed samples. With 2^15 = 32768, a 16-bit value of -32768 maps to
    ''' -1.0 and 32767 maps to about 0.99997.
    ''' </summary>
    Private Fs16 As Double = 2 ^ 15
    Private Fs24 As Double = 2 ^ 23
    Private Fs32 As Double = 2 ^ 31
#End Region

#Region "Private (Overall control type stuff) functions."

    ''' <summary>
    ''' Rountine to read the 44 byte header from the wave file that should be open.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadHeader()
        Dim tmpData1(30) As Byte 'Store the header here.
        Dim fmtTagCode As Byte = 0
        Dim dwordNo As Integer = 0
        Dim wordNo As Int16 = 0
        Dim referenceString As String = Nothing
        'First do checks to make sure that everything is where it should be and that
        'trivial violations are done.
        'RIFF descriptor
        referenceString = New String(br.ReadChars(4))
        _Header.FormatStructure = referenceString
        If referenceString <> "RIFF" Then
            Throw New Exception("File is not a valid wave file")
        Else
            If fs.Length < 4 Then
                Throw New Exception("Unexpected end of file")
            End If
        End If
        'FileSize
        fs.Position = 4
        ' Every field below is read at its fixed byte offset in the canonical header layout. Each
        ' length check comes before the seek to that offset.
        dwordNo = br.ReadInt32
        ' The RIFF size excludes its own 8-byte id and size, so a stored 1,764,036 gives a
        ' FileSize of 1,764,044.
        _Header.FileSize = dwordNo + 8
        _Header.FileSizeNoHeader = dwordNo
        'Riff Type
        If fs.Length < 8 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 8
        referenceString = New String(br.ReadChars(4))
        If referenceString <> "WAVE" Then
            Throw New Exception("File is not a valid wave file")
        End If
        _Header.RiffType = referenceString
        'fmt chunk descriptor
        If fs.Length < 12 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 12
        referenceString = New String(br.ReadChars(4))
        _Header.FmtChunk = referenceString
        ' Only the first three characters are compared, so "fmt " with a trailing space is
        ' accepted.
        If Not referenceString.StartsWith("fmt") Then 'Potentially could be fmt_ where _ is the 5th position.
            Throw New Exception("File is not a valid wave file")
        End If
        'fmt chunk size
        If fs.Length < 16 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 16
        dwordNo = br.ReadInt32
        _Header.FmtChunkSize = dwordNo
        'fmt tag picks up the format information (is it compressed?)
        If fs.Length < 20 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 20
        wordNo = br.ReadInt16
        _Header.FormatTag = wordNo
        ' This holds the tag number as text, for example "1", not the enum member name.
        _Header.FormatTagString = wordNo.ToString
        'This part reads in the channel information.  For a wav file that is compressed and interleaved
        'the channels number will need to be appropriately reduced for the "true" number of channels (it
        'will be found by dividing by the number of channels that the information has been interleaved 
        'into.
        If fs.Length < 22 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 22
        wordNo = br.ReadInt16
        _Header.Channels = wordNo
        'SamplesPerSecond
        If fs.Length < 24 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 24
        dwordNo = br.ReadInt32
        _Header.SamplesPerSecond = dwordNo
        'BytesPerSecond
        If fs.Length < 28 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 28
        dwordNo = br.ReadInt32
        _Header.BytesPerSecond = dwordNo
        'BlockAlignment
        If fs.Length < 32 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 32
        wordNo = br.ReadInt16
        _Header.BlockAlignment = wordNo
        'BitsPerSample
        If fs.Length < 34 Then
            Throw New Exception("Unexpected end of file")
        End If
        fs.Position = 34
        wordNo = br.ReadInt16
        _Header.BitsPerSample = wordNo
        'Now that this is all done with, calculate the length of the file, but remeber
        'that if it is compressed then the number of channels is "true" channel #.
        ' This first estimate counts the whole file; the data chunk's size replaces it once found.
        _Header.DurationInSeconds = 8 * _Header.FileSize / (_Header.SamplesPerSecond * _Header.BitsPerSample * _Header.Channels)
        'If this is more than 16 bytes the we have an extended header or more stuff in it.
        If _Header.FmtChunkSize > 16 Then
            'Check the extension size.
            If fs.Length < 36 Then
                Throw New Exception("Unexpected end of file")
            End If
            fs.Position = 36
            wordNo = br.ReadInt16
            _Header.ExtensionSize = wordNo
            ' Only a 40-byte fmt chunk reads the valid bits and channel mask. For an 18-byte chunk
            ' the stream is left at 38, which is 20 + 18, the start of the next chunk.
            If _Header.FmtChunkSize = 40 Then
                If fs.Length < 38 Then
                    Throw New Exception("Unexpected end of file")
                End If
                fs.Position = 38
                wordNo = br.ReadInt16
                _Header.ValidBits = wordNo
                If fs.Length < 40 Then
                    Throw New Exception("Unexpected end of file")
                End If
                fs.Position = 40
                dwordNo = br.ReadInt32
                _Header.ChannelMask = dwordNo
                'Do not read any of the subformat information yet.  Just pass over that
                If fs.Length < 44 Then
                    Throw New Exception("Unexpected end of file")
                End If
                ' The fmt body starts at byte 20, so this skips the subformat and lands on the
                ' next chunk header. For a 40-byte chunk that is offset 60.
                fs.Position = 20 + _Header.FmtChunkSize
            End If
        End If
        'Clear the data holders
        fmtTagCode = 0
        dwordNo = 0
        wordNo = 0
        referenceString = Nothing
    End Sub

    ''' <summary>
    ''' Assume that the file is positioned to the start of a chunk of data.  Read this into a chunk.
    ''' If it is not the data then just advance the file pointer to the start of the next status area.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function OpenNextDataChunk() As Boolean
        Dim ChunkLength As Integer
        Dim referenceString As String = Nothing
        Dim dataChunkFound As Boolean = False
        ' The caller must leave the stream at a chunk boundary. Each call reads the 4-character id
        ' and the 4-byte length, then either marks the data chunk or skips past the body.
        referenceString = New String(br.ReadChars(4))
        ChunkLength = br.ReadInt32
        If referenceString = "data" Then
            ' The stream is left at the first sample byte, which is where GetMonoSample and
            ' GetStereoSample begin reading.
            ChunkEnd = fs.Position + ChunkLength
            _Header.DurationInSeconds = 8 * ChunkLength / (_Header.SamplesPerSecond * _Header.BitsPerSample * _Header.Channels)
            dataChunkFound = True
        Else
            'Not the data chunk, so move on.
            'But first check the file length.
            If fs.Length < fs.Position + ChunkLength Then
                Throw New Exception("Unexpected end of file")
            End If
            ' A chunk of odd length is followed by a pad byte.
            fs.Position += ChunkLength + (ChunkLength And 1)
        End If
        Return dataChunkFound
    End Function

#End Region

#Region "Public function to set and open waveData for reading."

    ''' <summary>
    ''' Open a file and make this the active file.
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <remarks></remarks>
    Public Sub OpenFile(ByVal FileName As String)
        Dim dataChunkFound As Boolean
        'Make sure that the wav file exists
        If Not File.Exists(FileName) Then
            ' A missing file shows the message and throws, so the caller does not go on to read.
            System.Windows.Forms.MessageBox.Show("Wave file '" & FileName & "' not found!", "Wav File Reader", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Throw New FileNotFoundException("Wave file '" & FileName & "' not found!", FileName)
        End If
        ' Opened for reading only, so a read-only file opens as it is.
        fs = New FileStream(FileName, FileMode.Open, FileAccess.Read)
        br = New BinaryReader(fs)
        fs.Position = 0
        Try
            ReadHeader()
        Catch
            fs.Close()
            Throw
        End Try
        ' This is an estimate from the header duration, not a count of frames in the data chunk.
        SampleCount = CInt(Math.Round(_Header.SamplesPerSecond * _Header.DurationInSeconds))
        'Now that the header has been read, look for the data chunk.
        Do
            dataChunkFound = OpenNextDataChunk()
        Loop Until dataChunkFound
    End Sub

    ''' <summary>
    ''' Closes and releases the currently open file.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseFile()
        ' The BinaryReader is dropped without being closed; closing the FileStream releases the
        ' handle.
        fs.Close()
        br = Nothing
        fs = Nothing
    End Sub

#End Region

#Region "Exposed members for the wave file."

    ''' <summary>
    ''' Header data for the wave file.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Header() As WaveFile.HeaderData
        Get
            Return _Header
        End Get
    End Property

    ''' <summary>
    ''' Get the actual length of the wav file in seconds.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Length() As Double
        Get
            Return _Header.DurationInSeconds
        End Get
    End Property

    ''' <summary>
    ''' The extra data in the wav file header.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ExtraData() As WaveFile.ExtraInfo
        Get
            Return _ExtraData
        End Get
    End Property

    ''' <summary>
    ''' Flag if the file contains stereo data or not.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsStereo() As Boolean
        Get
            ' Any channel count other than 2, including 0, reports false.
            Return (_Header.Channels = 2)
        End Get
    End Property

    ''' <summary>
    ''' Flag if the file contains mono data or not.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsMono() As Boolean
        Get
            Return (_Header.Channels = 1)
        End Get
    End Property

    ''' <summary>
    ''' Read a scaled value for a mono wave file sample.  If this file has more
    ''' than one channel reads one channel's worth from the data page (hence use
    ''' of the function SkipSamples.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetMonoSample() As Double
        ' Each call reads one channel's sample for the header bit depth. Any depth other than 16,
        ' 24 or 32 returns 0.0 and leaves the stream where it was.
        Dim sampleData As Double
        Dim Sample24 As Integer
        Select Case _Header.BitsPerSample
            Case 32
                sampleData = CDbl(br.ReadInt32) / Fs32
            Case 24
                ' The three bytes are little-endian, so the low byte comes first.
                Sample24 = CInt(br.ReadByte)
                Sample24 = Sample24 + 256 * br.ReadByte
                Sample24 = Sample24 + 65536 * br.ReadByte
                ' This sign-extends bit 23. For example, bytes 00 00 80 give 0x800000, which
                ' becomes -8,388,608 and scales to -1.0, and bytes FF FF FF give -1.
                If (Sample24 And &H800000) > 0 Then
                    Sample24 = (Sample24 And &H7FFFFF) - &H800000
                End If
                sampleData = CDbl(Sample24) / Fs24
            Case 16
                sampleData = CDbl(br.ReadInt16) / Fs16
        End Select
        Return sampleData
    End Function

    ''' <summary>
    ''' Get the left channel/ right channel sample values as doubles, taken to be 
    ''' between -1.0 to + 0.999999 or 1.0.  If you want the actual underlying values
    ''' from the wave file as 16, 24, 32 etc these will need to be scaled.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetStereoSample() As WaveFile.StereoSample
        ' The left value is read first, then the right, matching the interleaved frame order in
        ' the data chunk.
        Dim tempSample As WaveFile.StereoSample
        Dim Sample24 As Integer
        Select Case _Header.BitsPerSample
            Case 32
                tempSample.LeftChannel = CDbl(br.ReadInt32) / Fs32
                tempSample.RightChannel = CDbl(br.ReadInt32) / Fs32
            Case 24
                ' This uses the same little-endian assembly and bit-23 sign extension as
                ' GetMonoSample, once per channel.
                Sample24 = CInt(br.ReadByte)
                Sample24 = Sample24 + 256 * br.ReadByte
                Sample24 = Sample24 + 65536 * br.ReadByte
                If (Sample24 And &H800000) > 0 Then
                    Sample24 = (Sample24 And &H7FFFFF) - &H800000
                End If
                tempSample.LeftChannel = CDbl(Sample24) / Fs24
                Sample24 = CInt(br.ReadByte)
                Sample24 = Sample24 + 256 * br.ReadByte
                Sample24 = Sample24 + 65536 * br.ReadByte
                If (Sample24 And &H800000) > 0 Then
                    Sample24 = (Sample24 And &H7FFFFF) - &H800000
                End If
                tempSample.RightChannel = CDbl(Sample24) / Fs24
            Case 16
                tempSample.LeftChannel = CDbl(br.ReadInt16) / Fs16
                tempSample.RightChannel = CDbl(br.ReadInt16) / Fs16
        End Select
        Return tempSample
    End Function

    ''' <summary>
    ''' Asuming that the wave file is a 16 bit mono wave file read a single sample.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>If you're going to use this assumption then you should know if what 
    ''' you have is 16 bit and mono, otherwise your reading is going to be wierd, and
    ''' if you know everything is 16 bits and mono, then why are you using this class in 
    ''' the first place?.</remarks>
    Public Function Get16BitMonoSample() As Int16
        ' This reads two bytes whatever the header says, so the caller must know the file is
        ' 16-bit.
        Dim tempSample As Int16
        tempSample = br.ReadInt16
        Return tempSample
    End Function

    ''' <summary>
    ''' Asuming that the wave file is a 16 bit stereo wave file read a single sample.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>If you're going to use this assumption then you should know if what 
    ''' you have is 16 bit and stereo, otherwise your reading is going to be wierd, and
    ''' if you know everything is 16 bits and stereo, then you might want to get it all
    ''' out with a single read.</remarks>
    Public Function Get16BitStereoSample() As WaveFile.StereoSample16Bit
        Dim tempSample As WaveFile.StereoSample16Bit
        tempSample.LeftChannel = br.ReadInt16
        tempSample.RightChannel = br.ReadInt16
        Return tempSample
    End Function

    ''' <summary>
    ''' Is the file position within 16 bytes of the file end.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FileEnd() As Boolean
        Get
            ' The 16-byte margin is measured against the end of the data chunk.
            Return (ChunkEnd - fs.Position) < 16
        End Get
    End Property

    ''' <summary>
    ''' Is the file at the end of the file: It's OK for the other
    ''' property to say that the file is near the end of the file,
    ''' but at times we just want to know that we are at the end of
    ''' the stream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FileEndOK() As Boolean
        Get
            ' This is true only once every byte of the data chunk has been consumed.
            Return (ChunkEnd - fs.Position) <= 0
        End Get
    End Property

    ''' <summary>
    ''' Skips samples: if any channels are present then this is the sample number of
    ''' samples minus one sample per channel.
    ''' </summary>
    ''' <param name="SampleCount"></param>
    ''' <remarks></remarks>
    Public Sub SkipSamples(ByVal SampleCount As Long)
        ' Bytes skipped are frames times channels times bytes per sample. For example, 100 frames
        ' of 16-bit stereo is 100 * 2 * 2 = 400 bytes. A skip that would reach or pass the end
        ' stops at the stream length.
        If fs.Position + SampleCount * _Header.Channels * CInt(_Header.BitsPerSample / 8) < fs.Length Then
            fs.Position += SampleCount * _Header.Channels * CInt(_Header.BitsPerSample / 8)
        Else
            fs.Position = fs.Length
        End If
    End Sub

    ''' <summary>
    ''' Resets the wave file to the beginning of the data page
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reset()
        Dim dataChunkFound As Boolean
        ' This re-reads the header from offset 0 so the stream lands back on the first sample of
        ' the data chunk.
        fs.Position = 0
        ReadHeader()
        'Now that the header has been read, look for the data chunk.
        Do
            dataChunkFound = OpenNextDataChunk()
        Loop Until dataChunkFound
    End Sub

#End Region

End Class

''' <summary>
'''  Class to make making wav files with this easier. 
''' </summary>
''' <remarks>Copied from the TestSequencer wav file writer class.</remarks>
Public Class WaveFileWriter

#Region "Members and enumerations for the class."

    ''' <summary>
    ''' This class writes a 44-byte header: 12 bytes of RIFF/WAVE, a 24-byte fmt chunk with a
    ''' 16-byte body, and the 8-byte data chunk header.
    ''' </summary>
    Private _FileToWrite As String
    Private fs As FileStream
    Private bw As BinaryWriter
    Private _ExtraData As WaveFile.ExtraInfo
    Private ChunkEnd As Long
    Private SampleCount As Long
    Private Fs16 As Double = 2 ^ 15
    Private Fs32 As Double = 2 ^ 31
    Private _Header As WaveFile.HeaderData
    ''' <summary>
    ''' This is the next write offset. Every Put method seeks here first, so writes always follow
    ''' the header even if the stream was moved.
    ''' </summary>
    Private Position As Long

#End Region

#Region "Properties for the class."

    ''' <summary>
    ''' Private to public header information
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Header() As WaveFile.HeaderData
        Get
            Return _Header
        End Get
        Set(ByVal value As WaveFile.HeaderData)
            ' Set this before StartFile. Channels, SamplesPerSecond, BytesPerSecond,
            ' BlockAlignment, BitsPerSample, FileSizeNoHeader and DurationInSeconds are written as
            ' given and are not derived from each other.
            _Header = value
        End Set
    End Property

    ''' <summary>
    ''' Extra data in the header.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ExtraData() As WaveFile.ExtraInfo
        Get
            Return _ExtraData
        End Get
    End Property

    ''' <summary>
    ''' Flag if the file contains stereo data or not.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsStereo() As Boolean
        Get
            Return (_Header.Channels = 2)
        End Get
    End Property

    ''' <summary>
    ''' Flag if the file contains mono data or not.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsMono() As Boolean
        Get
            Return (_Header.Channels = 1)
        End Get
    End Property

#End Region

#Region "Private functions in the class, including writing the header information."
    ''' <summary>
    ''' Writes the header
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub WriteHeader(ByVal WavHeader As WaveFile.HeaderData)
        ' BinaryWriter defaults to UTF-8, so each ASCII Char written below takes exactly one byte.
        bw = New BinaryWriter(fs)
        fs.Position = 0
        'cbSize is the cbSize = 14 version of the 18 byte 
        'form of the header.
        Dim tmpCW() As Byte = {0, 0, 0, 0, &H10, 0, &H80, 0, _
                                0, &HAA, 0, &H38, &H9B, &H71}
        Dim fmtTagCode As Byte = 0
        Dim dwordNo As Integer = 0
        Dim wordNo As Int16 = 0
        Dim tmpString As String
        Dim byteNo As Byte
        Dim charNo As Char

        ''Firstly the RIFF Header
        tmpString = "RIFF"
        For byteNo = 0 To 3
            charNo = CChar(tmpString.Substring(byteNo, 1))
            bw.Write(charNo)
        Next
        ''The chunk size will be RHS the file size - 8.  We have to go 
        ''back later and write in the file size.  So for now, just position 
        ''the length of the output file to 4 so that the chunk size is correct.
        dwordNo = WavHeader.FileSizeNoHeader
        bw.Write(dwordNo)
        ''Now the "WAVE"
        tmpString = "WAVE"
        For byteNo = 0 To 3
            charNo = CChar(tmpString.Substring(byteNo, 1))
            bw.Write(charNo)
        Next
        ''Fmt subchunk start declaration.
        tmpString = "fmt "
        For byteNo = 0 To 3
            charNo = CChar(tmpString.Substring(byteNo, 1))
            bw.Write(charNo)
        Next
        ''Size of this subchunk.
        dwordNo = 16
        bw.Write(dwordNo)
        ''Format tag....
        fmtTagCode = 1
        ' The tag is written as two single bytes, 01 then 00, which gives the little-endian 16-bit
        ' value 1 for PCM.
        bw.Write(fmtTagCode)
        fmtTagCode = 0
        bw.Write(fmtTagCode)
        ''Number of channels.
        wordNo = WavHeader.Channels
        bw.Write(wordNo)
        ''Samples Per Second
        dwordNo = WavHeader.SamplesPerSecond
        bw.Write(dwordNo)
        ''Bytes Per Second
        dwordNo = WavHeader.BytesPerSecond
        bw.Write(dwordNo)
        ''Block Align.
        wordNo = CShort(WavHeader.BlockAlignment)
        bw.Write(wordNo)
        ''Bits Per Sample.
        wordNo = CShort(WavHeader.BitsPerSample)
        bw.Write(wordNo)
        ''Clear the data portions out
        fmtTagCode = 0
        dwordNo = 0
        wordNo = 0
        tmpString = Nothing
    End Sub

#End Region

#Region "Public functions for the class."

    ''' <summary>
    ''' Start working on a new file.
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <remarks></remarks>
    Public Sub StartFile(ByVal FileName As String)
        Dim dwordNo As Integer = 0
        Dim wordNo As Int16 = 0
        ' Any existing file is removed first, because FileMode.CreateNew fails when the file
        ' exists.
        If File.Exists(FileName) Then File.Delete(FileName)
        fs = New FileStream(FileName, FileMode.CreateNew)
        WriteHeader(_Header)
        ''Set the file position for opening data.
        fs.Position = 24 + 12
        Dim tmpString As String
        Dim byteNo As Integer
        Dim charNo As Char
        tmpString = "data"
        For byteNo = 0 To 3
            charNo = CChar(tmpString.Substring(byteNo, 1))
            bw.Write(charNo)
        Next
        ' The data size comes from the header fields and is not updated as samples are written.
        ' For example, 2.0 s at 176,400 bytes per second gives 352,800.
        dwordNo = CInt(_Header.DurationInSeconds * _Header.BytesPerSecond)
        fs.Position = 40
        bw.Write(dwordNo)
        ' The first sample goes at byte 44, just after the data size field.
        Position = 44
    End Sub

    ''' <summary>
    ''' Closes and releases the currently open file.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseFile()
        ' The BinaryWriter is not flushed separately; closing the FileStream releases the file.
        fs.Close()
        fs = Nothing
    End Sub

#End Region

#Region "Functions for writing to .wav files."

    ''' <summary>
    ''' Sets up a 16 bit mono sample for a value that is assumed to have come from a 16 bit sample.
    ''' </summary>
    ''' <param name="SampleData"></param>
    ''' <remarks></remarks>
    Public Sub Put16BitMonoSample(ByVal SampleData As Int16)
        ' The 32-bit case scales by 2^15 and writes 4 bytes. Position advances 2 there and 2 more
        ' after the Select, for 4 in all.
        fs.Position = Position
        Dim Sample32 As Integer
        Select Case _Header.BitsPerSample
            Case 32
                Sample32 = CInt(SampleData * Fs16)
                bw.Write(Sample32)
                Position += 2
            Case 16
                bw.Write(SampleData)
        End Select
        ' This advance runs for every bit depth, even when the Select wrote nothing.
        Position += 2
    End Sub

    ''' <summary>
    ''' Write a stereo sample to the .wav file. If the file is only 16 or 24 bit, the incoming
    ''' data is assumed to be between -1.00 and +0.99999 which would mean thta adjustements
    ''' for the 'underlying' data size have to be made.  More importantly, because these types
    ''' (16 and 24 bit audio data is contained in
    ''' signed types then this needs to be taken into account.  However, with 32 bit wave files,
    ''' then these are handled as signed integers.
    ''' </summary>
    ''' <param name="LeftValue"></param>
    ''' <param name="RightValue"></param>
    ''' <remarks></remarks>
    Public Function PutStereoSample(ByVal LeftValue As Double, ByVal RightValue As Double) As WaveFile.StereoSample
        ' Inputs must lie below +1.0. For example, 1.0 * 32768 overflows CShort and 1.0 * 2^31
        ' overflows CInt, and both throw OverflowException. CInt and CShort round to the nearest
        ' even integer, so 0.5 gives 16384.
        fs.Position = Position
        Dim tmpSample As WaveFile.StereoSample
        Select Case _Header.BitsPerSample
            Case 32
                ' This case writes data for a 32 bit integer, this is the same as 4 bytes
                Dim LeftSample As Integer
                Dim RightSample As Integer
                LeftSample = CInt(LeftValue * Fs32)
                RightSample = CInt(RightValue * Fs32)
                bw.Write(LeftSample)
                Position += 4
                fs.Position = Position
                bw.Write(RightSample)
                Position += 4
                fs.Position = Position
            Case 24
                'This case writes out data for a 24 bit integer, need to write out 3 bytes...
                Throw New Exception("24 writing of 24 bit wav files not supported")
            Case 16
                Dim LeftSample As Int16
                Dim RightSample As Int16
                LeftSample = CShort(LeftValue * Fs16)
                RightSample = CShort(RightValue * Fs16)
                bw.Write(LeftSample)
                Position += 2
                fs.Position = Position
                bw.Write(RightSample)
                Position += 2
                fs.Position = Position
        End Select
        Return tmpSample
    End Function

    ''' <summary>
    ''' Asuming that the wave file is a 16 bit stereo wave file write a single sample.
    ''' </summary>
    ''' <param name="Channel1Sample"></param>
    ''' <param name="Channel2Sample"></param>
    ''' <remarks>If you're going to use this assumption then you should know if what 
    ''' you have is 16 bit and stereo, otherwise your writing is going to be wierd.</remarks>
    Public Sub Put16BitStereoSample(ByVal Channel1Sample As Int16, ByVal Channel2Sample As Int16)
        ' These are written in the order given, so Channel1Sample becomes the left slot of the
        ' frame.
        fs.Position = Position
        bw.Write(Channel1Sample)
        Position += 2
        fs.Position = Position
        bw.Write(Channel2Sample)
        Position += 2
    End Sub

    ''' <summary>
    ''' Asuming that the wave file is a 16 bit stereo wave file write a single sample.
    ''' </summary>
    ''' <param name="Sample"></param>
    ''' <remarks>If you're going to use this assumption then you should know if what 
    ''' you have is 16 bit and stereo, otherwise your writing is going to be wierd, and
    ''' if you know everything is 16 bits and stereo, then you might want to get it all
    ''' out with a single write.</remarks>
    Public Sub Put16BitStereoSample(ByVal Sample As WaveFile.StereoSample16Bit)
        ' Left is written before right, giving the same frame layout as the two-argument overload.
        fs.Position = Position
        bw.Write(Sample.LeftChannel)
        Position += 2
        fs.Position = Position
        bw.Write(Sample.RightChannel)
        Position += 2
    End Sub

#End Region

End Class
