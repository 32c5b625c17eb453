' Stand-in for EnOcean radio sensors and switches heard by the gateway: typed commands build ERP1
' telegrams (RPS, 4BS, D1, D2, secure teach-in and secure rocker presses with an AES-128 CMAC) and
' send them on the gateway line as packet type 1.
Imports System.Security.Cryptography

Public Class SecureSwitch
    Public Key As Byte()
    Public Rlc As Integer
End Class

Public Module Secure
    Public ReadOnly DataIV As Byte() = ParseHex("3410de8f1aba3eff9f5a117172eacabd")

    ''' <summary>AES-128 of one 16-byte block (ECB, no padding).</summary>
    Public Function AesBlock(key As Byte(), block As Byte()) As Byte()
        Using a As Aes = Aes.Create()
            a.Mode = CipherMode.ECB
            a.Padding = PaddingMode.None
            a.Key = key
            Dim r(15) As Byte
            a.CreateEncryptor().TransformBlock(block, 0, 16, r, 0)
            Return r
        End Using
    End Function

    ''' <summary>One-bit left shift of a 128-bit value, xor 0x87 when the top bit falls out (RFC 4493).</summary>
    Private Function Dbl(v As Byte()) As Byte()
        Dim r(15) As Byte
        For i As Integer = 0 To 15
            r(i) = CByte(((CInt(v(i)) << 1) And &HFF) Or If(i < 15, v(i + 1) >> 7, 0))
        Next
        If (v(0) And &H80) <> 0 Then r(15) = r(15) Xor CByte(&H87)
        Return r
    End Function

    Public Sub Subkeys(key As Byte(), ByRef k1 As Byte(), ByRef k2 As Byte())
        k1 = Dbl(AesBlock(key, New Byte(15) {}))
        k2 = Dbl(k1)
    End Sub

    ''' <summary>AES-CMAC (RFC 4493), full 16 bytes.</summary>
    Public Function Cmac(key As Byte(), msg As Byte()) As Byte()
        Dim k1 As Byte() = Nothing, k2 As Byte() = Nothing
        Subkeys(key, k1, k2)
        Dim n As Integer = Math.Max(1, (msg.Length + 15) \ 16)
        Dim complete As Boolean = msg.Length > 0 AndAlso msg.Length Mod 16 = 0
        Dim x(15) As Byte
        For blk As Integer = 0 To n - 1
            Dim m(15) As Byte
            For i As Integer = 0 To 15
                Dim p As Integer = blk * 16 + i
                If p < msg.Length Then
                    m(i) = msg(p)
                ElseIf p = msg.Length Then
                    m(i) = &H80
                End If
                If blk = n - 1 Then m(i) = m(i) Xor If(complete, k1(i), k2(i))
                m(i) = m(i) Xor x(i)
            Next
            x = AesBlock(key, m)
        Next
        Return x
    End Function

    ''' <summary>Payload of a secure press (RORG 0x30): encrypted data byte, then the CMAC's first 3 bytes.</summary>
    Public Function PressPayload(sw As SecureSwitch, code As Integer) As Byte()
        Dim rhi As Byte = CByte((sw.Rlc >> 8) And &HFF), rlo As Byte = CByte(sw.Rlc And &HFF)
        ' Data: AES-CBC with the fixed IV over (RLC hi, RLC lo, 14 zeros), first byte xor the code.
        Dim block(15) As Byte
        block(0) = rhi : block(1) = rlo
        For i As Integer = 0 To 15 : block(i) = block(i) Xor DataIV(i) : Next
        Dim data As Byte = CByte(AesBlock(sw.Key, block)(0) Xor code)
        Dim mac As Byte() = Cmac(sw.Key, {&H30, data, rhi, rlo})
        Return {data, mac(0), mac(1), mac(2)}
    End Function
End Module

Public Module Commands
    Public Gateway As GatewaySim
    Public Stick As StickSim
    Private ReadOnly secures As New Dictionary(Of UInteger, SecureSwitch)
    Private ReadOnly taught As New Dictionary(Of UInteger, String)
    Private ReadOnly rnd As New Random()

    Public Const Help As String =
