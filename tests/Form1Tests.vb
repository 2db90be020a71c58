' Drives Form1 as the program shows it. Mono's Windows Forms wants one thread, so all the form
' tests stay in this class.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly form As New Form1

    Public Sub New()
        Directory.CreateDirectory(folder)
        form.Show()
        form.Controls("TextBox1").Text = Path.Combine(folder, "test")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(folder, True)
    End Sub

    Private Sub Choose(format As String)
        CType(form.Controls(format), RadioButton).Checked = True
    End Sub

    Private Function Click(customer As String, data As String) As Byte()
        form.Controls("TextBox2").Text = customer
        form.Controls("TextBox3").Text = data
        CType(form.Controls("Button1"), Button).PerformClick()
        Return File.ReadAllBytes(Path.Combine(folder, "test.wav"))
    End Function

    ' The lengths in ms of the silent and tone runs of the left channel, starting with a silent
    ' one. A tone starts at phase 0, so a 0 followed by a sound is counted with the tone.
    Private Shared Function ReadRuns(wav As Byte()) As List(Of Double)
        Dim result As New List(Of Double)
        Dim tone = False, count = 0
        For i = 44 To wav.Length - 4 Step 4
            Dim loud = BitConverter.ToInt16(wav, i) <> 0 OrElse
                (i + 4 < wav.Length AndAlso BitConverter.ToInt16(wav, i + 4) <> 0)
            If loud <> tone Then
                result.Add(count / 44.1)
                tone = loud
                count = 0
            End If
            count += 1
        Next
        result.Add(count / 44.1)
        Return result
    End Function

    ' Reads bits, lowest first, from every second run from first on: a run longer than limit ms is
    ' a 1. Each eight bits, and the rest, give one hex byte.
    Private Shared Function Decode(runs As List(Of Double), first As Integer, bits As Integer, limit As Double) As String
        Dim text = "", value = 0
        For j = 0 To bits - 1
            If runs(first + j * 2) > limit Then value += 1 << (j Mod 8)
            If j Mod 8 = 7 OrElse j = bits - 1 Then
                text &= value.ToString("X2")
                value = 0
            End If
        Next
        Return text
    End Function

    <Fact>
    Public Sub StartShowsTitleAndNec()
        Assert.Equal("WAVremocon", form.Text)
        Assert.True(CType(form.Controls("NEC"), RadioButton).Checked)

        ' The program itself starts through My.Application and stays open on its main form. The test
        ' runner works on a shadow copy, so the program is taken from the build folder.
        Dim program = Process.Start("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WAVremocon.exe") & """")
        Dim running = Not program.WaitForExit(5000)
        If running Then program.Kill()
        Assert.True(running)
    End Sub

    <Fact>
    Public Sub NecSendsCustomerCommandAndItsComplement()
        Dim runs = ReadRuns(Click("40BF", "12"))

        Assert.Equal(69, runs.Count)
        Assert.InRange(runs(1), 8.9, 9.1)
        Assert.InRange(runs(2), 4.4, 4.6)
        Assert.Equal("40BF12ED", Decode(runs, 4, 32, 1.1))
    End Sub

    <Fact>
    Public Sub AehaSendsCustomerAndEveryDataByte()
        Choose("AEHA")
        Dim runs = ReadRuns(Click("40BF", "123456"))

        Assert.Equal(4 + 40 * 2 + 1, runs.Count)
        Assert.InRange(runs(1), 3.4, 3.5)
        Assert.Equal("40BF123456", Decode(runs, 4, 40, 0.86))
    End Sub

    <Fact>
    Public Sub SonySendsThreeTwelveBitFrames()
        Choose("SONY")
        ' The two characters left from NEC are too few and fail, leaving nothing for the next file.
        Record.Exception(Sub() Click("", "12"))
        Dim runs = ReadRuns(Click("", "A5C3"))

        Assert.Equal(1 + 3 * 26, runs.Count)
        For frame = 0 To 2
            Assert.InRange(runs(1 + frame * 26), 2.35, 2.45)
            ' The data byte in 8 bits, then the low 4 bits of the address.
            Assert.Equal("A503", Decode(runs, 3 + frame * 26, 12, 0.9))
        Next
    End Sub

    <Fact>
    Public Sub SonyHidesTheCustomerCodeAndNecShowsItAgain()
        Choose("SONY")
        Assert.False(form.Controls("TextBox2").Visible)
        Assert.False(form.Controls("Label2").Visible)
        Choose("NEC")
        Assert.True(form.Controls("TextBox2").Visible)
        Assert.True(form.Controls("Label2").Visible)
    End Sub

    <Fact>
    Public Sub SecondClickWritesTheSameFile()
        Dim first = Click("40BF", "12")
        Assert.Equal(first, Click("40BF", "12"))
    End Sub
End Class
