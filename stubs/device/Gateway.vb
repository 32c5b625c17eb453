' Stand-in for DALI controllers behind the EnOcean gateway: takes the packet-type-7 DALI frames the
' program sends (Ballast.vb, Pult.vb, MainApp.GetSlaves), applies them to simulated ballasts and
' answers the queries for present ballasts.

Public Class BallastSim
    Public Adr As Integer
    Public Level As Integer = 0
    Public Groups As Integer = 0          ' bit g = member of group g
    Public Scenes(15) As Integer          ' 255 = MASK (not part of the scene)

    Public Sub New(adr As Integer)
        Me.Adr = adr
        For i As Integer = 0 To 15 : Scenes(i) = 255 : Next
    End Sub
End Class

Public Class ControllerSim
    Public ID As UInteger
    Public Ballasts As New SortedDictionary(Of Integer, BallastSim)
    Public DTR As Integer = 0

    ''' <summary>"0421A0B1:0,1,2,5"</summary>
    Public Shared Function Parse(spec As String) As ControllerSim
        Dim parts As String() = spec.Split(":"c)
        Dim c As New ControllerSim With {.ID = Convert.ToUInt32(parts(0), 16)}
        If parts.Length > 1 Then
            For Each a As String In parts(1).Split(","c)
                If a.Trim() = "" Then Continue For
                Dim adr As Integer = CInt(a.Trim())
                If adr < 0 Or adr > 63 Then Throw New FormatException("short address 0..63: " & a)
                c.Ballasts(adr) = New BallastSim(adr)
            Next
        End If
        Return c
    End Function

    Public ReadOnly Property Name As String
        Get
            Return ID.ToString("X8")
        End Get
    End Property

    ''' <summary>Applies one DALI frame (address byte, command byte); returns the answer or -1.</summary>
    Public Function Apply(addr As Integer, cmd As Integer) As Integer
        If addr = &HA3 Then
            DTR = cmd
            Program.Say(Name & " DTR := " & cmd)
            Return -1
        End If
        If addr >= &HA0 And addr <= &HFD Then
            Program.Say(Name & " special command " & addr.ToString("X2") & " " & cmd.ToString("X2") & " ignored")
            Return -1
        End If

        ' Which ballasts the address byte means.
        Dim targets As New List(Of BallastSim)
        Dim what As String
        Dim one As Boolean = False
        If addr < &H80 Then
            Dim a As Integer = addr >> 1
            what = "ballast " & a
            one = True
            If Ballasts.ContainsKey(a) Then
                targets.Add(Ballasts(a))
            Else
                Program.Say(Name & " ballast " & a & " not present, frame " & addr.ToString("X2") & " " & cmd.ToString("X2") & " ignored")
                Return -1
            End If
        ElseIf addr < &HA0 Then
            Dim g As Integer = (addr >> 1) And 15
            what = "group " & g
            targets.AddRange(Ballasts.Values.Where(Function(b) (b.Groups And (1 << g)) <> 0))
            If targets.Count = 0 Then Program.Say(Name & " group " & g & " has no members: " & addr.ToString("X2") & " " & cmd.ToString("X2"))
        Else
            what = "broadcast"
            targets.AddRange(Ballasts.Values)
        End If
        Dim via As String = If(one, "", " (" & what & ")")

        If (addr And 1) = 0 Then
            ' Direct arc power.
            For Each b In targets
                If cmd = 255 Then
                    Program.Say(Name & " ballast " & b.Adr & ": level MASK, unchanged" & via)
                Else
                    ' The level is stored exactly as sent. Real DALI gear clamps a direct arc
                    ' power value between 1 and 254 to its own minimum and maximum level.
                    b.Level = cmd
                    Program.Say(Name & " ballast " & b.Adr & ": level " & cmd & via)
                End If
            Next
            Return -1
        End If

        ' Queries: answered only when one present ballast is asked (on DALI several would collide).
        If cmd >= &H90 And cmd <= &HC5 Then
            If Not one Then
                Program.Say(Name & " query " & cmd.ToString("X2") & " to " & what & " not answered")
                Return -1
            End If
            Dim b As BallastSim = targets(0)
            Select Case cmd
                Case &H90
                    ' Only bit 2 (lamp on) is ever set here. Real DALI gear also reports further
                    ' status bits, such as lamp failure or reset state.
                    Dim st As Integer = If(b.Level > 0, 4, 0)
                    Program.Say(Name & " ballast " & b.Adr & ": QUERY STATUS -> " & st)
                    Return st
                Case &HC0
                    Program.Say(Name & " ballast " & b.Adr & ": QUERY GROUPS 0-7 -> " & (b.Groups And &HFF))
                    Return b.Groups And &HFF
                Case &HC1
                    Program.Say(Name & " ballast " & b.Adr & ": QUERY GROUPS 8-15 -> " & (b.Groups >> 8))
                    Return b.Groups >> 8
                Case &HA0
                    Program.Say(Name & " ballast " & b.Adr & ": QUERY ACTUAL LEVEL -> " & b.Level)
                    Return b.Level
                Case Else
                    Program.Say(Name & " ballast " & b.Adr & ": query " & cmd.ToString("X2") & " not simulated")
                    Return -1
            End Select
        End If

        For Each b In targets
            Dim pre As String = Name & " ballast " & b.Adr & ": "
            Select Case cmd
                Case &H0
                    b.Level = 0 : Program.Say(pre & "off" & via)
                Case &H5
                    ' Recall max and recall min use the fixed levels 254 and 1 here. Real DALI
                    ' gear goes to its stored maximum and minimum level instead.
                    b.Level = 254 : Program.Say(pre & "recall max, level 254" & via)
                Case &H6
                    b.Level = 1 : Program.Say(pre & "recall min, level 1" & via)
                Case &H10 To &H1F
                    Dim n As Integer = cmd - &H10
                    If b.Scenes(n) <> 255 Then b.Level = b.Scenes(n)
                    Program.Say(pre & "go to scene " & n & ", level " & b.Level & via)
                ' Store-scene and group commands take effect on a single frame here. DALI gear
                ' acts on these configuration commands only when the same frame arrives twice
                ' within 100 ms.
                Case &H40 To &H4F
                    b.Scenes(cmd - &H40) = DTR
                    Program.Say(pre & "scene " & (cmd - &H40) & " := DTR " & DTR & via)
                Case &H60 To &H6F
                    b.Groups = b.Groups Or (1 << (cmd - &H60))
                    Program.Say(Name & " group " & (cmd - &H60) & " += ballast " & b.Adr & via)
                Case &H70 To &H7F
                    b.Groups = b.Groups And Not (1 << (cmd - &H70))
                    Program.Say(Name & " group " & (cmd - &H70) & " -= ballast " & b.Adr & via)
                Case Else
                    Program.Say(pre & "command " & cmd.ToString("X2") & " not simulated" & via)
            End Select
        Next
        Return -1
    End Function

    Public Sub PrintState()
        For Each b In Ballasts.Values
            Dim groups = Enumerable.Range(0, 16).Where(Function(g) (b.Groups And (1 << g)) <> 0)
            Dim scenes = Enumerable.Range(0, 16).Where(Function(n) b.Scenes(n) <> 255).Select(Function(n) n & "=" & b.Scenes(n))
            Program.Say(Name & " ballast " & b.Adr & ": level " & b.Level & ", groups [" & String.Join(",", groups) &
                        "], scenes [" & String.Join(" ", scenes) & "]")
        Next
        Program.Say(Name & " DTR " & DTR)
    End Sub
