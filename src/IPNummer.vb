Imports System.Xml.Serialization
Public Class IPnummer
    Private IP0_ As Byte
    Private IP1_ As Byte
    Private IP2_ As Byte
    Private IP3_ As Byte
    <XmlIgnore>
    Public Property Wert As String
        Set(value As String)
            ' All four octets are converted before any is kept, so bad input throws and leaves
            ' the old address whole. Parts after the fourth are ignored.
            Try
                Dim bytes() As String = value.Split(".")
                Dim octets() As Byte = {bytes(0), bytes(1), bytes(2), bytes(3)}

                IP0_ = octets(0)
                IP1_ = octets(1)
                IP2_ = octets(2)
                IP3_ = octets(3)

            Catch ex As Exception
                Throw New ArgumentException(ex.Message, NameOf(value), ex)
            End Try

        End Set
        Get
            Return IP0_.ToString & "." & IP1_.ToString & "." & IP2_.ToString & "." & IP3_.ToString
        End Get
    End Property


    Public ReadOnly Property UShorts As UInt16()
        Get
            Dim cbs(3) As Byte


            cbs(0) = IP0_
            cbs(1) = IP1_
            cbs(2) = IP2_
            cbs(3) = IP3_
            Dim wert0 As UInt16 = BitConverter.ToUInt16(cbs, 0)
            Dim wert1 As UInt16 = BitConverter.ToUInt16(cbs, 2)
            Return {wert0, wert1}

        End Get

    End Property

End Class
