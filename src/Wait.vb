''' <summary>
''' Watches a progress bar on each timer tick; after ten seconds without a change it enables the
''' close box, and disposes itself if the bar is above zero.
''' </summary>
Public Class Wait
    Dim Schließzeit As Date
    Dim LetzterWert

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If ProgressBar1.Value <> LetzterWert Then
            Schließzeit = Date.Now.AddSeconds(10)
            LetzterWert = ProgressBar1.Value
        End If
        ' If the bar is still at 0, the form stays open so the user must close it.
        If Schließzeit < Date.Now Then
            ControlBox = True
            If ProgressBar1.Value > 0 Then
                Dispose()
            End If
        End If
    End Sub


    Private Sub Wait_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LetzterWert = ProgressBar1.Value
        Schließzeit = Date.Now.AddSeconds(10)
    End Sub
End Class
