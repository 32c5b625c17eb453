Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Runs every test step on one thread that owns all windows, as the program's own message loop
''' would, with the program's main window (the default instance) shown once.
''' </summary>
Public Module Ui
    Private ReadOnly Arbeit As New BlockingCollection(Of Action)
    Private Faden As Thread
    Public App As MainApp

    Public Sub Run(ByVal Aufgabe As Action)
        SyncLock Arbeit
            If IsNothing(Faden) Then
                Faden = New Thread(Sub()
                                       For Each Schritt In Arbeit.GetConsumingEnumerable()
                                           Schritt()
                                       Next
                                   End Sub)
                Faden.IsBackground = True
                Faden.SetApartmentState(ApartmentState.STA)
                Faden.Start()
                Arbeit.Add(Sub()
                               Global.EVVIVO.My.MySettings.Default.Language = "Deutsch"
                               App = Global.EVVIVO.My.MyProject.Forms.MainApp
                               App.Show()
                               App.Wait(500)
                           End Sub)
            End If
        End SyncLock
        Dim Fehler As Exception = Nothing
        Dim Fertig As New ManualResetEventSlim
        Arbeit.Add(Sub()
                       Try
                           Aufgabe()
                       Catch ex As Exception
                           Fehler = ex
                       Finally
                           Fertig.Set()
                       End Try
                   End Sub)
        Fertig.Wait()
        If Not IsNothing(Fehler) Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Fehler).Throw()
    End Sub

    ''' <summary>
    ''' Lets the message loop run until the condition holds or the time is up.
    ''' </summary>
    Public Function Until(ByVal Bedingung As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim Ende = Date.Now.AddMilliseconds(ms)
        Do Until Bedingung() OrElse Date.Now > Ende
            App.Wait(20)
        Loop
        Return Bedingung()
    End Function

    ''' <summary>
    ''' Starts over with an empty project and no document windows.
    ''' </summary>
    Public Sub NeuesProjekt()
        App.NeuMenu.PerformClick()
        App.Wait(50)
    End Sub

    Private Gateway_ As Gegenstelle

    ''' <summary>
    ''' The gateway end of the program's serial line, opened once; the program's port is set to it.
    ''' </summary>
    Public Function Gateway() As Gegenstelle
        If IsNothing(Gateway_) Then
            Gateway_ = New Gegenstelle("/dev/ttyUSB97", 57600)
            App.MainProjekt.Port = "/dev/ttyUSB97"
            App.AutomaticPort()
        End If
        Return Gateway_
    End Function

    ''' <summary>
    ''' While it runs, each message box is closed as it opens and its caption kept.
    ''' </summary>
    Public Function Meldungen(ByVal Titel As List(Of String)) As Windows.Forms.Timer
        Dim Takt As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler Takt.Tick, Sub()
                                  For Each Meldung In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                                      Titel.Add(Meldung.Text)
                                      Meldung.Close()
                                  Next
                              End Sub
        Takt.Start()
        Return Takt
    End Function

    Public Function Eintrag(ByVal ID As String) As ListViewItem
        Return Fenster(Of EnOExpl).Single.ListView1.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.SubItems(1).Text = "ID: " & ID)
    End Function

    Public Function Fenster(Of T As WeifenLuo.WinFormsUI.Docking.DockContent)() As List(Of T)
        Return App.DockPanel1.Contents.OfType(Of T).ToList
    End Function
End Module

''' <summary>
''' All test classes share the one window thread; when they are done, every window is disposed on
''' it, so no control is left for the finalizer after the display has gone.
''' </summary>
<CollectionDefinition("Ui")>
Public Class UiSammlung
    Implements ICollectionFixture(Of UiEnde)
End Class

Public Class UiEnde
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub()
                   For Each Inhalt In App.DockPanel1.Contents.OfType(Of Form).ToList
                       Inhalt.Dispose()
                   Next
                   App.Dispose()
                   GC.Collect()
                   GC.WaitForPendingFinalizers()
               End Sub)
    End Sub
End Class
