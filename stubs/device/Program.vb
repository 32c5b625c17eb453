' Stand-in for the hardware EVVIVO talks to: the EnOcean USB gateway with DALI controllers behind it
' (--gateway, --device) and the sensor stick (--stick), each on the device end of a pty pair; typed
' commands on standard input play the radio sensors and switches.
Imports System.Threading

Public Module Program
    Private ReadOnly outLock As New Object

    Public Sub Say(text As String)
        SyncLock outLock
            Console.WriteLine(text)
        End SyncLock
    End Sub

    Private Const Usage As String =
"EvvivoDevice [--gateway PATH] [--stick PATH] [--device IDHEX:adr,adr,...]... [--dbm N]
  --gateway PATH   device end of the gateway pty pair (the program opens the other end at 57600)
  --stick PATH     device end of the sensor-stick pty pair (the program opens the other end at 256000)
  --device SPEC    a DALI controller: its 8-hex-digit ID and the short addresses of its ballasts
  --dbm N          signal strength reported (default 45, i.e. -45 dBm)
Then type commands on standard input ('help' lists them)."

    Function Main(args As String()) As Integer
        Dim gw As New GatewaySim
        Dim stick As New StickSim
        Commands.Gateway = gw
        Commands.Stick = stick
        Dim gatewayPath As String = Nothing, stickPath As String = Nothing
        Try
            Dim i As Integer = 0
            While i < args.Length
                Select Case args(i)
                    Case "--gateway" : i += 1 : gatewayPath = args(i)
                    Case "--stick" : i += 1 : stickPath = args(i)
                    Case "--device" : i += 1 : gw.Controllers.Add(ControllerSim.Parse(args(i)))
                    ' Every telegram then carries this one fixed strength; a real gateway reports
                    ' the strength it measured for each telegram.
                    Case "--dbm" : i += 1 : gw.Dbm = CByte(Math.Abs(CInt(args(i))))
                    Case "-h", "--help"
                        Console.WriteLine(Usage) : Return 0
                    Case Else
                        Throw New ArgumentException("unknown argument " & args(i))
                End Select
                i += 1
            End While
            ' Opened as a plain pty file: the baud rate set on the program's side does not pace
            ' these bytes as on a real serial line.
            If gatewayPath IsNot Nothing Then gw.Line = New SerialLine("gateway", gatewayPath, AddressOf gw.OnByte)
            If stickPath IsNot Nothing Then stick.Line = New SerialLine("stick", stickPath, AddressOf stick.OnByte)
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Console.Error.WriteLine(Usage)
            Return 2
        End Try

        Say("gateway line: " & If(gatewayPath, "(none)") & ", stick line: " & If(stickPath, "(none)"))
        For Each c In gw.Controllers
            Say("controller " & c.Name & " with ballasts " & String.Join(",", c.Ballasts.Keys))
        Next
        Say("type 'help' for the commands")

        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then
                ' Standard input ended (e.g. a piped script): keep serving the serial lines.
                If gatewayPath Is Nothing And stickPath Is Nothing Then Exit Do
                Say("standard input closed; still serving the serial lines (stop with Ctrl-C or kill)")
                Thread.Sleep(Timeout.Infinite)
            End If
            If line.Trim().StartsWith("#") Then Continue Do
            If Not Commands.Run(line) Then Exit Do
        Loop
        Environment.Exit(0)
        Return 0
    End Function
End Module
