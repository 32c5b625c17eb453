''' <summary>
''' Builds a serial frame in Message and writes it to the main form's serial port. The frame is sync
''' byte 0x55, a four-byte header, the header CRC, then Data and OptData, then a CRC over both.
''' TransmitDaliFrame fills Data, OptData and PacketType before calling TransmitEnOceanFrame, which
''' takes the length fields from the list counts. EnOceanPrepareByte appends each byte and updates
''' the running CRC, so bytes must be fed in send order.
''' </summary>
Public Class EnOcean_Frame
    Public Data As New List(Of Byte)
    Public OptData As New List(Of Byte)
    Public PacketType As Byte
    Dim Message As New List(Of Byte)
    Public DataLength As Short
    Public OptDataLength As Byte
    Dim MainForm As MainApp

    Sub New(ByVal mainApp As MainApp)
        MainForm = mainApp
    End Sub

    ''' <summary>
    ''' Refills Data and OptData, so a frame object can send one command after another.
    ''' </summary>
    Public Sub TransmitDaliFrame(ByVal Dalicmd As UShort, ByVal ID As UInteger)

        PacketType = 7
        Data.Clear()
        OptData.Clear()

        'Id + Datentelegramm
        Data.Add(4)
        Data.Add(80)
        Data.Add(0)

        'Daten
        Data.Add(&H47)
        ' The command goes high byte first: &H1234 gives &H12 then &H34.
        Data.Add((Dalicmd >> 8) And &HFF)
        Data.Add(Dalicmd And &HFF)

        'Optionale Daten
        OptData.Add((ID >> 24) And &HFF)
        OptData.Add((ID >> 16) And &HFF)
        OptData.Add((ID >> 8) And &HFF)
        OptData.Add(ID And &HFF)
        OptData.Add(0)
        OptData.Add(0)
        OptData.Add(0)
        OptData.Add(0)
        OptData.Add(255)
        OptData.Add(0)

        'senden
        TransmitEnOceanFrame()

    End Sub

    Public Sub TransmitEnOceanFrame()
        Dim data_byte As Byte
        If Not MainForm.SerialPort1.IsOpen Then
            MainForm.FehlerLogger.Fehler = MainForm.KeinoffenerPort
            MainForm.AutomaticPort()
        End If

        ' Checked again because AutomaticPort may not have opened the port; if it is still closed,
        ' the frame is dropped.
        If MainForm.SerialPort1.IsOpen Then
            Dim Frame As New List(Of Byte)
            DataLength = Data.Count
            OptDataLength = OptData.Count
            Message.Clear()

            Message.Add(&H55)

            ' For a DALI frame the header bytes are 0x00, 0x06, 0x0A, 0x07.
            data_byte = EnOceanPrepareByte((DataLength >> 8) And &HFF, 0)
            data_byte = EnOceanPrepareByte(DataLength And &HFF, data_byte)
            data_byte = EnOceanPrepareByte(OptDataLength, data_byte)
            data_byte = EnOceanPrepareByte(PacketType, data_byte)

            ' Feeding a zero byte pushes the last eight bits through the register, which leaves
            ' the CRC.
            data_byte = crc8_bytecalc(0, data_byte)
            Message.Add(data_byte)

            ' The register is reset so the data CRC covers only Data and OptData.
            data_byte = 0
            For Each Databyte In Data
                data_byte = EnOceanPrepareByte(Databyte, data_byte)
            Next
            For Each OptDatabyte In OptData
                data_byte = EnOceanPrepareByte(OptDatabyte, data_byte)
            Next
            data_byte = crc8_bytecalc(0, data_byte)
            Message.Add(data_byte)

            MainForm.SerialPort1.Write(Message.ToArray, 0, Message.Count)
        End If

    End Sub

    Private Function EnOceanPrepareByte(ByVal datenbyte As Byte, ByVal reg As Byte)
        reg = crc8_bytecalc(datenbyte, reg)
        Message.Add(datenbyte)
        Return (reg)
    End Function

    ''' <summary>
    ''' This is a bitwise CRC-8 with polynomial 0x07. Each step shifts the register left, moves the
    ''' next data bit into its low bit, and XORs the polynomial if the bit shifted out was 1.
    ''' </summary>
    Private Function crc8_bytecalc(ByVal datenbyte As Byte, ByVal reg As Byte)
        Dim Polynom As Byte
        Dim CRCRX As Integer
        Dim i As Integer

        Polynom = &H7
        For i = 0 To 7 Step 1
            'write to CRC RX flipflop
            If (reg And &H80) > 0 Then
                CRCRX = 1
            Else
                CRCRX = 0
            End If

            'eight shifts
            reg = reg << 1

            'next data to LSB of reg
            If (datenbyte And &H80) > 0 Then
                reg = reg Or &H1
            End If

            'main part
            datenbyte = datenbyte << 1

            'control part output flipflop and input flipflop
            If CRCRX = 1 Then
                reg = reg Xor Polynom
            End If
        Next
        Return (reg)
    End Function

    ''' <summary>
    ''' Recomputes the header CRC from the current length and type fields, to compare against a
    ''' received CRC byte.
    ''' </summary>
    Public Function CheckHeaderCRC()
        Dim Bytereg As Integer = 0

        Bytereg = crc8_bytecalc((DataLength >> 8) And &HFF, Bytereg)
        Bytereg = crc8_bytecalc(DataLength And &HFF, Bytereg)
        Bytereg = crc8_bytecalc(OptDataLength, Bytereg)
        Bytereg = crc8_bytecalc(PacketType, Bytereg)
        Bytereg = crc8_bytecalc(0, Bytereg)

        Return (Bytereg)
    End Function

    ''' <summary>
    ''' Does the same for the data CRC, over Data and then OptData.
    ''' </summary>
    Public Function CheckDataCRC()
        Dim Bytereg As Integer = 0
        For Each Databyte In Data
            Bytereg = crc8_bytecalc(Databyte, Bytereg)
        Next
        For Each OptDatabyte In OptData
            Bytereg = crc8_bytecalc(OptDatabyte, Bytereg)
        Next
        Bytereg = crc8_bytecalc(0, Bytereg)

        Return (Bytereg)
    End Function

End Class
