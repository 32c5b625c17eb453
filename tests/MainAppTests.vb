Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Joining the shared "Ui" collection makes xUnit run these tests one after another with the sensor
''' tests, never in parallel, and on the one window thread that Ui.Run keeps.
''' </summary>
<Collection("Ui")>
Public Class MainAppTests
    <Fact>
    Public Sub Start_DocksBothExplorersAndTheLog()
        ' The first Run shows the default MainApp once before this step, so the test only inspects
        ' the dock states that window set up at start.
        Ui.Run(Sub()
                   Assert.Equal(DockState.DockLeft, Ui.Fenster(Of ProjExpl).Single.DockState)
                   Assert.Equal(DockState.DockRight, Ui.Fenster(Of EnOExpl).Single.DockState)
                   Dim Log = Ui.Fenster(Of Log).Single
                   Assert.Equal(DockState.DockBottom, Log.DockState)
                   ' Same rather than Equal: the logger must hold the docked Log instance itself,
                   ' not a second Log form.
                   Assert.Same(Log, App.FehlerLogger.Logform)
                   Assert.Equal("Projekt", Ui.Fenster(Of ProjExpl).Single.TreeView1.Nodes("P1").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveThenOpen_BringsTheProjectBack()
        Ui.Run(Sub()
                   ' The project is emptied first so that Geräte.Single sees only the device added
                   ' below.
                   Ui.NeuesProjekt()
                   App.AddGerät(&H421A0B1UI, 1, 11214, 0, 1)
                   Dim Gerät = App.MainProjekt.Geräte.Single
                   ' The ballast and timer connection keys are built from the device key plus
                   ' "-B02" and "-G03", so after reopening, the tree and the switch's connection
                   ' can be found by those keys.
                   Gerät.Ballasts.Add(New Ballast_Daten_C With {.Key = Gerät.Key & "-B02", .Name = "Flur", .ID = Gerät.ID, .Adr = 2})
                   Gerät.Timer(3).Connections.Add(New Connection With {.Key = Gerät.Key & "-B02", .Name = "Flur", .Taster = "Timeout", .Funktion = "ON"})
                   Dim Taster As New EnO_Switch_Daten_C With {.Key = "RPS_0029A5E1", .Name = "Tür", .ID = &H29A5E1, .Type = "Schalter", .Description = "Eingang"}
                   Taster.Connections.Add(New Connection With {.Key = Gerät.Key & "-G03", .Name = "Gruppe 3", .Taster = "Taster A0", .Funktion = "ON"})
                   App.MainProjekt.EnOcean.Switch.Add(Taster)
                   Dim Datei = IO.Path.Combine(IO.Path.GetTempPath(), "evvivo-test.xml")
                   App.Speichern(Datei)

                   ' Starting a new project between saving and opening means the asserts below can
                   ' only pass through the file, not through objects left in memory.
                   Ui.NeuesProjekt()
                   Assert.Empty(App.MainProjekt.Geräte)
                   App.Öffnen(Datei)

                   ' Single after Öffnen shows that loading replaces the project's devices rather
                   ' than adding to them.
                   Dim Geladen = App.MainProjekt.Geräte.Single
                   Assert.Equal(Datei, App.MainProjekt.Datei)
                   Assert.Equal("Flur", Geladen.Ballasts.Single.Name)
                   Assert.Equal("Timeout", Geladen.Timer(3).Connections.Single.Taster)
                   ' The test never names timer 16, so this name must come from the program when
                   ' it adds or loads the device.
                   Assert.Equal("Timer 16 (Autostart)", Geladen.Timer(16).Name)
                   Dim Sensor = App.MainProjekt.EnOcean.Switch.Single
                   Assert.Equal("Tür", Sensor.Name)
                   Assert.Equal(Gerät.Key & "-G03", Sensor.Connections.Single.Key)
                   ' Find with searchAllChildren True searches the whole rebuilt project tree, and
                   ' Single demands exactly one node with the ballast key.
                   Assert.Single(Ui.Fenster(Of ProjExpl).Single.TreeView1.Nodes.Find(Gerät.Key & "-B02", True))
                   Assert.Equal("Tür", Ui.Fenster(Of EnOExpl).Single.ListView1.Items(0).Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub LogEntry_ShowsAndClearButtonEmptiesBoth()
        Ui.Run(Sub()
                   App.FehlerLogger.Fehler = "Testeintrag"
                   Dim Log = Ui.Fenster(Of Log).Single
                   Assert.Contains("Testeintrag", Log.ListBox1.Items.Cast(Of String))
                   ' PerformClick raises the clear button's Click as a user would; the entry must
                   ' then be gone from both the list box and the logger's own list.
                   Log.ToolStripButton1.PerformClick()
                   Assert.Empty(Log.ListBox1.Items)
                   Assert.Empty(App.FehlerLogger.FehlerListe)
               End Sub)
    End Sub

    <Fact>
    Public Sub Info_ShowsTheVersionWithoutClickOnce()
        Ui.Run(Sub()
                   ' Using disposes the Info window even if an assert fails, so no extra form is
                   ' left on the window thread.
                   Using Fenster As New Info(App)
                       Fenster.Show()
                       Dim Version = Reflection.Assembly.GetEntryAssembly().GetName().Version
                       Assert.Equal("Version " & Version.Major & "." & Version.Minor, Fenster.Label1.Text)
                       Assert.Equal("", Fenster.Label2.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub Language_ChoosesTheCaptions()
        Ui.Run(Sub()
                   Try
                       ' The language setting is read when a MainApp is built, so this new
                       ' instance gets English captions while App keeps its German ones.
                       Global.EVVIVO.My.MySettings.Default.Language = "English"
                       Using Englisch As New MainApp
                           Assert.Equal("Available", Englisch.Verfügbar)
                           Assert.Equal("Brightness sensor_typ1", Englisch.Helligkeitssensor_Typ1)
                           Assert.Equal("Slope: ", Englisch.Steigung)
                           Assert.Equal("Project", Englisch.MainProjekt.Name)
                       End Using
                   Finally
                       ' Finally puts Deutsch back even when an assert fails, so later tests that
                       ' build windows still get German captions.
                       Global.EVVIVO.My.MySettings.Default.Language = "Deutsch"
                   End Try
                   Assert.Equal("Verfügbar", App.Verfügbar)
                   Assert.Equal(" Ereigniss", App.Ereigniss2)
               End Sub)
    End Sub
End Class
