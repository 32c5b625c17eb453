''' <summary>
''' Plays the DALI controller behind the test's gateway end: records every DALI frame, keeps level
''' and groups of its present ballasts and answers the status and group queries for them.
''' </summary>
Public Class Steuergerät
    Implements IDisposable
    ''' <summary>
    ''' Level and Gruppen hold keys only for the short addresses given to New; frames for any other
    ''' address are recorded but not answered.
    ''' </summary>
    Public ReadOnly ID As UInt32
    Public ReadOnly Level As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Each value is a 16-bit group mask, one bit per group.
    ''' </summary>
    Public ReadOnly Gruppen As New Dictionary(Of Integer, Integer)
    Public ReadOnly Befehle As New List(Of Byte())
    Private WithEvents Takt As New Timer With {.Interval = 5}

    Public Sub New(ByVal ID As UInt32, ByVal ParamArray Adressen As Integer())
        Me.ID = ID
        For Each Adr In Adressen
            Level(Adr) = 0
            Gruppen(Adr) = 0
        Next
        ' Frames already waiting on the gateway line are drained, so only traffic after this point
        ' is recorded.
        Ui.Gateway.Frames()
        Takt.Start()
    End Sub

    Public Function Erhalten(ByVal Adresse As Byte, ByVal Befehl As Byte) As Boolean
        Return Befehle.Any(Function(b) b(0) = Adresse AndAlso b(1) = Befehl)
    End Function

    Private Sub Takt_Tick(sender As Object, e As EventArgs) Handles Takt.Tick
        For Each F In Ui.Gateway.Frames().Where(Function(x) x.PacketType = 7)
            ' Short address is the address byte shifted right by one; for example &H05 gives 2,
            ' and its set low bit marks a command.
            Dim Adresse As Byte = F.Data(4), Befehl As Byte = F.Data(5), a As Integer = Adresse >> 1
            Befehle.Add({Adresse, Befehl})
            If Not Level.ContainsKey(a) Then Continue For
            ' An even address byte carries a direct level.
            If (Adresse And 1) = 0 Then
                Level(a) = Befehl
            ElseIf (Befehl And &HF0) = &H60 Then
                ' &H63 sets bit 3 in the group mask.
                Gruppen(a) = Gruppen(a) Or (1 << (Befehl And 15))
            ElseIf (Befehl And &HF0) = &H70 Then
                Gruppen(a) = Gruppen(a) And Not (1 << (Befehl And 15))
            ElseIf Befehl = &H90 Or Befehl = &HC0 Or Befehl = &HC1 Then
                ' &H90 answers 4 when the level is above 0, otherwise 0; &HC0 and &HC1 answer the
                ' low and the high byte of the group mask.
                Dim Antwort As Integer = If(Befehl = &H90, If(Level(a) > 0, 4, 0), If(Befehl = &HC0, Gruppen(a) And &HFF, Gruppen(a) >> 8))
                Ui.Gateway.Esp3(7, New Byte() {6, &H50, 0, &H47, Adresse, Befehl, CByte(Antwort)}, New Byte() {&HFF, &HFF, &HFF, &HFF}.Concat(BitConverter.GetBytes(ID).Reverse()).Concat(New Byte() {&H2D, 0}))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Takt.Dispose()
    End Sub
End Class
