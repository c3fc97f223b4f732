' Produces a mono 16-bit sine tone for NAudio. Each Read call fills the requested samples from the
' stored phase and advances the phase per sample, so the waveform carries on smoothly across
' buffers. Frequency and Amplitude may change between reads.
Imports NAudio.Wave

Friend Class SineWaveOscillator
    Inherits WaveProvider16

    Friend phaseAngle As Double
    Friend m_Frequency As Double, m_Amplitude As Short

    Sub New(ByVal sampleRate As Integer)
        MyBase.New(sampleRate, 1) 'set to one channel
    End Sub

#Region " Public Methods "

    Public Overrides Function Read(ByVal buffer As Short(), ByVal offset As Integer, ByVal sampleCount As Integer) As Integer
        Dim i As Integer
        For i = 0 To sampleCount - 1
            ' Amplitude is a Short, so the peak sample value can be at most 32767.
            buffer(offset + i) = CShort(Amplitude * Math.Sin(phaseAngle))
            ' Phase step per sample is 2π·f/rate. For example, 440 Hz at 44100 Hz gives about
            ' 0.0627 radians per sample.
            phaseAngle += 2 * Math.PI * Frequency / Me.WaveFormat.SampleRate
            ' Wrapping keeps the phase small, so Sin stays precise over long playback.
            If phaseAngle > 2 * Math.PI Then phaseAngle -= 2 * Math.PI
        Next
        Return sampleCount
    End Function

#End Region

#Region " Public Properties "

    Public Property Frequency() As Double
        Get
            Return m_Frequency
        End Get
        Set(ByVal Value As Double)
            m_Frequency = Value
        End Set
    End Property

    Public Property Amplitude() As Short
        Get
            Return m_Amplitude
        End Get
        Set(ByVal Value As Short)
            m_Amplitude = Value
        End Set
    End Property

#End Region

End Class
