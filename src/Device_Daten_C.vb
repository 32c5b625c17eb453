' Holds one device's settings, status values and child data (ballasts, groups, scenes, switches
' and timers), mostly as public fields, together with a few values used while exchanging data with
' the device. When the object is written with XmlSerializer, only public fields and properties are
' written. The Friend arrays and every member marked XmlIgnore are therefore left out of the saved
' file. Only Ballastanzahl, Signal and Name raise PropertyChanged, so bound views refresh for
' those three alone, and changes to any other field go unnoticed by bindings.
Imports System.ComponentModel
Public Class Device_Daten_C
    Implements INotifyPropertyChanged

    Public Key As String = ""
    Public ID As UInt32 = 0
    ''' <summary>
    ''' VB array bounds give the highest index, so this holds nine flags with indices 0 to 8. The
    ''' same reading applies to Timer (17 slots), Config (129), Firmware (5 by 17), FirmwareV2 (256)
    ''' and BlockErase (5).
    ''' </summary>
    Friend Adressen(8) As Boolean

    Public Ballasts As New List(Of Ballast_Daten_C)
    Public Gruppen As New Gruppe_Daten_C
    Public Szenen As New Szene_Daten_C
    Public Schalter As New List(Of EnO_Switch_Daten_C)
    ''' <summary>
    ''' Every slot starts as Nothing, and nothing in this class fills the slots.
    ''' </summary>
    Public Timer(16) As EnO_Switch_Daten_C
    <XML.Serialization.XmlIgnore>
    Public Pult As New Pult_Daten_C

    ' Für Transfer
    ' DE_INDEX_ROOTNODE_ROOMBOOT_BYTE =1
    <XML.Serialization.XmlIgnore>
    Public Boot As UInt32

    ' DE_INDEX_ROOTNODE_MODULGENERATION_BYTE 
    Public Generation As UInt32

    'DE_INDEX_ROOTNODE_IPCONFIG_BYTES =2
    Friend Config(128) As Boolean

    ' ReBoot Flag
    ' DE_INDEX_ROOTNODE_REBOOT_BIT =3
    Friend ReBoot As Boolean

    ' DE_INDEX_ROOTNODE_LOADERFIRMWARE_BYTES =4
    Friend Firmware(4, 16) As Byte
    Friend FirmwareV2(255) As Byte
    Friend BlockErase(4) As Boolean 'DE_INDEX_ROOTNODE_LOADERFIRMWARE_ERASE_BIT


    '5	Ballasts 8 * 16 bytes =  128 bytes

    ' DE_INDEX_ROOTNODE_MODULSERIALNUMBER_BYTE =6
    Public SN As UInt64 = 0
    Public Manufactured As String = "0"

    ' DE_INDEX_ROOTNODE_MODULFIRMWARE_BYTES =7
    Public Version As String = "0"
    Public LoaderVersion As String = "0"
    Public StackVersion As String = "0"


    ' DE_INDEX_ROOTNODE_MODULHARDWARE_BYTE 
    Public PN As Integer = 0

    ' DE_INDEX_ROOTNODE_BASIS_ADDRESS_DWORD =8
    Public BaseID As UInt32 = 0

    ' DE_INDEX_ROOTNODE_REPEATER_BYTE =9
    ' DE_INDEX_ROOTNODE_HIDDEN_BYTE =10
    Public Repeater As Integer = Konstanten.Unbekannt
    Public Hidden As Integer = Konstanten.Unbekannt

    ' DE_INDEX_ROOTNODE_STATUS_BYTES =14
    <XML.Serialization.XmlIgnore>
    Public DaliSpannung As Integer = 0
    <XML.Serialization.XmlIgnore>
    Public Runtime As UInt32 = 0
    ''' <summary>
    ''' Starts with all 32 bits set rather than zero. Unlike the neighbouring status fields above
    ''' and below, it has no XmlIgnore, so it is saved to XML.
    ''' </summary>
    Public ConfigHash As UInt32 = &HFFFFFFFFUI
    ' DE_INDEX_ROOTNODE_STATUS_BYTES =16
    <XML.Serialization.XmlIgnore>
    Public Monitor As Boolean = False


    <XML.Serialization.XmlIgnore>
    Public CRCs As New List(Of CheckedCRC)

    <XML.Serialization.XmlIgnore>
    Public Time As DateTime

    Public CO2Intervall As Integer = Konstanten.Unbekannt
    Public PIRIntervall As Integer = Konstanten.Unbekannt
    Public LUXIntervall As Integer = Konstanten.Unbekannt
    Public SoundIntervall As Integer = Konstanten.Unbekannt
    Public SoundSchwell As Integer = Konstanten.Unbekannt

    ' DE_INDEX_ROOTNODE_STATUS_BYTES =17
    Private Signal_ As Integer
    Private Name_ As String = ""
    Private Ballastanzahl_ As Integer

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Each setter stores the value and raises PropertyChanged with the property's name even when
    ''' the value is unchanged, so listeners can receive repeated notifications.
    ''' </summary>
    Public Property Ballastanzahl As Integer
        Get
            Return Ballastanzahl_
        End Get
        Set(value As Integer)
            Ballastanzahl_ = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Ballastanzahl"))
        End Set
    End Property

    Public Property Signal As Integer
        Get
            Return Signal_
        End Get
        Set(value As Integer)
            Signal_ = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Signal"))
        End Set
    End Property

    Public Property Name As String
        Get
            Return Name_
        End Get
        Set(value As String)
            Name_ = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Name"))
        End Set
    End Property

End Class
