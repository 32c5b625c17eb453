Public Class Szene_Daten_C
    Implements ComponentModel.INotifyPropertyChanged
    Public Key As String = ""
    Dim Name_ As String = ""

    ''' <summary>
    ''' Raises PropertyChanged on every set, even for an unchanged value; Key and ID are plain
    ''' fields and never notify.
    ''' </summary>
    Public Property Name As String
        Set(value As String)
            Name_ = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Name")) ' <-- Raise event
        End Set
        Get
            Return Name_
        End Get
    End Property

    Public ID As UInteger
    Public BallastSzenen As New List(Of BallastSzene)

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class

''' <summary>
''' Scene levels 0..15 of one ballast; entries 18 and 19 hold its lower and upper level.
''' </summary>
Public Class BallastSzene
    Public Key As String = ""
    Public Dimlevel(19) As Byte
End Class
