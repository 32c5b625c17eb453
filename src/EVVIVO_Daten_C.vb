''' <summary>
''' Two plain data classes, one for a switch that holds its list of Connection entries; their public
''' fields are XML-serialized, except Monitor and RSSI.
''' </summary>
Public Class EnO_Switch_Daten_C
    Public Key As String = ""
    Public Name As String = ""
    Public ID As UInt32 = 0
    Public Description As String = ""
    Public Type As String = ""
    Public Connections As New List(Of Connection)
    ''' <summary>
    ''' Ignored by XML serialization, so after reloading, Monitor and RSSI are zero.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Monitor As Byte
    <Xml.Serialization.XmlIgnore()> Public RSSI As Byte
End Class

Public Class Connection
    Public ID As UInt32 = 0
    Public Key As String = ""
    Public Name As String = ""
    Public Typ As String = ""
    Public Taster As String = ""
    Public Funktion As String = ""
    Public Argument As String = ""

    ''' <summary>
    ''' Joins Taster and Name for display; for example, "A" and "Light" give "A &lt;-&gt; Light".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Taster & " <-> " & Name
    End Function
End Class
