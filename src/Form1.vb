Imports System.Threading.Thread


Public Class Form1

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        Dim myMeter As New VolumeMeter
        myMeter.Start()
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myMeter As New VolumeMeter
        myMeter.FindDevices()

    End Sub


    Public Class VolumeMeter
        Inherits System.Windows.Forms.UserControl
        Private Const SAMPLES As Integer = 8
        Private Shared m_deviceNames As System.Collections.Specialized.StringCollection
        Public Shared audioDevices As Microsoft.DirectX.DirectSound.CaptureDevicesCollection
        Private deviceName As String = "(none)"
        Private deviceIndex As Integer = -1
        Private buffer As Microsoft.DirectX.DirectSound.CaptureBuffer
        Private liveVolumeThread As System.Threading.Thread
        ''' <summary>
        ''' Shapes each Read result as SAMPLES x 2 x 1 Shorts, indexed (sample, channel, 0). The
        ''' second value must stay equal to format.Channels.
        ''' </summary>
        Private Shared SAMPLE_FORMAT_ARRAY() As Integer = New Integer() {SAMPLES, 2, 1}
        Private m_sampleDelay As Integer = 100
        Private m_frameDelay As Integer = 10
        Private m_autoStart As Boolean = True
        Private components As System.ComponentModel.Container = Nothing
        ' Default form instances belong to their thread, so the meter thread uses the Form1 of the
        ' thread that made the meter.
        Private ReadOnly Form1 As Form1 = My.Forms.Form1
        Sub New()
            MyBase.new()

        End Sub

        Public Sub FindDevices()
            Dim audioDevices As New Microsoft.DirectX.DirectSound.CaptureDevicesCollection
            Dim n As Integer
            For n = 0 To (audioDevices.Count - 1)
                ' Start uses the ComboBox index as an index into a newly built
                ' CaptureDevicesCollection, so both lists must keep the same order.
                Form1.ComboBox1.Items.Add(audioDevices.Item(n).Description)
            Next
            If Form1.ComboBox1.Items.Count > 0 Then
                Form1.ComboBox1.SelectedIndex = 0
            End If
        End Sub

        Public Sub Start()
            Dim audioDevices As New Microsoft.DirectX.DirectSound.CaptureDevicesCollection
            ' SelectedIndex is -1 when no device is listed or none is chosen.
            deviceIndex = Form1.ComboBox1.SelectedIndex
            ' Do not start live volume if device name is invalid.
            If deviceIndex <> -1 Then
                ' Create device.
                Dim device As New Microsoft.DirectX.DirectSound.Capture(audioDevices.Item(deviceIndex).DriverGuid)
                ' Create capture buffer.
                Dim bufferDescription As New Microsoft.DirectX.DirectSound.CaptureBufferDescription()
                Dim format As New Microsoft.DirectX.DirectSound.WaveFormat()
                format.BitsPerSample = 16
                format.SamplesPerSecond = 44100
                format.Channels = 2
                ' 2 channels * 16 bits / 8 = 4 bytes per frame, so AverageBytesPerSecond is 4 *
                ' 44100 = 176400.
                format.BlockAlign = format.Channels * format.BitsPerSample / 8
                format.AverageBytesPerSecond = format.BlockAlign * format.SamplesPerSecond
                format.FormatTag = Microsoft.DirectX.DirectSound.WaveFormatTag.Pcm
                bufferDescription.Format = format
                ' Holds exactly SAMPLES frames: 8 * 4 = 32 bytes.
                bufferDescription.BufferBytes = SAMPLES * format.BlockAlign
                ' Create the capture buffer.
                buffer = New Microsoft.DirectX.DirectSound.CaptureBuffer(bufferDescription, device)
                ' Looping capture keeps the buffer filling, so reads from the write cursor get
                ' recent samples.
                buffer.Start(True)
                ' updateProgress loops with no exit, so it runs on its own thread, which does not
                ' keep the program open.
                liveVolumeThread = New System.Threading.Thread(AddressOf updateProgress)
                liveVolumeThread.IsBackground = True
                liveVolumeThread.Start()
            End If
        End Sub




        Public Sub updateProgress()
            Dim absIncrement1 As Double
            Dim absIncrement2 As Double
            Dim progress1 As Double
            Dim progress2 As Double
            Dim increment1 As Double
            Dim increment2 As Double
            Dim samples1 As Integer
            Dim samples2 As Integer
            Dim i As Integer
            Dim delta1 As Double
            Dim delta2 As Double
            Dim frameDelay As Integer
            Dim sampleDelay As Integer
            Dim sampleArray As Array
            'Infinite loop 
            Do
                ' The delays are reread on every reading, so changes take effect on the next one.
                frameDelay = m_frameDelay
                sampleDelay = m_sampleDelay
                ' Read 8 samples
                sampleArray = buffer.Read(0, GetType(Short), _
                    Microsoft.DirectX.DirectSound.LockFlag.FromWriteCursor, SAMPLE_FORMAT_ARRAY)
                samples1 = 0
                samples2 = 0
                For i = 0 To (SAMPLES - 1)
                    samples1 += CType(sampleArray.GetValue(i, 0, 0), Short)
                    samples2 += CType(sampleArray.GetValue(i, 1, 0), Short)
                Next

                ' Compute the average level.  Use Math.Abs function because samples range is -32768 to 32767.
                samples1 = Math.Abs(samples1 \ SAMPLES)
                samples2 = Math.Abs(samples2 \ SAMPLES)
                delta1 = samples1 - Form1.ProgressBar1.Value
                delta2 = samples2 - Form1.ProgressBar2.Value
                ' Progress is kept as a Double so that steps below one unit still add up between
                ' rounded bar values.
                progress1 = Form1.ProgressBar1.Value
                progress2 = Form1.ProgressBar2.Value
                'Find their increments
                increment1 = delta1 / sampleDelay * frameDelay
                ' A floor of 0.01 keeps very small gaps moving. When delta is 0, Sign gives 0 and
                ' the bar stays put.
                If System.Math.Abs(increment1) < 0.01 Then increment1 = System.Math.Sign(delta1) * 0.01

                absIncrement1 = System.Math.Abs(increment1)

                increment2 = delta2 / sampleDelay * frameDelay
                If System.Math.Abs(increment2) < 0.01 Then increment2 = System.Math.Sign(delta2) * 0.01

                absIncrement2 = System.Math.Abs(increment2)

                ' Update progress in frames; stop updating progress if we've reached the required level.
                If Form1.ProgressBar1.Value = samples1 AndAlso Form1.ProgressBar2.Value = samples2 Then
                    ' Wait for the next update interval.
                    System.Threading.Thread.Sleep(sampleDelay)
                Else
                    Do
                        ' Update progress.
                        If Form1.ProgressBar1.Value <> samples1 Then
                            ' When the remaining gap is no larger than one step, the bar snaps to
                            ' the target. This prevents overshoot and lets the inner loop end.
                            If absIncrement1 < System.Math.Abs(samples1 - Form1.ProgressBar1.Value) Then
                                progress1 = progress1 + increment1
                                Form1.ProgressBar1.Value = CInt(System.Math.Round(progress1))
                            Else
                                Form1.ProgressBar1.Value = samples1
                            End If
                        End If
                        If Form1.ProgressBar2.Value <> samples2 Then
                            If absIncrement2 < System.Math.Abs(samples2 - Form1.ProgressBar2.Value) Then
                                progress2 = progress2 + increment2
                                Form1.ProgressBar2.Value = CInt(System.Math.Round(progress2))
                            Else
                                Form1.ProgressBar2.Value = samples2
                            End If
                        End If
                        ' Wait for the next update interval.
                        System.Threading.Thread.Sleep(frameDelay)
                    Loop Until (Form1.ProgressBar1.Value = samples1 AndAlso Form1.ProgressBar2.Value = samples2)
                End If

            Loop

        End Sub
    End Class 'VolumeMeter

End Class
