''' <summary>
''' Plain data holder pairing an untyped key object with a timestamp and integer index.
''' </summary>
Public Class Eno_Timeout
    Public Key As Object
    Public Time As Date
    Public Index As Integer
End Class
