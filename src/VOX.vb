Public Module VOX
    ''' <summary>
    ''' Marks a value that is not known yet.
    ''' </summary>
    Public Const byte99 As Integer = 99
End Module
