' Each test writes its own .wav devices for the DirectSound stand-in and runs the real forms.
' A constant sample gives an exact reading: 16384 reads 94, 3277 reads 80, 32767 reads 100, 0 reads 74.
Public Class MeterTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random temp folder, so tests never see one another's device
    ''' files.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Exceptions raised on the UI thread during a test land here and fail the test in Dispose.
    ''' </summary>
    Private ReadOnly errors As New List(Of Exception)
    Private form As WindowsApplication1.VU_Sound_Form

    Public Sub New()
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("DIRECTSOUND_DEVICES", folder)
        AddHandler Application.ThreadException, AddressOf Record
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
        RemoveHandler Application.ThreadException, AddressOf Record
        Directory.Delete(folder, True)
        ' The assert comes after the cleanup, so a recorded error still leaves no temp folder
        ' behind.
        Assert.Empty(errors)
    End Sub

    Private Sub Record(sender As Object, e As ThreadExceptionEventArgs)
        errors.Add(e.Exception)
    End Sub

    ' One second of 16-bit, 44100 Hz stereo whose frame n is {left, right}.
    Private Sub AddDevice(name As String, frame As Func(Of Integer, Short()))
        Using writer As New BinaryWriter(File.Create(Path.Combine(folder, name & ".wav")))
            writer.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
            ' The RIFF size covers "WAVE" (4), the fmt chunk with its header (24) and the data
            ' header (8), which is 36, plus the 44100 × 4 data bytes.
            writer.Write(36 + 44100 * 4)
            writer.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            ' Written as five Int32s in little-endian order: chunk size 16; format tag 1 (PCM) in
            ' the low half and 2 channels in the high half; the sample rate; the byte rate; block
            ' align 4 low and 16 bits high. ReadPcm16 checks the tag at offset 0 and the bits at
            ' offset 14.
            For Each value As Integer In {16, 1 + 2 * 65536, 44100, 44100 * 4, 4 + 16 * 65536}
                writer.Write(value)
            Next
            writer.Write(Text.Encoding.ASCII.GetBytes("data"))
            writer.Write(44100 * 4)
            For n As Integer = 0 To 44099
                For Each sample As Short In frame(n)
                    writer.Write(sample)
                Next
            Next
        End Using
    End Sub

    Private Function Open() As WindowsApplication1.VU_Sound_Form
        form = New WindowsApplication1.VU_Sound_Form()
        form.Show()
        Return form
    End Function

    ' Pumps messages until the condition holds; False after the deadline, by default a generous one.
    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 30) As Boolean
        Dim deadline As DateTime = DateTime.UtcNow.AddSeconds(seconds)
        Do Until condition()
            If DateTime.UtcNow > deadline Then Return False
            ' The form was shown on this thread, so pumping here is what lets its timer and
            ' handlers run.
            Application.DoEvents()
            Thread.Sleep(1)
        Loop
        Return True
    End Function

    ' The values that the left bar shows until it reaches the level.
    Private Shared Function LeftUntil(meter As WindowsApplication1.VU_Sound_Form, level As Integer) As List(Of Integer)
        Dim values As New List(Of Integer)
        Assert.True(WaitFor(Function()
                                ' Polled once per pass, so brief values between polls can be
                                ' missed; each distinct value is kept once, in the order first
                                ' seen.
                                If Not values.Contains(meter.ProgressBar1.Value) Then values.Add(meter.ProgressBar1.Value)
                                Return meter.ProgressBar1.Value = level
                            End Function))
        Return values
    End Function

    <Fact>
    Public Sub LoadListsTheDevicesAndMetersTheFirst()
        AddDevice("b", Function(n) {32767S, 0S})
        AddDevice("a", Function(n) {16384S, 3277S})
        Dim meter = Open()
        ' Devices are listed in ordinal file-name order, so "a" comes first although "b" was
        ' written first.
        Assert.Equal({"a", "b"}, meter.ComboBox1.Items.Cast(Of String)())
        Assert.Equal(0, meter.ComboBox1.SelectedIndex)
        Assert.True(WaitFor(Function() meter.ProgressBar1.Value = 94 AndAlso meter.ProgressBar2.Value = 80))
    End Sub

    <Fact>
    Public Sub ChoosingAnotherDeviceMetersIt()
        AddDevice("a", Function(n) {16384S, 3277S})
        AddDevice("b", Function(n) {3277S, 32767S})
        Dim meter = Open()
        ' Changing the selection alone must switch capture to the second device.
        meter.ComboBox1.SelectedIndex = 1
        Assert.True(WaitFor(Function() meter.ProgressBar1.Value = 80 AndAlso meter.ProgressBar2.Value = 100))
    End Sub

    <Fact>
    Public Sub BarsRiseAtOnceAndFallByTenthsOfTheGap()
        AddDevice("a", Function(n) {0S, 0S})
        AddDevice("b", Function(n) {32767S, 32767S})
        Dim meter = Open()
        meter.ComboBox1.SelectedIndex = 1
        ' A ring still partly empty reads at least one full frame in eight, 82; a bar rising by
        ' tenths from 74 would show 76 first.
        Assert.All(LeftUntil(meter, 100), Sub(value) Assert.True(value = 74 OrElse value >= 82))
        ' Switching to the silent device lets the test watch the bar fall from 100 toward 74.
        meter.ComboBox1.SelectedIndex = 0
        Dim falling = LeftUntil(meter, 74)
        ' Every value seen while falling must be one of these steps. The next check needs more
        ' than two distinct values, so the bar cannot simply jump from 100 to 74.
        Assert.Subset(New HashSet(Of Integer)({100, 97, 94, 92, 90, 88, 86, 84, 83, 82, 81, 80, 79, 78, 77, 76, 75, 74}), New HashSet(Of Integer)(falling))
        Assert.True(falling.Count > 2)
        Assert.True(WaitFor(Function() meter.ProgressBar2.Value = 74))
    End Sub

    <Fact>
    Public Sub ClosingStopsTheMeter()
        ' Frames alternate every 2205 frames, 50 ms at 44100 Hz, between full scale and silence,
        ' so a running meter keeps moving.
        AddDevice("a", Function(n) If((n \ 2205) Mod 2 = 0, {32767S, 32767S}, {0S, 0S}))
        Dim meter = Open()
        LeftUntil(meter, 100)
        ' Seeing 100 and then 97 shows the meter is live and falling just before the close.
        LeftUntil(meter, 97)
        meter.Close()
        Dim left As Integer = meter.ProgressBar1.Value, right As Integer = meter.ProgressBar2.Value
        ' Running, the meter would change the bars every frame of 20 ms.
        Assert.False(WaitFor(Function() meter.ProgressBar1.Value <> left OrElse meter.ProgressBar2.Value <> right, 0.5))
    End Sub

    <Fact>
    Public Sub NoDeviceOpensAnEmptyList()
        Dim meter = Open()
        Application.DoEvents()
        Assert.Empty(meter.ComboBox1.Items)
        ' With no device, both bars hold 74, the reading for a zero sample.
        Assert.Equal({74, 74}, {meter.ProgressBar1.Value, meter.ProgressBar2.Value})
    End Sub

    <Fact>
    Public Sub Form1ListsTheDevicesAndStartMetersTheChosenOne()
        AddDevice("a", Function(n) {16384S, 3277S})
        Dim earlier As WindowsApplication1.Form1 = Nothing
        Dim started As Boolean = False
        ' Its own UI thread, so that a Start that never returned would hold that thread alone.
        Dim ui As New Thread(Sub()
                                 earlier = WindowsApplication1.My.MyProject.Forms.Form1
                                 earlier.Show()
                                 ' PerformClick runs the Start handler on this thread, so started
                                 ' turns True only after Start has returned.
                                 earlier.StartButton.PerformClick()
                                 started = True
                                 Application.Run(earlier)
                             End Sub) With {.IsBackground = True}
        ui.Start()
        Assert.True(WaitFor(Function() started, 10))
        Assert.Equal({"a"}, earlier.ComboBox1.Items.Cast(Of String)())
        ' Form1's bars show the raw sample values rather than the scaled readings.
        Assert.True(WaitFor(Function() earlier.ProgressBar1.Value = 16384 AndAlso earlier.ProgressBar2.Value = 3277))
        ' The form belongs to the ui thread, so it must be closed through Invoke.
        earlier.Invoke(Sub() earlier.Close())
    End Sub
End Class
