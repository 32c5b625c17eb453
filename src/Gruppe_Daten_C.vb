' Holds one group's data: a key, a name that raises PropertyChanged for bound views, a numeric ID
' and a list of BallastinGruppe entries.
Imports System.ComponentModel

Public Class Gruppe_Daten_C
    Implements INotifyPropertyChanged
    Public Key As String = ""
    Dim Name_ As String = ""
    Public Property Name As String
        Get
            Return Name_
        End Get
        Set(ByVal value As String)
            Name_ = value
            ' Raised on every assignment, even when the value is unchanged, so any binding
            ' refreshes each time.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Name"))
        End Set
    End Property
    Public ID As UInt32

    Public BallastGruppen As New List(Of BallastinGruppe)

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
End Class

Public Class BallastinGruppe
End Class