"Commands (ID = 8 hex digits of the sender, MSB first; HEX = hex bytes, blanks between them allowed):
  rps ID A0|A1|B0|B1|release|HEX   RPS F6 rocker (A0=30 A1=10 B0=70 B1=50 release=00)
  teach ID FF-TT [MANUF]           4BS A5 teach-in with EEP A5-FF-TT (e.g. 06-01, 07-01, 09-04), manufacturer hex (default 7FF)
  lux ID LUX [06-01|06-02|08-01]   4BS brightness data (default: the EEP taught for ID, else 06-01)
  motion ID on|off [07-01|07-02]   4BS motion data (default: the EEP taught for ID, else 07-01)
  co2 ID PPM [TEMP_C [HUM_%]]      4BS A5-09-04 data (defaults 21 C, 45 %)
  a5 ID HEX4                       raw 4BS data, wire order DB3 DB2 DB1 DB0
  d1 ID HEX...  |  d2 ID HEX...    VLD/D1 telegram with these payload bytes
  erp ID RORG HEX...               any ERP1 telegram
  secteach ID [KEY32HEX [RLC]]     secure teach-in pair (RORG 35; random key, RLC 0 if not given)
  secpress ID A0|A1|B0|B1|release  secure press (RORG 30, AES-CMAC); RLC counts up by one per press
  dbm N                            signal strength sent with telegrams and answers (now -N dBm)
  state                            show the simulated ballasts
  stickdone ID                     sensor stick reports ID done: sends F + ID (LSB first)
  dcp PATH                         write a sample firmware package (.dcp)
  help | quit"

    Private Function ParseId(s As String) As UInteger
        If s.Length <> 8 Then Throw New FormatException("ID must be 8 hex digits: " & s)
        Return Convert.ToUInt32(s, 16)
    End Function

    Private Function Clamp(v As Double) As Byte
        Return CByte(Math.Max(0, Math.Min(255, Math.Round(v))))
    End Function

    ''' <summary>ERP1: RORG, payload, sender ID MSB first, status 0; OptData 01 FF FF FF FF dBm 00.</summary>
    Public Sub SendErp1(id As UInteger, rorg As Byte, payload As Byte(), what As String)
        Dim data As New List(Of Byte) From {rorg}
        data.AddRange(payload)
        ' The status byte is always 0 here; real rocker switches (F6) set the T21 and NU bits in
        ' it, so these telegrams always show both bits cleared.
        data.AddRange({CByte(id >> 24), CByte((id >> 16) And &HFF), CByte((id >> 8) And &HFF), CByte(id And &HFF), 0})
        ' The subtelegram count is always 1 and the strength is the one set value, unlike a real
        ' gateway, which reports what it received for each telegram.
        Gateway.Send(1, data.ToArray(), {1, &HFF, &HFF, &HFF, &HFF, Gateway.Dbm, 0}, what)
    End Sub

    Private Sub Send4bs(id As UInteger, db3 As Byte, db2 As Byte, db1 As Byte, db0 As Byte, what As String)
        SendErp1(id, &HA5, {db3, db2, db1, db0}, what)
    End Sub

    Private Function ButtonCode(s As String, a0 As Integer, a1 As Integer, b0 As Integer, b1 As Integer, rel As Integer) As Integer
        Select Case s.ToUpperInvariant()
            Case "A0" : Return a0
            Case "A1" : Return a1
            Case "B0" : Return b0
            Case "B1" : Return b1
            Case "RELEASE", "R", "OFF" : Return rel
            Case Else : Return -1
        End Select
    End Function

    ''' <summary>Runs one typed line; returns False for quit.</summary>
    Public Function Run(line As String) As Boolean
        Dim w As String() = line.Split({" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
        If w.Length = 0 Then Return True
        Dim cmd As String = w(0).ToLowerInvariant()
        Try
            Select Case cmd
                Case "quit", "exit", "q"
                    Return False
                Case "help", "?"
                    Console.WriteLine(Help)
                Case "rps"
                    Dim code As Integer = ButtonCode(w(2), &H30, &H10, &H70, &H50, 0)
                    If code < 0 Then code = Convert.ToByte(w(2), 16)
                    SendErp1(ParseId(w(1)), &HF6, {CByte(code)}, "rps " & w(2).ToUpper())
                Case "teach"
                    Dim id As UInteger = ParseId(w(1))
                    Dim ft As String() = w(2).Split("-"c)
                    Dim func As Integer = Convert.ToInt32(ft(ft.Length - 2), 16), typ As Integer = Convert.ToInt32(ft(ft.Length - 1), 16)
                    Dim manuf As Integer = If(w.Length > 3, Convert.ToInt32(w(3), 16), &H7FF)
                    taught(id) = func.ToString("X2") & "-" & typ.ToString("X2")
                    Send4bs(id, CByte(((func << 2) Or (typ >> 5)) And &HFF), CByte((((typ And 31) << 3) Or ((manuf >> 8) And 7)) And &HFF),
                            CByte(manuf And &HFF), &H80, "teach-in A5-" & taught(id))
                Case "lux"
                    Dim id As UInteger = ParseId(w(1))
                    Dim lux As Double = Double.Parse(w(2), Globalization.CultureInfo.InvariantCulture)
                    Dim eep As String = If(w.Length > 3, w(3).ToUpper(), If(taught.ContainsKey(id), taught(id), "06-01"))
                    ' DB3 holds a fixed 200 in each branch here and in the motion telegrams below,
                    ' where real sensors of these profiles report their supply voltage.
                    Select Case eep
                        Case "06-02"  ' DB1 = 4 lx/step (range bit 0), DB2 = 2 lx/step
                            Send4bs(id, 200, Clamp(lux / 2), Clamp(lux / 4), &H8, "lux A5-06-02")
                        Case "08-01"  ' DB2 as EnOExpl reads it (8 lx/step), DB1 = 20 C, PIR off, button released
                            Send4bs(id, 200, Clamp(lux / 8), 100, &HB, "lux A5-08-01")
                        Case Else     ' 06-01: DB2 = 300..30000 lx (range bit 1), DB1 = 600..60000 lx (range bit 0)
                            Dim range As Byte = If(lux <= 30000, CByte(1), CByte(0))
                            Send4bs(id, 200, Clamp((lux - 300) / 116.47), Clamp((lux - 600) / 232.94), CByte(&H8 Or range), "lux A5-06-01")
                    End Select
                Case "motion"
                    Dim id As UInteger = ParseId(w(1))
                    Dim onoff As Boolean = w(2).ToLower() = "on" OrElse w(2) = "1"
                    Dim eep As String = If(w.Length > 3, w(3).ToUpper(), If(taught.ContainsKey(id), taught(id), "07-01"))
                    If eep = "07-02" Or eep = "07-03" Then
                        Send4bs(id, 200, 0, 0, CByte(If(onoff, &H88, &H8)), "motion A5-" & eep & " " & w(2))
                    Else
                        Send4bs(id, 200, 0, CByte(If(onoff, 255, 0)), &H9, "motion A5-07-01 " & w(2))
                    End If
                Case "co2"
                    Dim inv = Globalization.CultureInfo.InvariantCulture
                    Dim ppm As Double = Double.Parse(w(2), inv)
                    Dim t As Double = If(w.Length > 3, Double.Parse(w(3), inv), 21)
                    Dim h As Double = If(w.Length > 4, Double.Parse(w(4), inv), 45)
                    Send4bs(ParseId(w(1)), Clamp(h * 2), Clamp(ppm / 10), Clamp(t * 5), &HE, "co2 A5-09-04")
                Case "a5"
                    Dim p As Byte() = ParseHex(String.Join("", w.Skip(2)))
                    If p.Length <> 4 Then Throw New FormatException("4BS needs 4 bytes")
                    SendErp1(ParseId(w(1)), &HA5, p, "4bs")
                Case "d1", "d2"
                    SendErp1(ParseId(w(1)), Convert.ToByte(cmd, 16), ParseHex(String.Join("", w.Skip(2))), cmd)
                Case "erp"
                    SendErp1(ParseId(w(1)), Convert.ToByte(w(2), 16), ParseHex(String.Join("", w.Skip(3))), "erp " & w(2))
                Case "secteach"
                    Dim id As UInteger = ParseId(w(1))
                    Dim sw As New SecureSwitch
                    If w.Length > 2 Then
                        sw.Key = ParseHex(w(2))
                        If sw.Key.Length <> 16 Then Throw New FormatException("key must be 16 bytes (32 hex digits)")
                    Else
                        sw.Key = New Byte(15) {}
                        rnd.NextBytes(sw.Key)
                    End If
                    sw.Rlc = If(w.Length > 3, CInt(w(3)) And &HFFFF, 0)
                    secures(id) = sw
                    Program.Say("secure switch " & id.ToString("X8") & ": key " & ToHex(sw.Key).Replace(" ", "") & ", RLC " & sw.Rlc)
                    Dim first As New List(Of Byte) From {&H24, &H4B, CByte(sw.Rlc >> 8), CByte(sw.Rlc And &HFF)}
                    first.AddRange(sw.Key.Take(8))
                    SendErp1(id, &H35, first.ToArray(), "secure teach-in 1/2")
                    Dim second As New List(Of Byte) From {&H40}
                    second.AddRange(sw.Key.Skip(8))
                    SendErp1(id, &H35, second.ToArray(), "secure teach-in 2/2")
                Case "secpress"
                    Dim id As UInteger = ParseId(w(1))
                    If Not secures.ContainsKey(id) Then Throw New InvalidOperationException("no key for " & w(1) & ": run secteach first")
                    Dim code As Integer = ButtonCode(w(2), 14, 13, 12, 11, 15)
                    If code < 0 Then Throw New FormatException("button A0, A1, B0, B1 or release")
                    Dim sw As SecureSwitch = secures(id)
                    Dim rlc As Integer = sw.Rlc
                    SendErp1(id, &H30, PressPayload(sw, code), "secure " & w(2).ToUpper() & " (code " & code & ", RLC " & rlc & ")")
                    sw.Rlc = (sw.Rlc + 1) And &HFFFF
                Case "dbm"
                    Gateway.Dbm = CByte(Math.Abs(CInt(w(1))))
                    Program.Say("signal strength now -" & Gateway.Dbm & " dBm")
                Case "state"
                    For Each c In Gateway.Controllers : c.PrintState() : Next
                Case "stickdone"
                    Dim id As UInteger = ParseId(w(1))
                    Stick.Report(id)
                Case "dcp"
                    SamplePackage.Write(w(1))
                Case Else
                    Program.Say("unknown command '" & cmd & "' (help lists them)")
            End Select
        Catch ex As IndexOutOfRangeException
            Program.Say("missing argument (help lists the syntax)")
        Catch ex As Exception
            Program.Say("error: " & ex.Message)
        End Try
        Return True
    End Function
End Module
