' Stand-in for the A/D unit, not the device: it plays the unit on standard input and output, which
' socat joins to a pseudo-terminal. The input voltage comes from a signal file,
' "dc amplitude frequency" (V, V, Hz), read afresh at each command.
Module ADunit
    ' Sample period in ms for T1 to T7, and the input gain for R0 to R2.
    ReadOnly Periods() As Double = {0.025, 0.03, 0.1, 0.2, 1, 2, 10}
    ReadOnly Gains() As Double = {10, 1, 0.1}
    ' Volts per count on R1: 1.85 V reads 188 counts above the mid scale 512.
    Const K As Double = 1.85 / 188
    Dim SignalFile As String
    Dim Output As Stream
    Dim Period As Double = Periods(0)
    Dim Gain As Double = Gains(1)
    Dim Shift As Char = "1"c
    Dim External As Boolean
    Dim Dc, Amplitude, Frequency As Double
    Dim Streamer As Thread
    Dim StopStream As Boolean

    Sub Main(ByVal args() As String)
        SignalFile = args(0)
        Output = Console.OpenStandardOutput()
        Dim input As Stream = Console.OpenStandardInput()
        Dim line As String = ""
        Do
            Dim b As Integer = input.ReadByte()
            If b < 0 Then Exit Do
            ' A "P" while streaming ends the stream; its reply follows the last sample.
            If Streamer IsNot Nothing AndAlso b = AscW("P") Then
                StopStream = True
                Streamer.Join()
                Streamer = Nothing
                Send("P")
                Continue Do
            End If
            Send(ChrW(b))
            If b = 10 Then
                Act(line)
                line = ""
            Else
                line &= ChrW(b)
            End If
        Loop
    End Sub

    Sub Act(ByVal cmd As String)
        If cmd.Length < 2 Then Exit Sub
        ReadSignal()
        Dim digit As Integer = AscW(cmd(1)) - AscW("0"c)
        Select Case cmd(0)
            Case "T"c
                If digit >= 1 And digit <= 7 Then Period = Periods(digit - 1)
            Case "R"c
                If digit >= 0 And digit <= 2 Then Gain = Gains(digit)
            Case "V"c
                Shift = cmd(1)
            Case "G"c
                External = cmd(1) = "E"c
            Case "N"c
                External = False
        End Select
        Select Case cmd.Substring(0, 2)
            Case "QQ"
                Dim c As Integer = Count(Volts(0))
                Send((c \ 4).ToString("X2") & ((c Mod 4) * 64).ToString("X2") & vbLf)
            Case "MM"
                Send("ADunit stand-in 1.0" & vbLf)
            Case "ST"
                If Streamer Is Nothing Then
                    StopStream = False
                    Streamer = New Thread(AddressOf Stream) With {.IsBackground = True}
                    Streamer.Start()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Two hex digits a sample at t = n × period, paced at one a period but no faster than one a
    ''' millisecond; with the external trigger, "XX" before every 500 samples.
    ''' </summary>
    Sub Stream()
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim pace As Double = Math.Max(Period, 1)
        Dim n As Long = 0
        Do Until StopStream
            If External And n Mod 500 = 0 Then Send("XX")
            Send(Sample(Count(Volts(n * Period / 1000))).ToString("X2"))
            n += 1
            Dim wait As Double = n * pace - clock.Elapsed.TotalMilliseconds
            If wait > 0 Then Thread.Sleep(CInt(wait))
        Loop
    End Sub

    Sub ReadSignal()
        Dim parts() As String = File.ReadAllText(SignalFile).Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Dc = Val(parts(0))
        Amplitude = Val(parts(1))
        Frequency = Val(parts(2))
    End Sub

    Function Volts(ByVal t As Double) As Double
        Return Dc + Amplitude * Math.Sin(2 * Math.PI * Frequency * t)
    End Function

    ' 10-bit count on the current range, mid scale 512.
    Function Count(ByVal v As Double) As Integer
        Return Math.Min(1023, Math.Max(0, CInt(Math.Round(512 + v * Gain / K))))
    End Function

    ' The 8-bit sample that gain V1, V2 or V4 makes of a count.
    Function Sample(ByVal c As Integer) As Integer
        Select Case Shift
            Case "2"c
                c = (c - 256) \ 2
            Case "4"c
                c = c - 384
            Case Else
                c = c \ 4
        End Select
        Return Math.Min(255, Math.Max(0, c))
    End Function

    Sub Send(ByVal reply As String)
        Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(reply)
        SyncLock Output
            Output.Write(bytes, 0, bytes.Length)
            Output.Flush()
        End SyncLock
    End Sub
End Module
