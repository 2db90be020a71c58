''' <summary>wavデータを作成します</summary>
''' <remarks></remarks>
Public Class Sounds
    ''' <summary>
    ''' Holds one Short() per MakeWave call, in call order. WriteWave1 and WriteWave2 write the
    ''' blocks back to back after the header, so the order of calls is the order of sound in the
    ''' file.
    ''' </summary>
    Private datalist As ArrayList                   ''データブロックを追加するArrayList

    ''' <summary>
    ''' Header state shared by all methods. Each MakeWave call adds its byte count to SizeOfBuffer,
    ''' and Channels and SamplingRate decide each block's layout, so those two should stay the same
    ''' across the calls that build one file.
    ''' </summary>
    Public wh As New WaveHeader()                   ''wav構造体


    ''' <summary>定義の初期化及びヘッダの初期化</summary>
    ''' <remarks></remarks>
    Public Sub New()
        datalist = New ArrayList()
    End Sub


    ''' <summary>wav構造体とwaveデータのリセットをします</summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' SetParam puts Channels back to 2 and SamplingRate back to 44100 and zeroes SizeOfBuffer,
        ' so any header setting changed earlier must be set again after Clear.
        wh.SetParam()
        datalist.Clear()
    End Sub


    ''' <summary>サイン波のデータブロックを作成します。その際振幅値を元に時間関数データに変換します</summary>
    ''' <param name="amp">振幅で値の制限は、-1 ≦ value ≦ 1</param>
    ''' <param name="freqency">周波数</param>
    ''' <param name="sec">秒数</param>
    ''' <remarks></remarks>
    Public Sub MakeWave1(amp As Double, freqency As UInteger, sec As Double)
        Dim SoundData As Short()                'データブロックを作る構造体

        Dim DataLengthBlock As UInteger         '時間軸上のデータブロックの数
        Dim DataLengthSample As UInteger        '漸化式でのデータの大きさの長さ

        ''繰り返し文用変数
        Dim temp As Double                      'サイン波計算用仮データ
        Dim i As Integer
        Dim j As Integer

        ''出力波形の時間軸上のデータブロックの数と漸化式でのデータの大きさの長さの計算
        DataLengthBlock = sec * wh.SamplingRate
        ' Stereo blocks interleave left and right, so 44100 frames become 88200 Short values.
        DataLengthSample = DataLengthBlock * wh.Channels

        ''データブロックの確保
        ReDim SoundData(DataLengthSample - 1)
        ' Must match the samples written, or the data size in the header will be wrong. One second
        ' in mono, 44100 samples × 16 / 8, adds 88200 bytes.
        wh.SizeOfBuffer += DataLengthSample * wh.BitsPerSample / 8

        ''振幅値のリミット
        If amp > 1 Then
            ' Capping at 1 keeps temp * &H7FFF at most 32767, the largest Short value.
            amp = 1
        End If

        ''チャンネル数1の場合のデータブロック作成
        If wh.Channels = 1 Then
            ' The phase advances 2π·freq/rate per frame, so 441 Hz at 44100 Hz gives one cycle
            ' every 100 samples. With any channel count other than 1 or 2, neither loop runs and
            ' the block is added as zeros, though its size was already counted.
            For i = 0 To DataLengthBlock - 1

                ''サイン波の計算
                temp = amp * Math.Sin(2 * Math.PI * i * freqency / wh.SamplingRate)

                ''出力データサイズに変換
                SoundData(i) = temp * &H7FFF
            Next i

            ''チャンネル数2の場合のデータブロック作成
        ElseIf wh.Channels = 2 Then
            ' Frame j is stored at index 2j (left) and 2j+1 (right).
            For j = 0 To DataLengthBlock - 1

                ''サイン波の計算
                temp = amp * Math.Sin(2 * Math.PI * j * freqency / wh.SamplingRate)

                ''出力データサイズに変換
                SoundData(j * 2) = temp * &H7FFF
                ' The right channel gets the negated value, so the two channels are in opposite
                ' phase.
                SoundData((j * 2) + 1) = -1 * temp * &H7FFF
            Next j
        End If

        ''データブロックの追加
        datalist.Add(SoundData)

    End Sub


    ''' <summary>台形波のデータブロックを作成します。その際振幅値を元に時間関数データに変換します</summary>
    ''' <param name="amp">振幅で値の制限は、-1 ≦ value ≦ 1</param>
    ''' <param name="freqency">周波数</param>
    ''' <param name="sec">秒数</param>
    ''' <param name="r_time">立ち上がり／立ち下がり時間</param>
    ''' <remarks></remarks>
    Public Sub MakeWave2(amp As Double, freqency As UInteger, sec As Double, r_time As Double)
        Dim SoundData As Short()                'データブロックを作る構造体

        Dim DataLengthBlock As UInteger         '時間軸上のデータブロックの数
        Dim DataLengthSample As UInteger        '漸化式でのデータの大きさの長さ
        Dim UpDownTimeBlock As UInteger         '時間軸上の立ち上がり・立下り時間
        Dim UpDownTimeIndex As UInteger         '時間軸上の立ち下がりの位置

        ''繰り返し文用変数
        Dim temp As Double                      'サイン波計算用仮データ
        Dim Env_Lev As Double                   '台形波計算用エンベロープレベル
        Dim i As Integer
        Dim j As Integer
        Env_Lev = 1

        ''出力波形の時間軸上のデータブロックの数と漸化式でのデータの大きさの長さの計算 
        DataLengthBlock = sec * wh.SamplingRate
        DataLengthSample = DataLengthBlock * wh.Channels

        ''立ち上がり・立下り時間と立ち下がりの位置の計算    
        UpDownTimeBlock = r_time * wh.SamplingRate
        ' Ramp length and fall start, in frames. With sec 1 and r_time 0.1 at 44100 Hz these are
        ' 4410 and 39690, so the level rises over frames 0 to 4409, holds at 1, then falls from
        ' frame 39691.
        UpDownTimeIndex = (sec - r_time) * wh.SamplingRate

        ''データブロックの確保
        ReDim SoundData(DataLengthSample - 1)
        ' Same size accounting as in MakeWave1: it must match the samples written.
        wh.SizeOfBuffer += DataLengthSample * wh.BitsPerSample / 8

        ''振幅値のリミット
        If amp > 1 Then
            amp = 1
        End If

        ''チャンネル数１の場合の台形波のブロック毎の作成
        If wh.Channels = 1 Then
            ' Envelope example: frame 2205 gives 2205/4410 = 0.5, and frame 42000 gives
            ' (44100-42000)/4410 ≈ 0.476. The level scales the sine before it is scaled to Short.
            For i = 0 To DataLengthBlock - 1

                ''台形波の計算
                If i < UpDownTimeBlock Then

                    ''エンベロープレベルの計算（ 0 → 1 ） 
                    Env_Lev = i / UpDownTimeBlock
                ElseIf i > UpDownTimeIndex Then

                    ''エンベロープレベルの計算（ 1 → 0 ） 
                    Env_Lev = (DataLengthBlock - i) / UpDownTimeBlock
                Else

                    ''エンベロープレベルの計算（ 1 ） 
                    Env_Lev = 1
                End If

                ''サイン波の計算
                temp = amp * Env_Lev * Math.Sin(2 * Math.PI * i * freqency / wh.SamplingRate)

                ''出力データサイズに変換
                SoundData(i) = temp * &H7FFF
            Next i

            ''チャンネル数２の場合の台形波のブロック毎の作成 
        ElseIf wh.Channels = 2 Then
            ' Unlike MakeWave1, both channels receive the same value here, so the stereo trapezoid
            ' wave is in phase.
            For j = 0 To DataLengthBlock - 1

                ''台形波の計算
                If j < UpDownTimeBlock Then

                    ''エンベロープレベルの計算（ 0 → 1 ） 
                    Env_Lev = j / UpDownTimeBlock
                ElseIf j > UpDownTimeIndex Then

                    ''エンベロープレベルの計算（ 1 → 0 ）
                    Env_Lev = (DataLengthBlock - j) / UpDownTimeBlock
                Else

                    ''エンベロープレベルの計算（ 1 ） 
                    Env_Lev = 1
                End If

                ''サイン波の計算
                temp = amp * Env_Lev * Math.Sin(2 * Math.PI * j * freqency / wh.SamplingRate)

                ''出力データサイズに変換
                SoundData(j * 2) = temp * &H7FFF
                SoundData((j * 2) + 1) = temp * &H7FFF
            Next j
        End If

        ''データブロックの追加
        datalist.Add(SoundData)

    End Sub


    ''' <summary>初期化したwav構造体からwavファイルを作成します。保存先はSaveFileDialogで選択します</summary>
    ''' <remarks></remarks>
    Public Sub WriteWave1()
        ' Nothing is written unless the dialog returns OK; on Cancel the method ends with no
        ' effect.
        Dim dlg = New SaveFileDialog()
        Dim SoundData As Short()
        dlg.FileName = ""
        dlg.Filter = "WAVE ファイル (*.wav)|*.wav"
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim stream As System.IO.Stream = Nothing
            Dim i As Integer            'データブロックの個数分回る
            Dim j As Integer            'データブロックに含まれるデータの数分回る

            Try
                stream = dlg.OpenFile()
                Using bw = New System.IO.BinaryWriter(stream)
                    ' CalcParam must run before OutHeader so that SizeOfFile matches the
                    ' SizeOfBuffer built up by the MakeWave calls.
                    wh.CalcParam()
                    wh.OutHeader(bw)

                    ' BinaryWriter writes each Short as two little-endian bytes, as 16-bit PCM
                    ' data expects, so the data takes twice the Short count in bytes.
                    For i = 0 To datalist.Count - 1
                        SoundData = DirectCast(datalist(i), Short())
                        For j = 0 To SoundData.Length - 1
                            bw.Write(SoundData(j))
                        Next j
                    Next i
                End Using

            Catch e As Exception
                ' Any failure while opening or writing ends in this message only; the exception is
                ' not rethrown.
                MessageBox.Show("ファイルの作成に失敗しました！")
            Finally
                ' Closes the stream even when the writer was never created.
                If stream IsNot Nothing Then stream.Close()
            End Try
        End If
    End Sub


    ''' <summary>初期化したwav構造体から、指定したパスにwavファイルを作成します</summary>
    ''' <param name="path">保存先ファイルのパスの文字列を与えます</param>
    ''' <remarks></remarks>
    Public Sub WriteWave2(path As String)
        Dim SoundData As Short()        'データブロックを作る構造体
        Dim stream As System.IO.FileStream = Nothing

        Try
            Dim i As Integer            'データブロックの個数分回る
            Dim j As Integer            'データブロックに含まれるデータの数分回る

            ' FileMode.Create replaces any existing file at path.
            stream = New System.IO.FileStream(path, System.IO.FileMode.Create)
            Using bw = New System.IO.BinaryWriter(stream)
                wh.CalcParam()
                wh.OutHeader(bw)

                ' Same block order and byte layout as WriteWave1, so both methods produce
                ' identical files from the same state.
                For i = 0 To datalist.Count - 1
                    SoundData = DirectCast(datalist(i), Short())
                    For j = 0 To SoundData.Length - 1
                        bw.Write(SoundData(j))
                    Next j
                Next i
            End Using
        Catch e As Exception
            MessageBox.Show("ファイルの作成に失敗しました！")
        Finally
            If stream IsNot Nothing Then stream.Close()
        End Try
    End Sub

End Class
