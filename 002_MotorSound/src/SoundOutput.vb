''' <summary>
''' Sound through OpenAL (OpenTK's binding). Buffers 0-15 hold the motor sounds and 16 the
''' reference; sources 0-3 play the tracks and 5 the reference. With no sound device every call
''' does nothing.
''' </summary>
Public Module SoundOutput
    Private Device As IntPtr = IntPtr.Zero
    Private Context As OpenTK.ContextHandle
    Private Buffers As Integer() = Nothing
    Private Sources As Integer() = Nothing
    ' The buffer index bound to each source, -1 for none.
    Private Bound As Integer() = {-1, -1, -1, -1, -1, -1}

    Public Sub ALInitalize()
        Device = Alc.OpenDevice(Nothing)
        If Device = IntPtr.Zero Then Exit Sub
        Context = Alc.CreateContext(Device, New Integer() {0})
        Alc.MakeContextCurrent(Context)
        Buffers = AL.GenBuffers(17)
        Sources = AL.GenSources(6)
    End Sub

    ''' <summary>
    ''' Releases every source, buffer, the context and the device.
    ''' </summary>
    Public Sub ALFinalize()
        If Sources Is Nothing Then Exit Sub
        For Source As Integer = 0 To Sources.Length - 1
            MatchSound(Source, -1)
        Next
        AL.DeleteSources(Sources)
        AL.DeleteBuffers(Buffers)
        Alc.MakeContextCurrent(OpenTK.ContextHandle.Zero)
        Alc.DestroyContext(Context)
        Alc.CloseDevice(Device)
        Sources = Nothing
        Buffers = Nothing
    End Sub

    ''' <summary>
    ''' Reads a PCM .wav (8 or 16 bit, mono or stereo) into the buffer; a missing file leaves it
    ''' empty. Sources holding the buffer are unbound (and so stopped) first, as OpenAL requires.
    ''' </summary>
    Public Sub LoadSound(ByVal Buffer As Integer, ByVal Path As String)
        If Sources Is Nothing Then Exit Sub
        For Source As Integer = 0 To Sources.Length - 1
            If Bound(Source) = Buffer Then MatchSound(Source, -1)
        Next
        Dim Channels As Integer = 1, Bits As Integer = 16, Rate As Integer = 22050
        Dim Data As Byte() = {}
        If IO.File.Exists(Path) Then
            Using Reader As New IO.BinaryReader(IO.File.OpenRead(Path))
                Reader.ReadBytes(12)
                Do While Reader.BaseStream.Position + 8 <= Reader.BaseStream.Length
                    Dim Chunk As String = Text.Encoding.ASCII.GetString(Reader.ReadBytes(4))
                    Dim Size As Integer = Reader.ReadInt32
                    Dim Content As Byte() = Reader.ReadBytes(Size + (Size Mod 2))
                    If Chunk = "fmt " Then
                        Channels = BitConverter.ToInt16(Content, 2)
                        Rate = BitConverter.ToInt32(Content, 4)
                        Bits = BitConverter.ToInt16(Content, 14)
                    ElseIf Chunk = "data" Then
                        Data = Content.Take(Size).ToArray
                    End If
                Loop
            End Using
        End If
        Dim Format As ALFormat
        If Channels = 1 Then
            Format = If(Bits = 8, ALFormat.Mono8, ALFormat.Mono16)
        Else
            Format = If(Bits = 8, ALFormat.Stereo8, ALFormat.Stereo16)
        End If
        AL.BufferData(Buffers(Buffer), Format, Data, Data.Length, Rate)
    End Sub

    ''' <summary>
    ''' Binds a buffer to a source, -1 unbinds; binding the buffer it already holds changes nothing.
    ''' </summary>
    Public Sub MatchSound(ByVal Source As Integer, ByVal Buffer As Integer)
        If Sources Is Nothing OrElse Bound(Source) = Buffer Then Exit Sub
        StopSound(Source)
        AL.Source(Sources(Source), ALSourcei.Buffer, If(Buffer < 0, 0, Buffers(Buffer)))
        Bound(Source) = Buffer
    End Sub

    ''' <summary>
    ''' Sets pitch, gain and looping, and starts the source unless it is playing.
    ''' </summary>
    Public Sub PlaySound(ByVal Source As Integer, ByVal Pitch As Double, ByVal Gain As Double, ByVal Looping As Boolean)
        If Sources Is Nothing Then Exit Sub
        ModSound(Source, Pitch, Gain, Looping)
        If AL.GetSourceState(Sources(Source)) <> ALSourceState.Playing Then AL.SourcePlay(Sources(Source))
    End Sub

    Public Sub StopSound(ByVal Source As Integer)
        If Sources Is Nothing Then Exit Sub
        AL.SourceStop(Sources(Source))
    End Sub

    ''' <summary>
    ''' Sets pitch, gain and looping without starting the source.
    ''' </summary>
    Public Sub ModSound(ByVal Source As Integer, ByVal Pitch As Double, ByVal Gain As Double, ByVal Looping As Boolean)
        If Sources Is Nothing Then Exit Sub
        AL.Source(Sources(Source), ALSourcef.Pitch, CSng(Pitch))
        AL.Source(Sources(Source), ALSourcef.Gain, CSng(Gain))
        AL.Source(Sources(Source), ALSourceb.Looping, Looping)
    End Sub
End Module
