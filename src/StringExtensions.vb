''' <summary>
''' Returns up to length characters from the start or end of a string; a larger length is clamped,
''' so the whole string comes back.
''' </summary>
Public Class StringExtensions
    Public Function StringLeft(ByVal s As String, ByVal length As UInteger) As String
        length = Math.Min(CUInt(s.Length), length)
        Return s.Substring(0, CInt(length))
    End Function

    Public Function StringRight(ByVal s As String, ByVal length As UInteger) As String
        length = Math.Min(CUInt(s.Length), length)
        Return s.Substring(s.Length - CInt(length), CInt(length))
    End Function
End Class
