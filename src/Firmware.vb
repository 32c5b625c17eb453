''' <summary>
''' Describes a firmware delivery as a nested tree: a file holds packs, a pack holds firmwares, and
''' each firmware holds blocks. Each block pairs its raw Data bytes with an info record holding an
''' address, CRCs and lengths. Crc32 computes checksums over byte arrays, and CheckedCRC records an
''' address, length and CRC triple.
''' </summary>
Public Class FirmwareFile
    Public Name As String
    Public Datum As String
    Public Version As String
    Public FirmwarePacks As New List(Of FirmwarePack)

End Class

Public Class FirmwarePack
    Public Name As String
    Public Datum As String
    Public Version As String
    Public Firmwares As New List(Of Firmware)
End Class

Public Class Firmware
    Public Name As String
    Public Datum As String
    Public Version As String
    Public Targets As New List(Of UInteger)
    Public Prerequisite As New List(Of String)

    Public CRC As UInt32
    Public length As UInt16
    Public FirmwareBlocks As New List(Of FirmwareBlock)

End Class

Public Class FirmwareBlock
    Public Info As FirmwareInfoBlock
    Public Data() As Byte

End Class

Public Class FirmwareInfoBlock
    Public Adress As UInt32
    Public CRCinput As UInt32
    Public CRCraw As UInt32
    Public lengthAES As UInt16
    Public lengthLZ4 As UInt16
    Public lengthraw As UInt16
    Public Blockcount As Byte

End Class

Public Class Crc32

    Dim table(255) As UInt32


    ''' <summary>
    ''' Builds the reflected CRC-32 lookup table. Each entry is its index shifted right eight times,
    ''' with the polynomial XORed in whenever a 1 bit drops out, so entry 0 stays 0.
    ''' </summary>
    Public Sub New()
        Dim poly As UInt32 = &HEDB88320UI
        Dim temp As UInt32 = 0

        For i As UInteger = 0 To table.Length - 1
            temp = i
            For j As Integer = 8 To 1 Step -1
                If (temp And 1) = 1 Then
                    temp = (temp >> 1) Xor poly
                Else
                    temp = temp >> 1
                End If
            Next
            table(i) = temp
        Next
    End Sub

    Public Function ComputeChecksum(ByVal bytes() As Byte) As UInt32
        Dim crc As UInt32 = &HFFFFFFFFUI
        For i As Integer = 0 To bytes.Length - 1
            ' The low byte of the register, XORed with the next input byte, selects the table
            ' entry that is folded into the register after it shifts right by one byte.
            Dim index As Byte = (crc And &HFF) Xor bytes(i)
            crc = (crc >> 8) Xor table(index)
        Next
        ' The register starts with all bits set and is inverted at the end, so an empty array
        ' returns 0, the Not of &HFFFFFFFF. A null array throws on bytes.Length.
        Return Not (crc)
    End Function

End Class

Public Class CheckedCRC
    Public Adress As UInt32
    Public length As UInt16
    Public CRC As UInt32

End Class
