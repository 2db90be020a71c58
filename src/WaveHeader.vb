' Builds and writes the 44-byte header of a PCM WAV file. SetParam fills the fixed tags and the
' default format (stereo, 44100 Hz, 16-bit), and CalcParam derives the byte rate, block size and
' RIFF size from those fields. OutHeader then writes every field in RIFF order through a
' BinaryWriter, little-endian. SizeOfBuffer is filled in by the caller. CalcParam has to run after
' SizeOfBuffer or the format fields change, and before OutHeader.
Imports System.Text

''' <summary>wavのデータを作成するための構造体</summary>
''' <remarks></remarks>
Public Class WaveHeader
    Private RiffTag As Byte()              ''ファイルの最初にくる判定文字'RIFF'が入る
    Public SizeOfFile As UInteger                ''ファイルのRIFFより後続部分の、バイト単位のサイズが入る
    Private WaveTag As Byte()              ''判定文字'WAVE'が入る
    Private FmtTag As Byte()               ''判定文字'fmt '(最後にスペースノ一文字)が入る
    Public SizeOfFmt As UInteger                 ''fmtから始まるfmtチャンクの長さが入る
    Public FormatID As UShort                   ''データ区間のフォーマットの指定値
    Public Channels As UShort                 ''モノラルかステレオか。1:モノラル、2:ステレオ
    Public SamplingRate As UInteger                  ''サンプル周波数
    Public BytesPerSec As UInteger                   ''データ速度[byte / s]
    Public BlockAlign As UShort                 ''ブロックサイズ[byte / block]
    Public BitsPerSample As UShort             ''1サンプル内のデータ量[bit]
    Private DataTag As Byte()              ''判定文字'data'が入る
    ''' <summary>
    ''' Byte count of the sample data only, header excluded; it is written as the data chunk size.
    ''' </summary>
    Public SizeOfBuffer As UInteger                  ''バッファ長[byte] 

    Public Sub New()
        SetParam()
    End Sub

    ''' <summary>wav構造体を初期化します</summary>
    ''' <remarks></remarks>
    Public Sub SetParam()
        RiffTag = SingleByteChar("RIFF")            ''チャンクID 'RIFF' 
        WaveTag = SingleByteChar("WAVE")            ''WAVファイルのフォーマットID
        FmtTag = SingleByteChar("fmt ")             ''fmtチャンクのチャンクID
        ' 16 is the length of the fmt chunk body: 2+2+4+4+2+2 bytes for FormatID through
        ' BitsPerSample.
        SizeOfFmt = 16                              ''fmtチャンクの大きさの定数 16
        FormatID = 1                                ''フォーマットID（PCM：1）の指定値 1
        Channels = 2                                ''チャンネル数（1:モノラル、2:ステレオ）
        SamplingRate = 44100                        ''サンプリング周波数[Hz]（標準：44100)
        BitsPerSample = 16                          ''サンプルあたりのビット数[bit]
        DataTag = SingleByteChar("data")            ''dataチャンクのチャンクID'data'               
        SizeOfBuffer = 0                            ''バッファーの大きさの初期化
        CalcParam()

    End Sub


    ''' <summary>依存関係が発生する変数を計算します</summary>
    ''' <remarks></remarks>
    Public Sub CalcParam()
        ' With the defaults, 44100 × 16 / 8 × 2 = 176400 bytes per second, and 16 / 8 × 2 = 4
        ' bytes per frame.
        BytesPerSec = SamplingRate * BitsPerSample / 8 * Channels       ''データ速度
        BlockAlign = BitsPerSample / 8 * Channels                      ''1ブロックあたりのバイト数
        ' The RIFF size counts everything after its own 8 bytes ('RIFF' and this field). That is
        ' 44 - 8 = 36 header bytes plus the data, so 88200 data bytes give 88236.
        SizeOfFile = SizeOfBuffer + 44 - 8                              ''ファイルサイズ（データサイズ + 44 - 8)  
    End Sub


    ''' <summary>この構造体のヘッダをwavフォーマットに書き込みます</summary>
    ''' <param name="bw">BinaryWriterのインスタンスを渡します</param>
    ''' <remarks></remarks>
    Public Sub OutHeader(ByRef bw As System.IO.BinaryWriter)
        ' The field order here is the file layout: 4+4+4+4+4+2+2+4+4+2+2+4+4 = 44 bytes, the 44
        ' used in CalcParam. Byte() arrays are written as raw bytes with no length prefix.
        bw.Write(RiffTag)
        bw.Write(SizeOfFile)
        bw.Write(WaveTag)
        bw.Write(FmtTag)
        bw.Write(SizeOfFmt)
        bw.Write(FormatID)
        bw.Write(Channels)
        bw.Write(SamplingRate)
        bw.Write(BytesPerSec)
        bw.Write(BlockAlign)
        bw.Write(BitsPerSample)
        bw.Write(DataTag)
        bw.Write(SizeOfBuffer)
    End Sub


    ''' <summary>文字列を入れてByte型配列を返す。非対応の文字はNULLを入れる</summary>
    ''' <param name="ch">文字を入力</param>
    ''' <returns>byte配列</returns>
    ''' <remarks></remarks>
    Private Function SingleByteChar(ch As Char()) As Byte()
        ' UTF-16 gives two bytes per char, low byte first. A 4-char tag such as "RIFF" gives 8
        ' bytes, and CInt((8 - 1) / 2) rounds 3.5 to 4, so tag_b gets indices 0 to 3, one per
        ' char.
        Dim tag_u As Byte() = System.Text.Encoding.Unicode.GetBytes(ch)
        Dim tag_b As Byte()
        Dim Charcode As Integer

        ReDim tag_b(CInt((tag_u.Length - 1) / 2) - 1)
        For i = 0 To tag_b.Length - 1
            ' Rebuilds the char code from its two bytes; codes above 255 become 0 instead of
            ' keeping their low byte.
            Charcode = tag_u(i * 2) + tag_u((i * 2) + 1) * &H100
            If Charcode >= 0 And Charcode <= 255 Then
                tag_b(i) = tag_u(i * 2)
            Else
                tag_b(i) = &H0
            End If
        Next
        Return tag_b
    End Function

End Class
