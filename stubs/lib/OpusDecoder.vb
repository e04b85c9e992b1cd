' Stand-in for the outside Opus decoder wrapper the client uses (FragLabs.Audio.Codecs.OpusDecoder),
' which is not to be had here. Only the members the client calls: Create, Decode and Dispose. The
' decoding itself is done by Concentus (NuGet).
Namespace FragLabs.Audio.Codecs

    Public Class OpusDecoder
        Implements IDisposable

        ' The longest Opus packet holds 120 ms of audio.
        Private Const MaxFrameMilliseconds As Integer = 120

        Private _decoder As Concentus.Structs.OpusDecoder
        Private ReadOnly _channels As Integer
        Private ReadOnly _maxFrameSamples As Integer

        Private Sub New(outputSampleRate As Integer, outputChannels As Integer)
#Disable Warning BC40000 ' the array overloads are marked obsolete in favour of Span, which VB cannot pass
            _decoder = New Concentus.Structs.OpusDecoder(outputSampleRate, outputChannels)
#Enable Warning BC40000
            _channels = outputChannels
            _maxFrameSamples = outputSampleRate * MaxFrameMilliseconds \ 1000
        End Sub

        ''' <summary>
        ''' outputSampleRate is 8000, 12000, 16000, 24000 or 48000 and outputChannels 1 or 2, as Opus
        ''' allows; the packets are decoded to that rate and channel count.
        ''' </summary>
        Public Shared Function Create(outputSampleRate As Integer, outputChannels As Integer) As OpusDecoder
            Return New OpusDecoder(outputSampleRate, outputChannels)
        End Function

        ''' <summary>
        ''' Decodes the first dataLength bytes of one Opus packet into 16-bit little-endian PCM,
        ''' channels interleaved. decodedLength is the number of bytes returned.
        ''' </summary>
        Public Function Decode(inputOpusData As Byte(), dataLength As Integer, ByRef decodedLength As Integer) As Byte()
            If _decoder Is Nothing Then Throw New ObjectDisposedException(NameOf(OpusDecoder))
            Dim pcm(_maxFrameSamples * _channels - 1) As Short
#Disable Warning BC40000
            Dim samples As Integer = _decoder.Decode(inputOpusData, 0, dataLength, pcm, 0, _maxFrameSamples, False)
#Enable Warning BC40000
            decodedLength = samples * _channels * 2
            Dim output(decodedLength - 1) As Byte
            For i As Integer = 0 To samples * _channels - 1
                output(2 * i) = CByte(pcm(i) And &HFF)
                output(2 * i + 1) = CByte((pcm(i) >> 8) And &HFF)
            Next
            Return output
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If _decoder IsNot Nothing Then _decoder.Dispose()
            _decoder = Nothing
        End Sub
    End Class

End Namespace
