' Holds one mixer's settings and channel list. Only setting Name raises PropertyChanged, which
' Pult uses to retitle its window, while Key, ID, Kanal and Szene change without notice.
Imports System.ComponentModel

Public Class Pult_Daten_C
    Implements INotifyPropertyChanged

    Public Key As String = ""
    Private Name_ As String = ""
    Public Property Name() As String
        Get
            Return Name_
        End Get
        Set(ByVal value As String)
            Name_ = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Name"))
        End Set
    End Property
    Public ID As UInt32
    Public Kanal As New List(Of Slider_C)
    Public Szene As Byte
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
End Class
