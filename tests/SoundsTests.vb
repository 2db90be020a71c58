' Each test writes with WriteWave2 into a temporary folder and reads the file back.
Public Class SoundsTests
    Implements IDisposable

    ''' <summary>
    ''' A randomly named folder under the temp path keeps each test's file apart, and Dispose
    ''' deletes it with everything inside.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function Write(sound As Sounds) As Byte()
        ' Each call overwrites the same test.wav, so a test reads back only the sound of its
        ' latest write, header included.
        Dim file = Path.Combine(folder, "test.wav")
        sound.WriteWave2(file)
        Return IO.File.ReadAllBytes(file)
    End Function

    ' The largest magnitude among the 16-bit samples first to last, taking every stride-th one (2
    ' reads the left channel of a stereo file).
    Private Shared Function Peak(data As Byte(), first As Integer, last As Integer, Optional stride As Integer = 1) As Integer
        Dim result = 0
        For i = first To last
            ' The offset skips the 44-byte header, and with stride 2 it lands on each left sample:
            ' i = 3 reads bytes 56 and 57. CInt comes before Math.Abs so that -32768 does not
            ' overflow Int16.
            result = Math.Max(result, Math.Abs(CInt(BitConverter.ToInt16(data, 44 + i * 2 * stride))))
        Next
        Return result
    End Function

    <Fact>
    Public Sub MonoTrapezoidRisesHoldsAndFallsUnderA44ByteHeader()
        Dim sound As New Sounds
        sound.wh.Channels = 1
        ' 4410 samples at 1 kHz, ramping over the first and last 882.
        sound.MakeWave2(1.0, 1000, 0.1, 0.02)
        Dim data = Write(sound)

        ' 0.1 s at 44100 Hz is 4410 samples, each 2 bytes in mono, after the header.
        Assert.Equal(44 + 4410 * 2, data.Length)
        Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(data, 0, 4))
        Assert.Equal(CUInt(data.Length - 8), BitConverter.ToUInt32(data, 4))
        Assert.Equal("WAVEfmt ", Text.Encoding.ASCII.GetString(data, 8, 8))
        Assert.Equal(1US, BitConverter.ToUInt16(data, 22))
        Assert.Equal(44100UI, BitConverter.ToUInt32(data, 24))
        ' The byte rate is 44100 × 1 channel × 2 bytes = 88200, and the block align below is 2.
        Assert.Equal(88200UI, BitConverter.ToUInt32(data, 28))
        Assert.Equal(2US, BitConverter.ToUInt16(data, 32))
        Assert.Equal("data", Text.Encoding.ASCII.GetString(data, 36, 4))
        Assert.Equal(CUInt(data.Length - 44), BitConverter.ToUInt32(data, 40))

        Assert.Equal(0S, BitConverter.ToInt16(data, 44))
        Assert.InRange(Peak(data, 0, 88), 1, 3300)
        ' Samples 400 to 480 lie near the middle of the 882-sample ramp, so their peak is roughly
        ' half of full scale.
        Assert.InRange(Peak(data, 400, 480), 13000, 20000)
        Assert.InRange(Peak(data, 1000, 3400), 32700, 32767)
        Assert.InRange(Peak(data, 4322, 4409), 1, 3300)
    End Sub

    <Fact>
    Public Sub StereoSineHasInvertedRightChannelAndSizesAddUp()
        Dim sound As New Sounds
        ' An amplitude above 1 is limited to 1.
        sound.MakeWave1(2.0, 1000, 0.01)
        sound.MakeWave1(0.5, 2000, 0.02)
        Dim data = Write(sound)

        ' 0.01 s and 0.02 s give 441 and 882 frames, each 4 bytes in stereo.
        Assert.Equal(CUInt((441 + 882) * 4), BitConverter.ToUInt32(data, 40))
        Assert.Equal(44 + (441 + 882) * 4, data.Length)
        Assert.Equal(2US, BitConverter.ToUInt16(data, 22))
        ' Each frame holds the left sample at i and the right sample at i + 2.
        For i = 44 To data.Length - 4 Step 4
            Assert.Equal(-BitConverter.ToInt16(data, i), CInt(BitConverter.ToInt16(data, i + 2)))
        Next
        Assert.InRange(Peak(data, 0, 440, 2), 32700, 32767)
        Assert.InRange(Peak(data, 441, 1322, 2), 16300, 16384)
    End Sub

    <Fact>
    Public Sub ClearDropsTheTonesMadeBefore()
        Dim sound As New Sounds
        sound.wh.Channels = 1
        sound.MakeWave1(1.0, 1000, 0.1)
        sound.Clear()
        sound.MakeWave1(1.0, 1000, 0.01)
        Dim data = Write(sound)

        ' Clear also restores stereo.
        Assert.Equal(44 + 441 * 4, data.Length)
        ' The data size counts only the 441 frames made after Clear.
        Assert.Equal(CUInt(441 * 4), BitConverter.ToUInt32(data, 40))
        Assert.Equal(CUInt(data.Length - 8), BitConverter.ToUInt32(data, 4))
    End Sub
End Class
