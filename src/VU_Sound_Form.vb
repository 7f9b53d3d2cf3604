' Shows a live stereo level meter for the audio capture device picked in ComboBox1. Load fills the
' combo box with device descriptions, and Start (also run on each selection change) first calls
' Stop, then opens the chosen device with a tiny looping 16-bit stereo PCM buffer and launches a
' thread running updateProgress. That thread keeps reading the newest 8 frames, averages each
' channel's magnitude, maps it onto a 74 to 100 scale, and drives ProgressBar1 (left) and
' ProgressBar2 (right) with instant rise and gradual fall. Stop must run before another device
' opens and when the form closes.
Imports Microsoft.DirectX.DirectSound
Public Class VU_Sound_Form

    Private Const SAMPLES As Integer = 8  'Samples per read
    ''' <summary>
    ''' Shape handed to buffer.Read: SAMPLES frames by 2 channels by 1, so the returned array is
    ''' indexed as (frame, channel, 0).
    ''' </summary>
    Private Shared SAMPLE_FORMAT_ARRAY() As Integer = {SAMPLES, 2, 1}

    Public Shared audioDevices As CaptureDevicesCollection
    Private Shared m_deviceNames As System.Collections.Specialized.StringCollection
    ''' <summary>
    ''' -1 means no device is selected; Start copies the combo box index here.
    ''' </summary>
    Private deviceIndex As Integer = -1

    Private Sub VU_Sound_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim counter As Integer
        Dim microphones As Microsoft.DirectX.DirectSound.CaptureDevicesCollection = New Microsoft.DirectX.DirectSound.CaptureDevicesCollection

        For counter = 0 To microphones.Count - 1
            ComboBox1.Items.Add(microphones(counter).Description)
        Next

        ' Setting SelectedIndex raises SelectedIndexChanged, which already calls Start; the Start
        ' below then stops and reopens the same device.
        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If

        Start()


    End Sub

    Private Sub VU_Sound_Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        [Stop]()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Start()

    End Sub


    Dim captureDevice As Capture
    Dim buffer As CaptureBuffer
    Dim liveVolumeThread As System.Threading.Thread
    ''' <summary>
    ''' About 50 meter updates per second.
    ''' </summary>
    Dim m_frameDelay As Integer = 20 'ms
    ''' <summary>
    ''' Each update, a falling bar covers this fraction of its remaining gap: 10 means one tenth.
    ''' </summary>
    Private Range_Division As Integer = 10

    Public Sub Start()

        [Stop]()

        Dim microphones As Microsoft.DirectX.DirectSound.CaptureDevicesCollection = New Microsoft.DirectX.DirectSound.CaptureDevicesCollection
        deviceIndex = ComboBox1.SelectedIndex

        If (deviceIndex <> -1) Then

            ' The device is picked by combo box position, relying on the fresh enumeration listing
            ' devices in the same order as Load added them.
            captureDevice = New Microsoft.DirectX.DirectSound.Capture(microphones(deviceIndex).DriverGuid)

            Dim bufferDescription As Microsoft.DirectX.DirectSound.CaptureBufferDescription = New Microsoft.DirectX.DirectSound.CaptureBufferDescription

            Dim formt As Microsoft.DirectX.DirectSound.WaveFormat = New Microsoft.DirectX.DirectSound.WaveFormat
            formt.BitsPerSample = 16
            formt.SamplesPerSecond = 44100 'Default value
            formt.Channels = 2

            ' 2 channels × 16 bits / 8 = 4 bytes per frame, and 4 × 44100 = 176400 bytes per
            ' second.
            formt.BlockAlign = formt.Channels * formt.BitsPerSample / 8
            formt.AverageBytesPerSecond = formt.BlockAlign * formt.SamplesPerSecond
            formt.FormatTag = Microsoft.DirectX.DirectSound.WaveFormatTag.Pcm
            bufferDescription.Format = formt

            ' 8 frames × 4 bytes = 32 bytes, so the buffer holds only the most recent 8 frames.
            bufferDescription.BufferBytes = SAMPLES * formt.BlockAlign
            buffer = New Microsoft.DirectX.DirectSound.CaptureBuffer(bufferDescription, captureDevice)

            ' True makes capture loop, continually overwriting the small buffer.
            buffer.Start(True)
            liveVolumeThread = New System.Threading.Thread(AddressOf updateProgress)
            Control.CheckForIllegalCrossThreadCalls = False
            liveVolumeThread.Priority = System.Threading.ThreadPriority.Lowest
            liveVolumeThread.Start()


        End If

    End Sub

    Public Sub [Stop]()

        ' The thread must end before the buffer it reads is disposed, and the buffer before its device.
        If liveVolumeThread IsNot Nothing Then
            liveVolumeThread.Abort()
            liveVolumeThread.Join()
            liveVolumeThread = Nothing
        End If
        If buffer IsNot Nothing Then
            If buffer.Capturing Then
                buffer.Stop()
            End If
            buffer.Dispose()
            buffer = Nothing
        End If
        If captureDevice IsNot Nothing Then
            captureDevice.Dispose()
            captureDevice = Nothing
        End If

    End Sub

    Public Sub updateProgress()

        ' Runs until Stop aborts the thread.
        While (True)
            Const DB_ENTRY As Integer = 20

            Dim wave As Array
            Dim Lval As Integer
            Dim Rval As Integer
            Dim Lpos As Double, Rpos As Double
            Dim Lchange As Double, Rchange As Double
            Dim Lincrement As Double, Rincrement As Double
            Dim Labs_change As Double, Rabs_change As Double

            ' Read a block of samples
            wave = buffer.Read(0, GetType(Int16), LockFlag.FromWriteCursor, SAMPLE_FORMAT_ARRAY)

            ' Determine average level of the samples
            Lval = 0
            Rval = 0

            ' Sums the absolute value of each of the 8 left and 8 right samples.
            For i = 0 To SAMPLES - 1

                If CShort(wave.GetValue(i, 0, 0)) < 0 Then
                    Lval = Lval - CShort(wave.GetValue(i, 0, 0))
                Else
                    Lval = Lval + CShort(wave.GetValue(i, 0, 0))
                End If
                If CShort(wave.GetValue(i, 1, 0)) < 0 Then
                    Rval = Rval - CShort(wave.GetValue(i, 1, 0))
                Else
                    Rval = Rval + CShort(wave.GetValue(i, 1, 0))
                End If
            Next i

            ' Integer division gives the mean magnitude, 0 to 32768.
            Lval = Math.Abs(Lval \ SAMPLES)
            Rval = Math.Abs(Rval \ SAMPLES)
            If Lval = 0 Then Lval = 1
            If Rval = 0 Then Rval = 1

            ' 20·log10(v/32768) is the level in dB below full scale, shifted by 100: 32768 gives
            ' 100, 3277 gives 80, and 1 gives about 9.7, which rounds to 10 when stored in the
            ' Integer.
            Lval = 100 + (DB_ENTRY * Math.Log10(Lval / 32768))
            Rval = 100 + (DB_ENTRY * Math.Log10(Rval / 32768))

            'Restrict to the meter range
            If Lval < 74 Then Lval = 74
            If Rval < 74 Then Rval = 74

            ' After clamping, the meter spans 26 points, about -26 dB to 0 dB of full scale.
            If Lval > 100 Then Lval = 100
            If Rval > 100 Then Rval = 100

            'Work on the expression Range_Division = 10
            Lchange = (Lval - ProgressBar1.Value)
            Rchange = (Rval - ProgressBar2.Value)

            Lpos = ProgressBar1.Value
            Rpos = ProgressBar2.Value

            ' Example: bar at 100, reading 80 gives change -20 and increment -2, so the bar drops
            ' to 98; the next frame 98 - 1.8 = 96.2 shows 96, giving a decay that slows as it
            ' nears the reading.
            Lincrement = Lchange / Range_Division       'divide by 10
            Labs_change = Math.Abs(Lincrement)
            Rincrement = Rchange / Range_Division       'divide by 10
            Rabs_change = Math.Abs(Rincrement)

            ' A higher reading is shown at once, which also skips the decay branch below for this
            ' frame.
            If ProgressBar1.Value < Lval Then
                ProgressBar1.Value = Lval
            End If

            'Decay Time
            If ProgressBar1.Value > Lval Then  'Incoming update value less than current
                If Labs_change < Math.Abs(Lval - ProgressBar1.Value) Then

                    Lpos = Lpos + Lincrement
                    ' Truncating a positive position drops any fraction, so even a gap of 1 (98.9
                    ' becomes 98) still lands on the reading.
                    ProgressBar1.Value = System.Math.Truncate(Lpos)

                Else

                    ProgressBar1.Value = Lval

                End If
            End If

            ' Rise at once to a higher reading
            If ProgressBar2.Value < Rval Then
                ProgressBar2.Value = Rval
            End If

            'Decay Time
            If ProgressBar2.Value > Rval Then  'Incoming update value less than current
                ' Same decay rule as the left channel, applied to ProgressBar2.
                If Rabs_change < Math.Abs(Rval - ProgressBar2.Value) Then

                    Rpos = Rpos + Rincrement
                    ProgressBar2.Value = System.Math.Truncate(Rpos)

                Else

                    ProgressBar2.Value = Rval

                End If
            End If

            System.Threading.Thread.Sleep(Me.m_frameDelay)

        End While

    End Sub


    Private Sub ProgressBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgressBar1.Click

    End Sub
End Class
