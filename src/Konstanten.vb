Public Module Konstanten
    ''' <summary>
    ''' Marks a value that is not known yet.
    ''' </summary>
    Public Const Unbekannt As Integer = 99
End Module
