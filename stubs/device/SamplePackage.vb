' Stand-in for a sensor firmware package (.dcp) from the sensor maker: writes the program's own
' FirmwareFile as XML with random block data, then 6 filler bytes, then the big-endian CRC-32 of the
' XML, which is what Sensor.vb's Button2_Click checks and reads back.
Imports System.IO
Imports System.Xml.Serialization

Public Module SamplePackage
    Private ReadOnly rnd As New Random()

    Private Function MakeFirmware(name As String, version As String, adr As UInteger, blocks As Integer) As Firmware
        Dim crc As New Crc32()
        Dim fw As New Firmware With {.Name = name, .Version = version, .Datum = Date.Today.ToString("yyyy-MM-dd")}
        fw.Targets.Add(&H421062AUI)
        Dim all As New List(Of Byte)
        For i As Integer = 0 To blocks - 1
            ' Block data is random bytes, not firmware, and is neither compressed nor encrypted,
            ' so all three lengths and both block CRCs come from the same bytes.
            Dim data(rnd.Next(100, 600) - 1) As Byte
            rnd.NextBytes(data)
            all.AddRange(data)
            Dim info As New FirmwareInfoBlock With {
                .Adress = adr + CUInt(i * &H400), .CRCinput = crc.ComputeChecksum(data), .CRCraw = crc.ComputeChecksum(data),
                .lengthAES = CUShort(data.Length), .lengthLZ4 = CUShort(data.Length), .lengthraw = CUShort(data.Length), .Blockcount = CByte(blocks)}
            fw.FirmwareBlocks.Add(New FirmwareBlock With {.Info = info, .Data = data})
        Next
        fw.CRC = crc.ComputeChecksum(all.ToArray())
        fw.length = CUShort(all.Count)
        Return fw
    End Function

    Public Sub Write(path As String)
        Dim file As New FirmwareFile With {.Name = "EVVIVO sample sensor package", .Version = "1.0", .Datum = Date.Today.ToString("yyyy-MM-dd")}
        Dim p1 As New FirmwarePack With {.Name = "Sensor", .Version = "1.2", .Datum = file.Datum}
        p1.Firmwares.Add(MakeFirmware("sensor app", "1.2.0", &H8000UI, 3))
        p1.Firmwares.Add(MakeFirmware("radio stack", "4.1", &H20000UI, 2))
        Dim p2 As New FirmwarePack With {.Name = "Boot", .Version = "0.9", .Datum = file.Datum}
        p2.Firmwares.Add(MakeFirmware("boot loader", "0.9.1", &H0UI, 2))
        p2.Firmwares.Add(MakeFirmware("config app", "0.9.3", &H4000UI, 3))
        file.FirmwarePacks.Add(p1)
        file.FirmwarePacks.Add(p2)

        Dim xml As Byte()
        Using ms As New MemoryStream()
            Call New XmlSerializer(GetType(FirmwareFile)).Serialize(ms, file)
            xml = ms.ToArray()
        End Using
        Dim crc As UInteger = New Crc32().ComputeChecksum(xml)
        Using fs As New FileStream(path, FileMode.Create, FileAccess.Write)
            fs.Write(xml, 0, xml.Length)
            fs.Write({CByte(AscW("E"c)), CByte(AscW("V"c)), 0, 0, 0, 1}, 0, 6)
            fs.Write({CByte(crc >> 24), CByte((crc >> 16) And &HFF), CByte((crc >> 8) And &HFF), CByte(crc And &HFF)}, 0, 4)
        End Using
        Program.Say("wrote " & path & ": " & (xml.Length + 10) & " bytes, XML CRC-32 " & crc.ToString("X8"))
        For Each p In file.FirmwarePacks
            For Each f In p.Firmwares
                Program.Say("  " & p.Name & " " & p.Version & " / " & f.Name & " " & f.Version & ": " & f.FirmwareBlocks.Count & " blocks, " & f.length & " bytes")
            Next
        Next
    End Sub
End Module
