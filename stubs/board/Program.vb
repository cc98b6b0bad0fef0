' Stand-in for the LCIC-WIM load-cell board, which cannot be had. It serves the board's side of the
' serial protocol on a pty (the far end of a socat pair whose other end is the program's COM<n>) and
' computes every reply from its own state: the registers and a weight signal made from the items of
' an items file passing over the scale. The same items file gives the same replies at the same time.
'   mono Board.exe <pty path> [items file]      (BOARD_TRACE=1 prints commands and replies)
' Items file, one item per line, blank lines and text after '#' ignored, '.' as decimal point:
'   weight  in_ms  between_ms  out_ms  gap_ms         (missing fields: 100 300 100 1000)
' gap_ms is the pause before the item (from the start, or from the previous item leaving the OUT
' sensor); in_ms / out_ms the time the item covers the IN / OUT sensor; between_ms the time between
' them. Time base: ms since the stand-in started. The load ramps up over the IN time, stays at the
' weight between the sensors and ramps down over the OUT time. A/D count = 20000 (empty scale)
' + load / factor (register 7) + a fixed pseudo-noise of -3..3 counts. Weight = (A/D averaged over
' register 23 ms - zero (register 6)) * factor, rounded to the resolution of register 5.
' Inputs: 1 = IN sensor, 2 = OUT sensor (polarity register 828), 3 = static mode (on when the
' environment names BOARD_STATIC); "Z" (manual zero, stand-in's letter) then zeroes the scale.
' "s" is 18 (pause) while an item stays between the sensors longer than register 807. "w" answers
' READY, or "StartErr =" with the bits of the parameters that contradict each other.
' "F" starts fast mode (the capture command is not in the code; this is the stand-in's choice):
' one line "<weight in units of the resolution's last digit>"+CR (the program's Resolution_factor:
' 0.1 for resolution 0.5) every 1 + register 919 ms, sent in portions of the block size that "h"
' takes from register 904, until "x" (reply "xms=<capture ms>"+CR). The board keeps that capture:
' "K" answers its line count, "D" (stand-in's letter) sends its lines again in portions of the block
' size with register 919 ms after each line, then "Dms=<capture ms>"+CR; "x" stops that read-back.
' RS485: a run of the same command character (sent 5 times at an address) counts once; ":999"+CR
' answers "<address> OK", ":<address>"+CR selects ("A<address>") or deselects the board.
Module Program
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ReadOnly Res() As Double = {0.0001, 0.0002, 0.0005, 0.001, 0.002, 0.005, 0.01, 0.02, 0.05, 0.1, 0.2, 0.5, 1, 2, 5, 10, 20, 50}
    ReadOnly Version As String = If(Environment.GetEnvironmentVariable("BOARD_VERSION"), "4.30") ' firmware version, "V" and "~"
    Const Offset As Long = 20000 ' A/D count of the empty scale; register 6 (zero) starts there
    Dim Regs As New Dictionary(Of Integer, Double)
    Dim Items As New List(Of Double()) ' weight, in, between, out, start (ms)
    Dim Port As SerialPort
    ReadOnly Clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
    ReadOnly Trace As Boolean = Environment.GetEnvironmentVariable("BOARD_TRACE") IsNot Nothing
    ReadOnly StaticMode As Boolean = Environment.GetEnvironmentVariable("BOARD_STATIC") IsNot Nothing
    Dim Line As String, LineAt As Long, PendingW As Integer = -1
    Dim LastCmd As Char, LastCmdAt As Long = -100
    Dim Addr As Integer, Selected As Boolean = True
    Dim FastFrom As Long = -1, FastLines As Integer, FastBuf As New StringBuilder, Block As Integer
    Dim Capt As New List(Of String), CaptMs As Long, DumpAt As Long = -1, DumpLines As Integer
    Dim Cleared As Integer, QFrom As Long = -1, QDue As Long = -1

    Sub Main(args As String())
        If args.Length < 1 Then Console.Error.WriteLine("usage: Board.exe <pty path> [items file]") : Environment.Exit(2)
        ' Start values: the defaults the program's cD_ constants and read calls name.
        Dim d() As Double = {2, 1, 3, 0, 4, 150000, 5, 11, 6, 20000, 7, 0.01234, 23, 50, 24, 50, 25, 50,
            101, 0, 102, 0, 103, 0, 104, 0, 111, 0, 112, 0, 113, 0, 114, 0, 115, 115200, 301, 0, 303, 500, 304, 5,
            314, 1, 555, 0, 801, 1, 802, 80, 803, 3, 804, 3, 806, 100, 807, 200, 808, 1, 809, 0, 811, 100,
            812, 1000, 821, 10, 822, 40000, 823, 10, 824, 80000, 825, 10, 828, 1, 829, 200, 831, 0, 832, 25,
            833, 300, 834, 80, 835, 80, 839, 1000, 840, 1000, 841, 1000, 842, 1000, 843, 1, 844, 170, 845, 2000,
            846, 1000, 847, 0, 850, 0, 904, 0, 919, 0, 1039, 0, 1047, 1, 1048, -10, 1049, 15, 1050, 4,
            1053, 2.5, 1054, -1000, 1055, 10000, 1056, 1, 1057, 1, 1058, 2.5, 1059, 1, 1065, 0,
            1071, 350, 1072, 250, 1073, 50, 1074, 0, 1210, 1}
        For i = 0 To d.Length - 1 Step 2 : Regs(CInt(d(i))) = d(i + 1) : Next
        SetWords(1024, 11, "STAND-IN CALIBRATION")
        SetWords(1066, 5, "SIM000000001")
        If args.Length > 1 Then LoadItems(args(1))
        Addr = CInt(Regs(301))
        Port = New SerialPort(args(0), 115200) With {.Encoding = Encoding.GetEncoding(28591), .WriteTimeout = 500}
        Port.Open()
        Console.WriteLine("board stand-in on " & args(0) & ", " & Items.Count & " items")
        Dim buf(4095) As Byte
        Do
            Dim n = Port.BytesToRead
            If n > 0 Then
                n = Port.Read(buf, 0, Math.Min(n, buf.Length))
                For i = 0 To n - 1 : Take(ChrW(buf(i))) : Next
            Else
                Threading.Thread.Sleep(1)
            End If
            Tick(Clock.ElapsedMilliseconds)
        Loop
    End Sub

    Sub LoadItems(path As String)
        Dim start As Double = 0
        For Each raw In IO.File.ReadAllLines(path)
            Dim f = raw.Split("#"c)(0).Split({" "c, ChrW(9), ","c}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length = 0 Then Continue For
            Dim v() As Double = {0, 100, 300, 100, 1000}
            For i = 0 To Math.Min(f.Length, 5) - 1
                v(i) = Double.Parse(f(i), Inv)
                If i > 0 Then v(i) = Math.Max(0, Math.Round(v(i)))
            Next
            start += v(4)
            Items.Add({v(0), v(1), v(2), v(3), start})
            start += v(1) + v(2) + v(3)
        Next
    End Sub

    ' Words of 3 characters, first character in the high byte; a 0 word ends the text.
    Sub SetWords(first As Integer, count As Integer, text As String)
        For w = 0 To count - 1
            Dim v = 0
            For k = 0 To 2
                Dim i = 3 * w + k
                v = v * 256 + If(i < text.Length, AscW(text(i)), 0)
            Next
            Regs(first + w) = v
        Next
    End Sub

    Sub Take(c As Char)
        Dim t = Clock.ElapsedMilliseconds
        If Line IsNot Nothing AndAlso t - LineAt > 1000 Then Line = Nothing ' an unfinished command is dropped
        If Line IsNot Nothing Then
            If c = vbCr Then
                Dim l = Line : Line = Nothing : DoLine(l, t)
            Else
                Line &= c
            End If
        ElseIf c = ":"c OrElse (Selected AndAlso FastFrom < 0 AndAlso (c = "R"c OrElse c = "W"c OrElse
                (PendingW >= 0 AndAlso "0123456789+-.".IndexOf(c) >= 0))) Then
            Line = c : LineAt = t
        ElseIf Selected AndAlso ((FastFrom < 0 AndAlso DumpAt < 0) OrElse c = "x"c) AndAlso "VI~?<OxSKh/nsTtGQNPYwFZD".IndexOf(c) >= 0 Then
            If c = LastCmd AndAlso t - LastCmdAt < 3 Then Return
            LastCmd = c : LastCmdAt = t : PendingW = -1
            If Trace Then Console.WriteLine(t & " " & c)
            Command(c, t)
        End If
    End Sub

    Sub DoLine(l As String, t As Long)
        If Trace Then Console.WriteLine(t & " " & l)
        Dim n As Integer
        Select Case l(0)
            Case "R"c
                If Integer.TryParse(l.Substring(1), n) Then Send(n & vbCr & RegText(n) & vbCr)
            Case "W"c
                If Integer.TryParse(l.Substring(1), n) Then PendingW = n : Send(n & vbCr)
            Case ":"c
                Dim a = l.Trim(":"c)
                If a = "999" Then
                    Selected = True : Send(Addr.ToString("00") & " OK" & vbCr)
                ElseIf Integer.TryParse(a, n) Then
                    Selected = (n = Addr)
                    If Selected Then Send("A" & n & vbCr)
                End If
            Case Else
                Dim v As Double
                If PendingW >= 0 AndAlso Double.TryParse(l, NumberStyles.Float, Inv, v) Then Regs(PendingW) = v : Send(l & " OK" & vbCr)
                PendingW = -1
        End Select
    End Sub

    Function RegText(n As Integer) As String
        If Not Regs.ContainsKey(n) Then Return "-1.797693e+308" ' the board's "no value"
        If (n >= 1024 AndAlso n <= 1034) OrElse (n >= 1065 AndAlso n <= 1070) Then Return Regs(n).ToString("0.000000e+00", Inv)
        Return Regs(n).ToString("R", Inv)
    End Function

    Sub Command(c As Char, t As Long)
        Dim r = Done(t) - 1 ' latest result
        Select Case c
            Case "V"c : Send("LCIC-WIM/V" & Version & ChrW(0))
            Case "~"c : Send("~" & Version & vbCr)
            Case "?"c
                Dim w = Weight(t)
                Send(w.ToString(If(w < 0, "0.00000e+00", "0.000000e+00"), Inv) & vbCr) ' at most 14 bytes
            Case "<"c : Send(Adc(t) & vbCr)
            Case "I"c
                Dim p = Phase(t), nc = Regs(828) = 0
                Send("0" & Bit(StaticMode) & Bit((p = 3) Xor nc) & Bit((p = 1) Xor nc) & vbCr)
            Case "O"c
                Dim busy = Phase(t) > 0, inR = r >= 0 AndAlso InRange(r)
                Dim out2 = If(Regs(843) = 0, busy, inR AndAlso Within(t, r, 839, 840))
                Send(Bit(r >= 0 AndAlso TimingError(r)) & Bit(r >= 0 AndAlso Not inR AndAlso Within(t, r, 841, 842)) & Bit(out2) & Bit(Not busy) & vbCr)
            Case "x"c
                DumpAt = -1
                If FastFrom >= 0 Then
                    CaptMs = t - FastFrom
                    Send(FastBuf.ToString() & "xms=" & CaptMs & vbCr)
                    FastFrom = -1 : FastBuf.Clear()
                Else
                    Send("xms=0" & vbCr)
                End If
            Case "F"c : FastFrom = t : FastLines = 0 : FastBuf.Clear() : Capt.Clear()
            Case "D"c : DumpAt = t : DumpLines = 0 : FastBuf.Clear()
            Case "S"c : Addr = CInt(Regs(301)) : Send("S" & vbCr)
            Case "K"c : Send("K=" & Capt.Count & vbCr)
            Case "h"c : Block = CInt(Regs(904)) : Send("h" & vbCr)
            Case "/"c : Send("/" & vbCr)
            Case "n"c : Send("#" & Addr & vbCr)
            Case "s"c : Send("s" & If(Paused(t), 18, Phase(t)) & vbCr)
            Case "T"c, "t"c
                Dim i = If(c = "T"c, r, r - 1), f() As Double = {0, 0, 0, 0}
                If i >= 0 Then f = Items(i)
                Send(String.Format(Inv, "{0,8}" & vbTab & "{1,8}" & vbTab & "{2,8}" & vbTab & "{3,8}" & If(Double.Parse(Version, Inv) < 4.02, "", vbTab & "{4,8}"),
                    If(i >= 0, i + 1 - Cleared, 0), f(1), f(2), f(3), f(1) + f(2) + f(3)) & vbCr) ' time on scale from 4.02
            Case "G"c : Send(Fmt(If(r >= 0, Result(r), 0)) & vbCr)
            Case "Q"c : QFrom = t : QDue = t + CLng(Regs(845)) : Send("<Q" & vbCr)
            Case "N"c, "P"c
                If r >= 0 Then
                    Dump(c, Items(r)(4) - 100, Ends(r) + 100, Items(r))
                ElseIf c = "P"c Then
                    Dump(c, 0, 0, Nothing)
                Else
                    Dim from = If(QFrom >= 0, QFrom, t - CLng(Regs(845)))
                    Dump(c, from, from + CLng(Regs(845)), Nothing)
                End If
            Case "Y"c : Cleared = Done(t) : Send("Y" & vbCr)
            Case "w"c ' the program reads 50 bytes and takes the number at their end
                Dim er = If(Regs(806) > Regs(807), 2, 0) Or If(Regs(811) > Regs(812), 4, 0) Or If(Regs(812) > Regs(4), 8, 0) Or
                    If(Regs(822) > Regs(824), 16, 0) Or If(Regs(821) > Regs(822), 32, 0) Or If(Regs(834) > Regs(833), 128, 0)
                Send("w" & vbCr & If(er = 0, "READY" & vbCr, "StartErr =" & er.ToString().PadLeft(38)))
            Case "Z"c
                If StaticMode Then Regs(6) += Net(t, Math.Max(1, CInt(Regs(23)))) / Factor()
                Send("Z" & vbCr)
        End Select
    End Sub

    Sub Tick(t As Long)
        If FastFrom >= 0 Then
            Dim period = 1 + Math.Max(0, CLng(Regs(919)))
            While FastFrom + FastLines * period <= t
                Capt.Add(Math.Round(Rounded(Net(FastFrom + FastLines * period, 1)) / 10 ^ Math.Floor(Math.Log10(Resolution()) + 0.000001)).ToString(Inv))
                FastLines += 1 : Queue(Capt(FastLines - 1), FastLines)
            End While
        End If
        While DumpAt >= 0 AndAlso DumpAt + DumpLines * CLng(Regs(919)) <= t
            If DumpLines = Capt.Count Then Send(FastBuf.ToString() & "Dms=" & CaptMs & vbCr) : FastBuf.Clear() : DumpAt = -1 : Exit While
            DumpLines += 1 : Queue(Capt(DumpLines - 1), DumpLines)
        End While
        If QDue >= 0 AndAlso t >= QDue Then QDue = -1 : Send("Q>" & vbCr)
    End Sub

    ' Line n of a capture or its read-back; each full block of lines is sent at once.
    Sub Queue(line As String, n As Integer)
        FastBuf.Append(line).Append(vbCr)
        If n Mod Math.Max(1, Block) = 0 Then Send(FastBuf.ToString()) : FastBuf.Clear()
    End Sub

    ' "<k> <weight>" lines separated by LF between a header and an end line; sensor events are the
    ' codes -10000 IN on, -20000 IN off, -30000 OUT on, -50000 OUT off.
    Sub Dump(c As Char, from As Double, upTo As Double, it As Double())
        Dim sb As New StringBuilder(c & vbLf), k = 0
        Dim ev = If(it Is Nothing, New Double() {}, New Double() {it(4), it(4) + it(1), it(4) + it(1) + it(2), it(4) + it(1) + it(2) + it(3)})
        Dim codes() As Integer = {-10000, -20000, -30000, -50000}, e = 0
        Dim stp = Math.Max(1, Math.Ceiling((upTo - from) / 4900))
        Dim tt = from
        While tt < upTo
            While e < ev.Length AndAlso ev(e) <= tt
                sb.Append(k).Append(" "c).Append(codes(e)).Append(vbLf) : k += 1 : e += 1
            End While
            sb.Append(k).Append(" "c).Append(Fmt(Weight(CLng(tt)))).Append(vbLf) : k += 1
            tt += stp
        End While
        Send(sb.Append("END ").Append(k).Append(vbLf).ToString())
    End Sub

    Function Bit(b As Boolean) As String
        Return If(b, "1", "0")
    End Function

    Function Load(t As Double) As Double
        For Each it In Items
            Dim s = it(4), a = s + it(1), b = a + it(2), e = b + it(3)
            If t < s Then Return 0
            If t < e Then
                If t < a Then Return it(0) * (t - s) / it(1)
                If t < b Then Return it(0)
                Return it(0) * (e - t) / it(3)
            End If
        Next
        Return 0
    End Function

    Function Factor() As Double
        Return If(Regs(7) > 0, Regs(7), 1)
    End Function

    Function Adc(t As Long) As Long
        Dim noise = CInt(((t * 2654435761L) And &HFFFFFFFFL) >> 13) Mod 7 - 3
        Return Math.Max(-8388607, Math.Min(8388607, Offset + CLng(Math.Round(Load(t) / Factor())) + noise))
    End Function

    ' Net weight at t, averaged over the last n ms of A/D counts.
    Function Net(t As Long, n As Integer) As Double
        Dim sum As Double = 0
        For k = 0 To n - 1 : sum += Adc(t - k) : Next
        Return (sum / n - Regs(6)) * Factor()
    End Function

    Function Resolution() As Double
        Return Res(Math.Max(0, Math.Min(Res.Length - 1, CInt(Regs(5)))))
    End Function

    Function Rounded(w As Double) As Double
        Dim v = Math.Round(w / Resolution()) * Resolution()
        Return If(v = 0, 0, v)
    End Function

    Function Weight(t As Long) As Double
        Return Rounded(Net(t, Math.Max(1, CInt(Regs(23)))))
    End Function

    Function Fmt(w As Double) As String
        Return w.ToString("F" & Math.Max(0, CInt(Math.Ceiling(-Math.Log10(Resolution()) - 0.000001))), Inv)
    End Function

    Function Ends(i As Integer) As Double
        Return Items(i)(4) + Items(i)(1) + Items(i)(2) + Items(i)(3)
    End Function

    Function Done(t As Long) As Integer ' results so far: items that have left the OUT sensor
        Dim n = 0
        While n < Items.Count AndAlso Ends(n) <= t : n += 1 : End While
        Return n
    End Function

    Function Paused(t As Long) As Boolean
        For Each it In Items
            If t >= it(4) + it(1) + Regs(807) AndAlso t < it(4) + it(1) + it(2) Then Return True
        Next
        Return False
    End Function

    Function Phase(t As Long) As Integer ' 0 scale free, 1 on IN sensor, 2 between sensors, 3 on OUT sensor
        For Each it In Items
            Dim s = it(4)
            If t >= s AndAlso t < s + it(1) + it(2) + it(3) Then Return If(t < s + it(1), 1, If(t < s + it(1) + it(2), 2, 3))
        Next
        Return 0
    End Function

    ' Mean weight over the time between the sensors, times the correction factor (register 808).
    Function Result(i As Integer) As Double
        Dim a = CLng(Items(i)(4) + Items(i)(1)), n = Math.Max(1, CInt(Items(i)(2))), sum As Double = 0
        For k = 0 To n - 1 : sum += Net(a + k, 1) : Next
        Return Rounded(sum / n * Regs(808))
    End Function

    Function InRange(i As Integer) As Boolean
        Dim w = Result(i)
        Return w >= Regs(811) AndAlso w <= Regs(812)
    End Function

    Function TimingError(i As Integer) As Boolean
        Return Items(i)(1) < Regs(821) OrElse Items(i)(1) > Regs(822) OrElse Result(i) > Regs(4)
    End Function

    ' An output pulse after result i: register dly ms delay, register dur ms long.
    Function Within(t As Long, i As Integer, dly As Integer, dur As Integer) As Boolean
        Dim s = Ends(i) + Regs(dly)
        Return t >= s AndAlso t < s + Regs(dur)
    End Function

    Sub Send(s As String)
        If Trace Then Console.WriteLine("  -> " & s.Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(ChrW(0), "\0"))
        Try
            Port.Write(s)
        Catch ex As TimeoutException ' nobody reads the COM end: the reply is lost, as on a wire
        End Try
    End Sub
End Module
