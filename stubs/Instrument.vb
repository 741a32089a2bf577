''' <summary>
''' Stand-in for the function generator instrument, which is a device and is not here. It is no
''' part of the program. It holds the far end of a pseudo-terminal pair, prints one line for each
''' 10-byte command frame the form sends and, while the last good frame carries the Counter flag,
''' answers with a 7-byte count reply at most once every two seconds.
''' Usage: Instrument.exe FAR-END [COUNTER-INPUT-HZ] [GATE-INDEX]
''' </summary>
Module Instrument
    ReadOnly FlagNames() As String = {"AM", "EX-AM", "FM", "Sweep", "Log", "Counter", "Period", "Duty"}
    ReadOnly GateTimes() As Double = {0.0005, 0.001, 0.005, 0.01, 0.05, 0.1, 0.5, 1}
    Dim Port As IO.FileStream
    Dim CounterOn As Boolean
    Dim GeneratorHz As Double
    Dim InputHz As Double = -1
    Dim GateIndex As Byte = 7

    Sub Main(ByVal Args() As String)
        If Args.Length > 1 Then InputHz = Val(Args(1))
        If Args.Length > 2 Then GateIndex = CByte(Args(2))
        ' Replies go out on a stream of their own, so that the reply timer never shares one with the
        ' blocking read below.
        Dim Input As New IO.FileStream(Args(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
        Port = New IO.FileStream(Args(0), IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite, 1)
        Dim Replies As New Threading.Timer(AddressOf SendReply, Nothing, 2000, 2000)
        Dim Frame(9) As Byte
        Dim Count As Integer
        Dim Chunk(63) As Byte
        Do
            Dim N As Integer = Input.Read(Chunk, 0, Chunk.Length)
            If N <= 0 Then Exit Do
            For I = 0 To N - 1
                ' Bytes before a header &H89 are dropped.
                If Count > 0 Or Chunk(I) = &H89 Then
                    Frame(Count) = Chunk(I)
                    Count = Count + 1
                End If
                If Count = 10 Then
                    Count = 0
                    ShowFrame(Frame)
                End If
            Next
        Loop
        Replies.Dispose()
    End Sub

    Sub ShowFrame(ByVal Frame() As Byte)
        Dim Good As Boolean = Frame(9) = Checksum(Frame, 8)
        Dim Value As Long = Frame(1) + Frame(2) * 256L + Frame(3) * 65536L + Frame(4) * 16777216L
        Dim Line As String = "checksum " & If(Good, "ok", "bad") & ", value " & Value & ", decimals " & Frame(5) & ", unit " & Frame(6)
        If (Frame(7) And &H80) <> 0 Then
            Line = Line & ", duty " & Value & "%"
        Else
            Dim Hz As Double = Value * 10 ^ Frame(6) / 10 ^ Frame(5)
            Line = Line & ", " & Hz & " Hz"
            If Good Then GeneratorHz = Hz
        End If
        Dim Flags As String = ""
        For Bit = 0 To 7
            If (Frame(7) And (1 << Bit)) <> 0 Then Flags = Flags & " " & FlagNames(Bit)
        Next
        Line = Line & ", flags" & If(Flags = "", " none", Flags)
        Select Case Frame(8) And &HFE
            Case &H4 : Line = Line & ", Triangle"
            Case &H8 : Line = Line & ", Square"
            Case &H10 : Line = Line & ", Sinusoid"
            Case &H20 : Line = Line & ", Pulse"
            Case &H40 : Line = Line & ", Anti-Pulse"
            Case Else : Line = Line & ", waveform " & (Frame(8) And &HFE)
        End Select
        If (Frame(8) And 1) <> 0 Then Line = Line & ", -20dB"
        If Good Then CounterOn = (Frame(7) And &H20) <> 0
        Console.WriteLine(Line)
    End Sub

    ''' <summary>
    ''' The checksum that ends both frames: 255 - (sum of bytes 0..Last mod 256).
    ''' </summary>
    Function Checksum(ByVal Data() As Byte, ByVal Last As Integer) As Byte
        Dim Sum As Integer = 0
        For I = 0 To Last
            Sum = Sum + Data(I)
        Next
        Return 255 - (Sum Mod 256)
    End Function

    ''' <summary>
    ''' Reply: &amp;H8B, count in bytes 1-4 low first, gate-time index, checksum = 255 - (sum of
    ''' bytes 0..5 mod 256). The count is the counter input's frequency times the gate time.
    ''' </summary>
    Sub SendReply(ByVal State As Object)
        If Not CounterOn Then Exit Sub
        Dim Hz As Double = If(InputHz >= 0, InputHz, GeneratorHz)
        Dim Count As Long = Math.Round(Hz * GateTimes(GateIndex))
        Dim Reply(6) As Byte
        Reply(0) = &H8B
        For I = 1 To 4
            Reply(I) = (Count >> (8 * (I - 1))) And &HFF
        Next
        Reply(5) = GateIndex
        Reply(6) = Checksum(Reply, 5)
        Port.Write(Reply, 0, 7)
        Port.Flush()
        Console.WriteLine("reply count " & Count & ", gate index " & GateIndex)
    End Sub
End Module
