' Stand-in for the sensor stick on its own serial line (256000 baud on the program's side): takes
' what the Sensor window sends ("E", "I"+info+block, "D"+data, "S"+IDs, "T"+ID) and answers as
' Sensor.vb expects ("E" for a good block or an ID list, "F"+ID for a forcing request).

Public Class StickSim
    Public Line As SerialLine
    Private state As Char = " "c      ' " " idle, "I" info, "W" waiting for D, "D" data, "S" IDs, "T" force
    Private need As Integer
    Private ReadOnly buf As New List(Of Byte)
    Private info As Byte()
    Private ReadOnly crc As New Crc32()

    Public Sub OnByte(b As Byte)
        If state = "W"c Then
            If b = Asc("D"c) Then
                Dim lengthAES As Integer = BitConverter.ToUInt16(info, 12)
                Begin("D"c, lengthAES)
                If need = 0 Then Finish()
                Return
            End If
            Program.Say("stick: expected D after the info block, got " & b.ToString("X2"))
            state = " "c
        End If
        If state = " "c Then
            Select Case ChrW(b)
                Case "E"c : Program.Say("stick: E, start of an image")
                Case "I"c : Begin("I"c, 20)
                Case "S"c : Begin("S"c, 128)
                Case "T"c : Begin("T"c, 4)
                Case Else : Program.Say("stick: unexpected byte " & b.ToString("X2") & " ignored")
            End Select
            Return
        End If
        buf.Add(b)
        If buf.Count >= need Then Finish()
    End Sub

    Private Sub Begin(s As Char, n As Integer)
        state = s : need = n : buf.Clear()
    End Sub

    Private Sub Finish()
        Dim s As Char = state
        state = " "c
        Select Case s
            Case "I"c
                info = buf.ToArray()
                state = "W"c
            Case "D"c
                Dim adr As UInteger = BitConverter.ToUInt32(info, 0), crcIn As UInteger = BitConverter.ToUInt32(info, 4)
                Dim got As UInteger = crc.ComputeChecksum(buf.ToArray())
                Dim text As String = "block " & info(19) & " (Blockcount " & info(18) & ", Adress " & adr.ToString("X8") & ", lengthAES " & buf.Count &
                                     ", lengthLZ4 " & BitConverter.ToUInt16(info, 14) & ", lengthraw " & BitConverter.ToUInt16(info, 16) & ", CRC " & got.ToString("X8") & ")"
                If got = crcIn Then
                    Program.Say("stick: " & text & " ok")
                    Send({CByte(AscW("E"c))})
                Else
                    Program.Say("stick: " & text & " CRC mismatch, CRCinput " & crcIn.ToString("X8") & ": no answer")
                End If
            Case "S"c
                Dim ids As New List(Of String)
                For j As Integer = 0 To 31
                    Dim id As UInteger = BitConverter.ToUInt32(buf.ToArray(), 4 * j)
                    If id <> 0 Then ids.Add(id.ToString("X8"))
                Next
                Program.Say("stick: ID list (" & ids.Count & "): " & String.Join(" ", ids))
                Send({CByte(AscW("E"c))})
            Case "T"c
                Program.Say("stick: forcing " & BitConverter.ToUInt32(buf.ToArray(), 0).ToString("X8"))
                Send({CByte(AscW("F"c)), buf(0), buf(1), buf(2), buf(3)})
        End Select
    End Sub

    ''' <summary>"F" + the ID least significant byte first, as a programmed sensor is reported.</summary>
    Public Sub Report(id As UInteger)
        Send({CByte(AscW("F"c)), CByte(id And &HFF), CByte((id >> 8) And &HFF), CByte((id >> 16) And &HFF), CByte(id >> 24)})
    End Sub

    Private Sub Send(bytes As Byte())
        If Line Is Nothing Then
            Program.Say("stick (no --stick line, not sent): " & ToHex(bytes))
        Else
            Line.Send(bytes)
            Program.Say("stick sent: " & ToHex(bytes))
        End If
    End Sub
End Class
