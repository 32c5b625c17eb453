''' <summary>
''' Holds one project's order, customer and commissioning data together with its devices and EnOcean
''' switches, and exposes Name as the bindable Text property that announces changes.
''' </summary>
Public Class Projekt_Daten_C
    Implements ComponentModel.INotifyPropertyChanged
    Public Key As String = ""
    Public ID As Long = 0
    Public Name As String = ""

    Public Auftragsnummer As String = ""
    Public Kundennummer As String = ""
    Public Kundenname As String = ""
    Public Inbetriebnehmer As String = ""
    Public Geräte As New List(Of Device_Daten_C)
    Public Port As String = ""
    Public EnOcean As New EnOcean
    ''' <summary>
    ''' Unlike the other strings, Datei has no initializer, so it stays Nothing until assigned.
    ''' </summary>
    Public Datei As String
    ''' <summary>
    ''' Bound controls see a change only through Text; writing Name directly raises no
    ''' PropertyChanged.
    ''' </summary>
    Public Property Text() As String

        Set(ByVal Wert As String)
            Name = Wert
            ' The event names "Text", so only bindings to Text refresh.
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Text"))
        End Set
        Get
            Return Name
        End Get
    End Property

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class

Public Class EnOcean
    ''' <summary>
    ''' Starts empty, never Nothing.
    ''' </summary>
    Public Switch As New List(Of EnO_Switch_Daten_C)
End Class
