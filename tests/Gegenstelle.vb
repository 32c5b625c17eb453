Imports System.Reflection

''' <summary>
''' The far end of a socat pty pair, held by the test as the gateway or the sensor stick would
''' hold it. Frames go out through the program's own EnOcean_Frame on a second, hidden MainApp.
''' </summary>
Public Class Gegenstelle
    Private ReadOnly Socat As Process
    Public ReadOnly Peer As New MainApp
    Public ReadOnly Empfangen As New List(Of Byte)

    Public Sub New(ByVal AppSeite As String, ByVal Baud As Integer)
        Dim Seite = "/tmp/evvivo-test-" & IO.Path.GetFileName(AppSeite)
        IO.File.Delete(AppSeite)
        IO.File.Delete(Seite)
        Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & AppSeite & " pty,raw,echo=0,link=" & Seite) With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub()
                                                            Socat.Kill()
                                                            IO.File.Delete(AppSeite)
                                                            IO.File.Delete(Seite)
                                                        End Sub
        Ui.Until(Function() IO.File.Exists(AppSeite) AndAlso IO.File.Exists(Seite))
        Peer.SerialPort1.PortName = Seite
        Peer.SerialPort1.BaudRate = Baud
        Peer.SerialPort1.Open()
    End Sub

    Public Function Lesen() As List(Of Byte)
        Do While Peer.SerialPort1.BytesToRead > 0
            Empfangen.Add(CByte(Peer.SerialPort1.ReadByte()))
        Loop
        Return Empfangen
    End Function

    Public Sub Schreiben(ByVal ParamArray Bytes As Byte())
        Peer.SerialPort1.Write(Bytes, 0, Bytes.Length)
    End Sub

    ''' <summary>
    ''' Takes the whole ESP3 frames read so far, cut by their length fields.
    ''' </summary>
    Public Function Frames() As List(Of EnOcean_Frame)
        Dim Liste As New List(Of EnOcean_Frame)
        Lesen()
        Do While Empfangen.Count >= 6 AndAlso Empfangen.Count >= 7 + (CInt(Empfangen(1)) << 8) + Empfangen(2) + Empfangen(3)
            Dim F As New EnOcean_Frame(Peer)
            Dim Länge As Integer = (CInt(Empfangen(1)) << 8) + Empfangen(2)
            F.PacketType = Empfangen(4)
            F.Data.AddRange(Empfangen.GetRange(6, Länge))
            F.OptData.AddRange(Empfangen.GetRange(6 + Länge, Empfangen(3)))
            Empfangen.RemoveRange(0, 7 + Länge + Empfangen(3))
            Liste.Add(F)
        Loop
        Return Liste
    End Function

    Public Sub Esp3(ByVal PacketType As Byte, ByVal Data As IEnumerable(Of Byte), ByVal OptData As IEnumerable(Of Byte))
        Dim F As New EnOcean_Frame(Peer)
        F.PacketType = PacketType
        F.Data.AddRange(Data)
        F.OptData.AddRange(OptData)
        F.TransmitEnOceanFrame()
    End Sub

    ''' <summary>
    ''' A radio telegram from sender ID, received at -dBm.
    ''' </summary>
    Public Sub Erp1(ByVal RORG As Byte, ByVal Nutzdaten As Byte(), ByVal ID As UInt32, Optional ByVal dBm As Byte = 45)
        Esp3(1, {RORG}.Concat(Nutzdaten).Concat(BitConverter.GetBytes(ID).Reverse()).Concat({CByte(0)}), {1, &HFF, &HFF, &HFF, &HFF, dBm, 0})
    End Sub

    ''' <summary>
    ''' Raises a protected event method of a control (OnMouseDown, OnClick, ...), as the user's
    ''' mouse or keyboard would.
    ''' </summary>
    Public Shared Sub Auslösen(ByVal Ziel As Object, ByVal Methode As String, ByVal e As EventArgs)
        Ziel.GetType().GetMethod(Methode, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(Ziel, {e})
    End Sub
End Class
