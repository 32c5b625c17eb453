' Holds the data of one ballast, sortable by Key, with change notifications for Status and Name
' and an optional label that mirrors the dim level. SetLabel must be called before DimLevel
' updates appear on screen, though the level is stored either way.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class Ballast_Daten_C
    Implements IComparable, INotifyPropertyChanged

    Public Key As String = ""
    Private Name_ As String = ""
    Public ID As UInt32 = 0
    Public Adr As Integer = 0
    ''' <summary>
    ''' Writing this field directly skips the PropertyChanged event that the Status property raises.
    ''' </summary>
    Public Status_ As Integer = 0
    Public Gruppen As UInt16 = 0
    Public Kommentar As String = ""
    Public Locked As Boolean = False
    Private Level As Label
    ''' <summary>
    ''' 255 is shown as N/A instead of a level.
    ''' </summary>
    Private Dimwert As Byte ' 0...255

    Public Sub SetLabel(ByVal obj As Label)
        Level = obj
    End Sub


    Public Property DimLevel As Byte
        Get
            Return Dimwert
        End Get
        Set(value As Byte)
            Dimwert = value

            If Not (IsNothing(Level)) Then
                If Not (Level.IsDisposed) Then
                    If (DimLevel = 255) Then
                        Level.Text = "N/A"
                        Return
                    Else
                        Level.Text = DimLevel & " - " & NtoX(DimLevel) & "%"
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Maps the level onto a logarithmic percentage curve rounded to a byte: 1 gives 0.1, so 0; 128
    ''' gives about 3.16, so 3; 254 gives about 97.3, so 97.
    ''' </summary>
    Private Function NtoX(ByVal N As Byte) As Byte
        If N = 0 Then
            Return 0
        Else
            Return 10 ^ ((N - 1) / (254 / 3) - 1)
        End If
    End Function


    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim castObj As Ballast_Daten_C = CType(obj, Ballast_Daten_C)
        ' Orders by Key using culture-sensitive string comparison; obj must be a Ballast_Daten_C.
        Return String.Compare(Me.Key, castObj.Key)
    End Function

    Public Property Status As Integer
        Get
            Return Status_
        End Get
        Set(value As Integer)
            Status_ = value
            ' Raised on every set, even when the value is unchanged.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Status"))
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

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
