' Stand-in for the EnOcean USB gateway's serial protocol (ESP3): CRC8, frame building and a
' byte-stream frame cutter, written from the frame layout the program uses (EnOcean_Frame.vb).
Imports System.IO
Imports System.Threading

Public Class Esp3Frame
    Public PacketType As Byte
    Public Data As Byte()
    Public OptData As Byte()
End Class

Public Module Esp3
    ''' <summary>CRC8, polynomial x^8+x^2+x+1 (0x07), start 0, MSB first, no final xor.</summary>
    Public Function Crc8(bytes As IEnumerable(Of Byte)) As Byte
        Dim crc As Integer = 0
        For Each b As Byte In bytes
            crc = crc Xor b
            For i As Integer = 1 To 8
                If (crc And &H80) <> 0 Then crc = ((crc << 1) Xor &H7) And &HFF Else crc = (crc << 1) And &HFF
            Next
        Next
        Return CByte(crc)
    End Function

    Public Function Build(packetType As Byte, data As Byte(), opt As Byte()) As Byte()
        Dim header As Byte() = {CByte(data.Length >> 8), CByte(data.Length And &HFF), CByte(opt.Length), packetType}
        Dim f As New List(Of Byte) From {&H55}
        f.AddRange(header)
        f.Add(Crc8(header))
        f.AddRange(data)
        f.AddRange(opt)
        f.Add(Crc8(data.Concat(opt)))
        Return f.ToArray()
    End Function

    Public Function ToHex(bytes As IEnumerable(Of Byte)) As String
        Return String.Join(" ", bytes.Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>Hex digits to bytes; blanks, '-' and ':' between them are ignored.</summary>
    Public Function ParseHex(text As String) As Byte()
        Dim s As String = text.Replace(" ", "").Replace("-", "").Replace(":", "")
        If s.Length Mod 2 <> 0 Then Throw New FormatException("odd number of hex digits: " & text)
        Dim r(s.Length \ 2 - 1) As Byte
        For i As Integer = 0 To r.Length - 1
            r(i) = Convert.ToByte(s.Substring(2 * i, 2), 16)
        Next
        Return r
    End Function
End Module

''' <summary>Cuts ESP3 frames out of a byte stream; frames with a bad CRC are reported and dropped.</summary>
Public Class Esp3Reader
    Private buf As New List(Of Byte)

    Public Function Feed(b As Byte) As Esp3Frame
        buf.Add(b)
        Do
            Dim skipped As Integer = 0
            Do While buf.Count > 0 AndAlso buf(0) <> &H55
                buf.RemoveAt(0) : skipped += 1
            Loop
            If skipped > 0 Then Program.Say("gateway: skipped " & skipped & " byte(s) before sync")
            If buf.Count < 6 Then Return Nothing
            If Crc8(buf.GetRange(1, 4)) <> buf(5) Then
                Program.Say("gateway: bad header CRC, dropped: " & ToHex(buf.GetRange(0, 6)))
                buf.RemoveAt(0)
                Continue Do
            End If
            Dim dl As Integer = buf(1) * 256 + buf(2), ol As Integer = buf(3)
            Dim total As Integer = 6 + dl + ol + 1
            If buf.Count < total Then Return Nothing
            Dim frame As New Esp3Frame With {.PacketType = buf(4), .Data = buf.GetRange(6, dl).ToArray(), .OptData = buf.GetRange(6 + dl, ol).ToArray()}
            Dim ok As Boolean = Crc8(frame.Data.Concat(frame.OptData)) = buf(total - 1)
            If Not ok Then Program.Say("gateway: bad data CRC, frame dropped: " & ToHex(buf.GetRange(0, total)))
            buf.RemoveRange(0, total)
            If ok Then Return frame
        Loop
    End Function
End Class

''' <summary>
''' One end of a pty pair (the device side of a socat bridge), opened twice as plain files: one
''' stream read by a background thread, one written under a lock.
''' </summary>
Public Class SerialLine
    Private ReadOnly name As String
    Private ReadOnly rd As FileStream
    Private ReadOnly wr As FileStream
    Private ReadOnly gate As New Object

    Public Sub New(name As String, path As String, onByte As Action(Of Byte))
        Me.name = name
        rd = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        wr = New FileStream(path, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Dim t As New Thread(Sub()
                                Dim chunk(4095) As Byte
                                Try
                                    Do
                                        Dim n As Integer = rd.Read(chunk, 0, chunk.Length)
                                        If n <= 0 Then Thread.Sleep(50) : Continue Do
                                        For i As Integer = 0 To n - 1
                                            onByte(chunk(i))
                                        Next
                                    Loop
                                Catch ex As Exception
                                    Program.Say(name & ": read stopped: " & ex.Message)
                                End Try
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub Send(bytes As Byte())
        SyncLock gate
            wr.Write(bytes, 0, bytes.Length)
            wr.Flush()
        End SyncLock
    End Sub
End Class