End Class

''' <summary>The gateway line: cuts frames, hands DALI frames to the controllers, sends answers.</summary>
Public Class GatewaySim
    Public Line As SerialLine
    Public Controllers As New List(Of ControllerSim)
    Public Dbm As Byte = &H2D
    Private ReadOnly reader As New Esp3Reader

    Public Sub OnByte(b As Byte)
        Dim f As Esp3Frame = reader.Feed(b)
        If f IsNot Nothing Then Handle(f)
    End Sub

    Private Sub Handle(f As Esp3Frame)
        If f.PacketType <> 7 OrElse f.Data.Length < 6 OrElse f.OptData.Length < 4 Then
            Program.Say("gateway: packet type " & f.PacketType & " ignored: data " & ToHex(f.Data) & " / opt " & ToHex(f.OptData))
            Return
        End If
        Dim id As UInteger = (CUInt(f.OptData(0)) << 24) Or (CUInt(f.OptData(1)) << 16) Or (CUInt(f.OptData(2)) << 8) Or f.OptData(3)
        Dim c As ControllerSim = Controllers.Find(Function(x) x.ID = id)
        If c Is Nothing Then
            Program.Say("gateway: DALI frame for unknown controller " & id.ToString("X8") & " ignored: " & ToHex(f.Data))
            Return
        End If
        Dim addr As Integer = f.Data(4), cmd As Integer = f.Data(5)
        Dim answer As Integer = c.Apply(addr, cmd)
        If answer < 0 Then Return
        Dim data As Byte() = {6, &H50, 0, &H47, CByte(addr), CByte(cmd), CByte(answer)}
        Dim opt As Byte() = {&HFF, &HFF, &HFF, &HFF, CByte(id >> 24), CByte((id >> 16) And &HFF), CByte((id >> 8) And &HFF), CByte(id And &HFF), Dbm, 0}
        Send(7, data, opt, "answer")
    End Sub

    Public Sub Send(packetType As Byte, data As Byte(), opt As Byte(), what As String)
        Dim frame As Byte() = Esp3.Build(packetType, data, opt)
        If Line Is Nothing Then
            Program.Say(what & " (no --gateway line, not sent): " & ToHex(frame))
        Else
            Line.Send(frame)
            Program.Say(what & " sent: " & ToHex(frame))
        End If
    End Sub
End Class
