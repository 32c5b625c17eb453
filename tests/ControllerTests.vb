''' <summary>
''' Drives the project explorer and the windows it opens through their own controls, then checks the
''' project data, the tree and the commands a simulated controller recorded. Most tests start from
''' Gerät, a fresh project with one controller, and find tree nodes by name as Key plus a suffix
''' such as "-B02", "-T03", "-Gr" or "-Sz". Steuergerät is held in a Using block around the steps
''' that talk to the controller, and Ui.Until waits for answers that arrive later. The "Ui"
''' collection keeps these tests from running in parallel with each other under xUnit.
''' </summary>
<Collection("Ui")>
Public Class ControllerTests
    Private Const ID As UInt32 = &H421A0B1UI
    ''' <summary>
    ''' Node name of the controller: "P1-D" plus ID as 8 hex digits, so "0421A0B1" here must stay in
    ''' step with ID.
    ''' </summary>
    Private Const Key As String = "P1-D0421A0B1"

    Private Shared Function Baum() As TreeView
        Return Ui.Fenster(Of ProjExpl).Single.TreeView1
    End Function

    ''' <summary>
    ''' Raises OnNodeMouseClick as one left click, the way a user opens a node, then waits 100 ms
    ''' for the window to appear; Single fails the test unless exactly one node in the whole tree
    ''' has this name.
    ''' </summary>
    Private Shared Sub KnotenKlicken(ByVal Knoten As String)
        Dim Node = Baum.Nodes.Find(Knoten, True).Single
        Gegenstelle.Auslösen(Baum, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0))
        App.Wait(100)
    End Sub

    ''' <summary>
    ''' A new project with one controller, holding ballast 2 unless told otherwise.
    ''' </summary>
    Private Shared Function Gerät(Optional ByVal MitBallast As Boolean = True) As Device_Daten_C
        Ui.NeuesProjekt()
        App.AddGerät(ID, 1, 11214, 0, 1)
        Dim Neu = App.MainProjekt.Geräte.Single
        ' The ballast goes straight into the data, so UpdateTree must follow for a node Key-B02 to
        ' exist in the tree.
        If MitBallast Then Neu.Ballasts.Add(New Ballast_Daten_C With {.Key = Key & "-B02", .Name = "Ballast_2", .ID = ID, .Adr = 2})
        Ui.Fenster(Of ProjExpl).Single.UpdateTree()
        Return Neu
    End Function

    <Fact>
    Public Sub Update_CreatesExactlyTheAnsweringBallastsInTheTree()
        Ui.Run(Sub()
                   ' No ballast at the start, so every ballast afterwards comes from the
                   ' controller's answers: addresses 0, 1, 2 and 5 must give exactly four
                   ' ballasts, in that order.
                   Dim Neu = Gerät(False)
                   Using Controller As New Steuergerät(ID, 0, 1, 2, 5)
                       Baum.SelectedNode = Baum.Nodes.Find(Key, True).Single
                       Ui.Fenster(Of ProjExpl).Single.ToolStripButton2.PerformClick()
                   End Using
                   Assert.Equal({0, 1, 2, 5}, Neu.Ballasts.Select(Function(b) b.Adr).ToArray)
                   Assert.Equal(4, Neu.Ballastanzahl)
                   ' Ballast 5 is named with two digits ("-B05") and must sit under the node
                   ' Key-BB.
                   Assert.Equal("Ballast_5", Baum.Nodes.Find(Key & "-B05", True).Single.Text)
                   Assert.Equal(Key & "-BB", Baum.Nodes.Find(Key & "-B05", True).Single.Parent.Name)
                   ' The progress window stays while its progress has not yet changed.
                   Using Fortschritt As New Global.EVVIVO.Wait
                       Fortschritt.ProgressBar1.Value = 5
                       Fortschritt.Show(App)
                       App.Wait(1500)
                       Assert.False(Fortschritt.IsDisposed)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AddButton_TakesAnAddressWithTheHighBitSet()
        Ui.Run(Sub()
                   Ui.NeuesProjekt()
                   Dim Titel As New List(Of String)
                   ' Titel is handed to Ui.Meldungen and must be empty at the end. The dialog
                   ' opened by ToolStripButton3 is filled in from a timer tick, which runs while
                   ' that click is still in progress; the timer stops first so the ID is typed
                   ' only once.
                   Using Schließen = Ui.Meldungen(Titel), Eingabe As New Timer With {.Interval = 100}
                       AddHandler Eingabe.Tick, Sub()
                                                    Dim Dialog = Application.OpenForms.OfType(Of AddEno).SingleOrDefault
                                                    If IsNothing(Dialog) Then Return
                                                    Eingabe.Stop()
                                                    Dialog.TextBox1.Text = "8421A0B1"
                                                    Dialog.Button2.PerformClick()
                                                    ' If Button2 did not end the dialog with OK, Button1
                                                    ' is pressed so the toolbar click can return and the
                                                    ' asserts report the failure.
                                                    If Dialog.DialogResult <> DialogResult.OK Then Dialog.Button1.PerformClick()
                                                End Sub
                       Eingabe.Start()
                       Ui.Fenster(Of ProjExpl).Single.ToolStripButton3.PerformClick()
                   End Using
                   Assert.Empty(Titel)
                   ' 8421A0B1 has bit 31 set, above Int32.MaxValue, and must arrive unchanged as
                   ' an unsigned ID.
                   Assert.Equal(&H8421A0B1UI, App.MainProjekt.Geräte.Single.ID)
               End Sub)
    End Sub

    <Fact>
    Public Sub BallastWindow_SwitchesGroupsAndShowsTheAnswers()
        Ui.Run(Sub()
                   Gerät()
                   Using Controller As New Steuergerät(ID, 2)
                       ' The node is clicked twice; afterwards exactly one Ballast window, named
                       ' after the node's key, must be open.
                       KnotenKlicken(Key & "-B02")
                       KnotenKlicken(Key & "-B02")
                       Dim Fenster = Ui.Fenster(Of Ballast).Single
                       Assert.Equal(Key & "-B02", Fenster.Name)

                       Fenster.Button1.PerformClick()
                       Assert.True(Ui.Until(Function() Fenster.CheckBox3.Checked))
                       Assert.True(Controller.Erhalten(4, 254))

                       Assert.Equal("Gruppe 10", Fenster.CheckBox18.Text)
                       Gegenstelle.Auslösen(Fenster.CheckBox18, "OnClick", EventArgs.Empty)
                       Assert.True(Ui.Until(Function() Controller.Erhalten(5, &H69)))
                       ' Group 10 is bit 9 of Gruppen: 1 << (10 - 1) = &H200, so after the click
                       ' this group and no other is set.
                       Assert.True(Ui.Until(Function() Fenster.Ballast_Daten.Gruppen = &H200 AndAlso Fenster.CheckBox18.Checked))

                       Fenster.TextBox1.Text = "Flur"
                       ' Renaming in TextBox1 must show in the tree at once, since nothing waits
                       ' before the check.
                       Assert.Equal("Flur", Baum.Nodes.Find(Key & "-B02", True).Single.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub TreeNodes_OpenTheTimerEditorAndTheMixingConsole()
        Ui.Run(Sub()
                   Dim Neu = Gerät()
                   KnotenKlicken(Key & "-T03")
                   ' Assert.Same: the timer window edits the project's own Timer(3) object, not a
                   ' copy.
                   Assert.Same(Neu.Timer(3), Ui.Fenster(Of Switch).Single.Switch_Daten)
                   Using Controller As New Steuergerät(ID, 2)
                       KnotenKlicken(Key & "-Gr")
                       KnotenKlicken(Key & "-Sz")
                       Dim Pult = Ui.Fenster(Of Pult).Single
                       Assert.Equal(App.Mischpult & " " & Neu.Name, Pult.Text)

                       Dim Regler = Pult.Pult_Daten.Kanal(3)
                       Regler.ScrollBar.Value = 50
                       Gegenstelle.Auslösen(Regler.ScrollBar, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 50))
                       ' Moving channel 3 to 50 through OnScroll must reach the controller as the
                       ' command &H86 229.
                       Assert.True(Ui.Until(Function() Controller.Erhalten(&H86, 229)))

                       Pult.Pult_Daten.Szene = 5
                       Regler.SetButton.PerformClick()
                       App.Wait(200)
                       ' The set button may send other commands as well; the test finds the first
                       ' &HA3 229 and requires the command recorded right after it to be &H87 &H45
                       ' while Szene is 5.
                       Dim Index = Controller.Befehle.FindIndex(Function(b) b(0) = &HA3 AndAlso b(1) = 229)
                       Assert.True(Index >= 0)
                       Assert.Equal(New Byte() {&H87, &H45}, Controller.Befehle(Index + 1))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAController_ClosesItsWindowsAndConnections()
        Ui.Run(Sub()
                   Gerät()
                   Dim Taster As New EnO_Switch_Daten_C With {.Key = "RPS_0029A5E1", .Name = "Tür", .ID = &H29A5E1, .Type = "Schalter", .Description = "Eingang"}
                   ' The connection points at group 3 of this controller through the key Key-G03.
                   Taster.Connections.Add(New Connection With {.Key = Key & "-G03", .Name = "Gruppe 3", .Taster = "Taster A0", .Funktion = "ON"})
                   App.MainProjekt.EnOcean.Switch.Add(Taster)
                   KnotenKlicken(Key & "-T01")
                   Assert.Single(Ui.Fenster(Of Switch))
                   Baum.SelectedNode = Baum.Nodes.Find(Key, True).Single
                   ' ToolStripButton1 on the selected controller node deletes it; the open timer
                   ' window, the switch's connection to it and the controller itself must all be
                   ' gone afterwards.
                   Ui.Fenster(Of ProjExpl).Single.ToolStripButton1.PerformClick()
                   App.Wait(100)
                   Assert.Empty(Ui.Fenster(Of Switch))
                   Assert.Empty(Taster.Connections)
                   Assert.Empty(App.MainProjekt.Geräte)
               End Sub)
    End Sub
End Class
