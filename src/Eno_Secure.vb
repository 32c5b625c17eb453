''' <summary>
''' Plain data holder: four public strings and one unsigned 32-bit value, with no methods.
''' </summary>
Public Class Eno_Secure
    Public ID As String
    Public Key As String
    Public K1 As String
    Public K2 As String
    Public RLC As UInt32
End Class
