''' <summary>
''' Turns hex codes typed into the form into a pulse-coded audio signal and saves it as a WAV file
''' named from TextBox1. Button1_Click picks the format from whichever of NEC, AEHA or SONY is
''' checked. It parses hex text from TextBox2 and TextBox3 into bytes and appends high and silent
''' segments to the shared sound object through the mkpls helpers, sending bits low bit first. The
''' file is then written and sound cleared. The CheckedChanged handlers relabel and resize the
''' inputs to match what each branch reads.
''' </summary>
Public Class Form1
    'グローバル変数としてWAVEファイルに必要な設定を定義
    Dim header As New WaveHeader
    Dim sound As New Sounds
    ''' <summary>
    ''' Bit count for mkpls4's loop; mkpls4 sets it to 4 on every call, so no other value is ever
    ''' used.
    ''' </summary>
    Dim bitN As Integer

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim cus1, cus2 As Byte
        Dim cmd As Byte
        Dim s1 As String
        ' A click that failed part way leaves its tones behind, so each file starts empty.
        sound.Clear()

        If NEC.Checked Then
            '1st und
            '偶数桁のデータをバイナリに変換
            s1 = TextBox2.Text.Substring(0, 2)
            ' TextBox2 needs at least four characters or Substring throws; for "A1B2", cus2
            ' becomes &hA1 (161) and cus1 becomes &hB2, sent in that order.
            cus2 = Val("&h" & s1)
            '奇数桁のデータをバイナリに変換
            s1 = TextBox2.Text.Substring(2, 2)
            cus1 = Val("&h" & s1)
            '2nd und
            '2桁のデータをバイナリに変換
            cmd = Val("&h" & TextBox3.Text)

            'リード（Hi-Low)
            sound.MakeWave1(0.0, 19000, 0.0100)
            sound.MakeWave1(1.0, 19000, 0.0090)
            'スペース（無音)
            sound.MakeWave1(0.0, 19000, 0.0045)
            'データ
            mkpls(cus2)
            mkpls(cus1)
            mkpls(cmd)
            ' The inverted command follows as a check byte, so a cmd of &h12 goes out a second
            ' time as &hED.
            mkpls(Not cmd)
            'ストップ（Hi)
            sound.MakeWave1(1.0, 19000, 0.00056)
            'フッター（無音）
            sound.MakeWave1(0.0, 19000, 0.0100)

            'EV3のメモリにロード出来るようにWaveファイルに保存する
            sound.WriteWave2(TextBox1.Text & ".wav")
            '生成した音階データをクリア
            sound.Clear()

        End If

        If AEHA.Checked Then
            Dim t As Decimal = 0.00043
            '1st und
            Dim ADD1, ADD2, CODE As Byte
            '偶数桁のデータをバイナリに変換
            s1 = TextBox2.Text.Substring(0, 2)
            ADD1 = Val("&h" & s1)
            '奇数桁のデータをバイナリに変換
            s1 = TextBox2.Text.Substring(2, 2)
            ADD2 = Val("&h" & s1)

            'リード（Hi-Low)
            sound.MakeWave1(0.0, 19000, 0.0100)
            ' Leader timing is built from t: the high part is 8*t = 0.00344 and the following
            ' space is 4*t = 0.00172.
            sound.MakeWave1(1.0, 19000, 8 * t)
            'スペース（無音)
            sound.MakeWave1(0.0, 19000, 4 * t)

            'データ
            mkpls2(ADD1)
            mkpls2(ADD2)

            ' Bytes come from pairs of characters, so an odd trailing character is dropped
            ' ("12345" sends &h12 and &h34) and an empty box sends no code bytes at all.
            Dim num As Integer = TextBox3.Text.Length \ 2
            For i As Integer = 0 To num - 1
                '偶数桁のデータをバイナリに変換
                s1 = TextBox3.Text.Substring(i * 2, 2)
                'stringをbyteに代入
                CODE = Val("&h" & s1)
                mkpls2(CODE)
            Next

            'ストップ（Hi)
            sound.MakeWave1(1.0, 19000, t)
            'フッター（無音）
            sound.MakeWave1(0.0, 19000, 0.0100)

            'EV3のメモリにロード出来るようにWaveファイルに保存する
            sound.WriteWave2(TextBox1.Text & ".wav")
            '生成した音階データをクリア
            sound.Clear()

        End If

        If SONY.Checked Then
            Dim t As Decimal = 0.0006
            'ヘッダー（無音)
            sound.MakeWave1(0.0, 20000, 0.0100)
            'データ "1" x 3回
            Dim CODE As Byte
            ' The whole frame, including its trailing 0.024 gap, is written three times into one
            ' file.
            For i As Integer = 1 To 3
                'スタート
                sound.MakeWave1(1.0, 20000, 4 * t)

                'stringをbyteに代入
                s1 = TextBox3.Text.Substring(0, 2)
                'オフセット END
                CODE = Val("&h" & s1)
                'データ
                mkpls3(CODE)
                'stringをbyteに代入
                s1 = TextBox3.Text.Substring(2, 2)
                'オフセット START
                CODE = Val("&h" & s1)
                ' Only the low four bits of the second pair are sent: "1503" sends data &h15 and
                ' then the bits 1,1,0,0 of &h03, and "1F" gives the same bits as "0F".
                mkpls4(CODE)
                '無音
                sound.MakeWave1(0.0, 19000, 0.024)
            Next

            'EV3のメモリにロード出来るようにWaveファイルに保存する
            sound.WriteWave2(TextBox1.Text & ".wav")
            '生成した音階データをクリア
            sound.Clear()

        End If

        ' The chime plays after every click, after the file for the checked format has been
        ' written.
        My.Computer.Audio.Play(My.Resources.チャイム, AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' For each bit, a fixed 0.00056 high is followed by a low of 0.00169 for a 1 or 0.000565 for a
    ''' 0; d = 5 (00000101) gives long, short, long, then five shorts.
    ''' </summary>
    Private Sub mkpls(ByRef d As Byte)
        Dim j As Integer

        '下位ビットから順番にデータを作成
        For j = 0 To 7
            '"Hi"
            sound.MakeWave1(1.0, 19000, 0.00056)
            If (d And 2 ^ j) > 0 Then
                'データが"1"であれば"Low"を長め
                sound.MakeWave1(0.0, 19000, 0.00169)
            Else
                'データが"0"であれば"Low"を短め
                sound.MakeWave1(0.0, 19000, 0.000565)
            End If
        Next
    End Sub

    '家電協形式用
    Private Sub mkpls2(ByRef d As Byte)
        Dim j As Integer
        ' Same scheme as mkpls on a unit t: a 1 is t high plus 3t low, and a 0 is t high plus t
        ' low.
        Dim t As Decimal = 0.00043


        '下位ビットから順番にデータを作成
        For j = 0 To 7
            'リーダー（Hi)
            sound.MakeWave1(1.0, 19000, t)
            If (d And 2 ^ j) > 0 Then
                'データが"1"であれば"Low"を長め
                sound.MakeWave1(0.0, 19000, t * 3)
            Else
                'データが"0"であれば"Low"を短め
                sound.MakeWave1(0.0, 19000, t)
            End If
        Next
    End Sub

    'Sony形式
    Private Sub mkpls3(ByRef d As Byte)
        Dim j As Integer
        ' Levels are reversed from mkpls2: each bit opens with a low of t, then a high of 2t for a
        ' 1 or t for a 0.
        Dim t As Decimal = 0.0006

        '下位ビットから順番にデータを作成 × 8ビット
        '※ソニーは時間がタイトなのでトリガを"low"残りのChが"High"になるようにする
        For j = 0 To 7
            'トリガ（Low)
            sound.MakeWave1(0.0, 20000, t)
            If (d And 2 ^ j) > 0 Then
                'データが"1"であればHighを長め
                sound.MakeWave1(1.0, 20000, t * 2)
            Else
                'データが"0"であればHighを短め
                sound.MakeWave1(1.0, 20000, t)
            End If
        Next
    End Sub

    'Sony形式 アドレス
    Private Sub mkpls4(ByRef d As Byte)
        Dim j As Integer
        ' Same encoding as mkpls3 but stops after four bits, so the high nibble of d is never
        ' sent.
        bitN = 4
        Dim t As Decimal = 0.0006


        '下位ビットから順番にデータを作成 × 4ビット
        '※ソニーは時間がタイトなのでトリガを"low"残りのChが"High"になるようにする
        For j = 0 To bitN - 1
            'トリガ（Low)
            sound.MakeWave1(0.0, 20000, t)
            If (d And 2 ^ j) > 0 Then
                'データが"1"であればHighを長め
                sound.MakeWave1(1.0, 20000, t * 2)
            Else
                'データが"0"であればHighを短め
                sound.MakeWave1(1.0, 20000, t)
            End If
        Next
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "WAVremocon"
        ' Starting with NEC checked means Button1_Click has a format to follow before the user
        ' picks one.
        NEC.Checked = True
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LinkLabel1.LinkVisited = True
        System.Diagnostics.Process.Start("http://robolab.example/")
    End Sub

    Private Sub NEC_CheckedChanged(sender As Object, e As EventArgs) Handles NEC.CheckedChanged
        ' Each handler only acts when its option becomes checked, so the unchecked event from the
        ' option being left changes nothing.
        If NEC.Checked Then
            Label2.Text = "カスタマーコード（16進4文字）"
            Label2.Visible = True
            TextBox2.Visible = True
            Label3.Text = "コマンドコード（16進2文字）"
            TextBox3.Width = 24
        End If
    End Sub

    Private Sub AEHA_CheckedChanged(sender As Object, e As EventArgs) Handles AEHA.CheckedChanged
        If AEHA.Checked Then
            Label2.Text = "カスタマーコード（16進4文字）"
            Label2.Visible = True
            TextBox2.Visible = True
            Label3.Text = "パリティ＋コマンド（16進2*N文字）"
            TextBox3.Width = 100
        End If
    End Sub

    Private Sub SONY_CheckedChanged(sender As Object, e As EventArgs) Handles SONY.CheckedChanged
        If SONY.Checked Then
            ' TextBox2 is hidden because the SONY branch reads both its bytes from TextBox3;
            ' choosing NEC or AEHA shows TextBox2 again.
            Label2.Visible = False
            TextBox2.Visible = False
            Label3.Text = "データ＋アドレス（16進4文字）"
            TextBox3.Width = 48
        End If
    End Sub

End Class
