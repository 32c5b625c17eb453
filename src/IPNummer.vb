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
                Dim parts() As String = value.Split(".")
                ' Each string part is converted to Byte implicitly. Non-numeric text, a number
                ' outside 0 to 255, or fewer than four parts makes the conversion throw, and the
                ' catch rewraps the error as an ArgumentException.
                Dim octets() As Byte = {parts(0), parts(1), parts(2), parts(3)}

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
            Dim octets(3) As Byte


            octets(0) = IP0_
            octets(1) = IP1_
            octets(2) = IP2_
            octets(3) = IP3_
            Dim wert0 As UInt16 = BitConverter.ToUInt16(octets, 0)
            Dim wert1 As UInt16 = BitConverter.ToUInt16(octets, 2)
            Return {wert0, wert1}

        End Get

    End Property

End Class
