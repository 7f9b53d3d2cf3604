' Stand-in for Managed DirectX's Microsoft.DirectX.DirectSound sound capture, which is Windows-only
' and captures from a sound card. Each 16-bit PCM .wav file in the folder named by the environment
' variable DIRECTSOUND_DEVICES is one capture device, described by its file name without .wav. A
' started buffer takes in the file's samples in real time, looping it. Only the members that the
' program calls are here.

Public Enum WaveFormatTag
    Pcm = 1
End Enum

Public Enum LockFlag
    FromWriteCursor = 1
End Enum

Public Structure WaveFormat
    Public Property FormatTag As WaveFormatTag
    Public Property Channels As Short
    Public Property BitsPerSample As Short
    Public Property SamplesPerSecond As Integer
    Public Property BlockAlign As Short
    Public Property AverageBytesPerSecond As Integer
End Structure

Public Class CaptureBufferDescription
    Public Property Format As WaveFormat
    Public Property BufferBytes As Integer
End Class

Public Structure DeviceInformation
    Public Property Description As String
    Public Property DriverGuid As Guid
End Structure

Public Class CaptureDevicesCollection
    Private ReadOnly files As New List(Of String)

    ' Every new collection lists the devices in the same sorted order.
    Public Sub New()
        Dim folder As String = Environment.GetEnvironmentVariable("DIRECTSOUND_DEVICES")
        If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return
        For Each file As String In Directory.GetFiles(folder, "*.wav").OrderBy(Function(name) name, StringComparer.Ordinal)
            If CaptureBuffer.ReadPcm16(file) IsNot Nothing Then files.Add(Path.GetFullPath(file))
        Next
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return files.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As DeviceInformation
        Get
            Return New DeviceInformation With {.Description = Path.GetFileNameWithoutExtension(files(index)), .DriverGuid = GuidOf(files(index))}
        End Get
    End Property

    Friend Function FileOf(driverGuid As Guid) As String
        Return files.First(Function(file) GuidOf(file) = driverGuid)
    End Function

    Private Shared Function GuidOf(file As String) As Guid
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(file)))
        End Using
    End Function
End Class

Public Class Capture
    Implements IDisposable

    Friend ReadOnly File As String

    Public Sub New(driverGuid As Guid)
        File = New CaptureDevicesCollection().FileOf(driverGuid)
    End Sub

    ' A file device holds nothing open.
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class CaptureBuffer
    Implements IDisposable

    Private ReadOnly samples As Byte()
    Private ReadOnly format As WaveFormat
    Private ReadOnly ring As Byte()
    Private ReadOnly clock As New Stopwatch()

    Public Sub New(description As CaptureBufferDescription, capture As Capture)
        format = description.Format
        ring = New Byte(description.BufferBytes - 1) {}
        samples = ReadPcm16(capture.File)
    End Sub

    ' The program always loops, so the capture runs until Stop.
    Public Sub Start(looping As Boolean)
        clock.Start()
    End Sub

    Public ReadOnly Property Capturing As Boolean
        Get
            Return clock.IsRunning
        End Get
    End Property

    Public Sub [Stop]()
        clock.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        clock.Stop()
    End Sub

    ' Whole frames taken in at the format's rate since Start.
    Private Function BytesTaken() As Long
        Return CLng(Math.Floor(clock.Elapsed.TotalSeconds * format.SamplesPerSecond)) * format.BlockAlign
    End Function

    ' The ring holds the last bytes taken in, and the write cursor, where the next byte goes, is at
    ' its oldest. Read gives the ring from bufferStartingLocation bytes past that cursor, as an
    ' array of returnedDataType shaped by ranks, so (sample, channel, 0) walks the interleaved frames.
    Public Function Read(bufferStartingLocation As Integer, returnedDataType As Type, flag As LockFlag, ParamArray ranks As Integer()) As Array
        Dim taken As Long = BytesTaken()
        For position As Long = Math.Max(0, taken - ring.Length) To taken - 1
            ring(CInt(position Mod ring.Length)) = samples(CInt(position Mod samples.Length))
        Next
        Dim result As Array = Array.CreateInstance(returnedDataType, ranks)
        Dim bytes(Buffer.ByteLength(result) - 1) As Byte
        For index As Integer = 0 To bytes.Length - 1
            bytes(index) = ring(CInt((taken + bufferStartingLocation + index) Mod ring.Length))
        Next
        Buffer.BlockCopy(bytes, 0, result, 0, bytes.Length)
        Return result
    End Function

    ' The data of a 16-bit PCM .wav file, or Nothing when the file is not one.
    Friend Shared Function ReadPcm16(file As String) As Byte()
        Using reader As New BinaryReader(IO.File.OpenRead(file))
            Dim pcm16 As Boolean = False
            If reader.BaseStream.Length < 12 OrElse ChunkId(reader) <> "RIFF" Then Return Nothing
            reader.ReadInt32()
            If ChunkId(reader) <> "WAVE" Then Return Nothing
            While reader.BaseStream.Position + 8 <= reader.BaseStream.Length
                Dim id As String = ChunkId(reader)
                Dim size As Integer = reader.ReadInt32()
                If id = "data" Then Return If(pcm16, reader.ReadBytes(size), Nothing)
                Dim chunk As Byte() = reader.ReadBytes(size + (size And 1))
                If id = "fmt " Then pcm16 = BitConverter.ToInt16(chunk, 0) = WaveFormatTag.Pcm AndAlso BitConverter.ToInt16(chunk, 14) = 16
            End While
        End Using
        Return Nothing
    End Function

    Private Shared Function ChunkId(reader As BinaryReader) As String
        Return Text.Encoding.ASCII.GetString(reader.ReadBytes(4))
    End Function
End Class
